Imports System.Collections.Generic

' Answers the modal windows the code under test opens, in order: a message box gets Yes (or
' No), an input box or file dialog gets the text typed and OK / Open / Save.
Friend Class Answers
    Implements IDisposable

    Private ReadOnly Queue As New Queue(Of String)
    Private WithEvents Tick As New Timer With {.Interval = 100, .Enabled = True}

    Public Sub New(ParamArray texts() As String)
        ' Mono's file dialog opens on the Desktop folder when the folder it used last (a deleted
        ' test folder of an earlier run) is gone, and stops on a message box if that is missing too.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        For Each t In texts
            Queue.Enqueue(t)
        Next
    End Sub

    Public ReadOnly Property Left As Integer
        Get
            Return Queue.Count
        End Get
    End Property

    Private Sub Answer() Handles Tick.Tick
        For Each w As Form In Application.OpenForms
            If Not w.Modal OrElse Queue.Count = 0 Then Continue For
            Dim a As String = Queue.Dequeue()
            For Each c As Control In w.Controls
                If TypeOf c Is TextBox OrElse TypeOf c Is ComboBox Then c.Text = a
            Next
            For Each c As Control In w.Controls
                If TypeOf c Is Button AndAlso (c.Text = "Open" OrElse c.Text = "Save") Then CType(c, Button).PerformClick() : Return
            Next
            w.DialogResult = If(a = "No", DialogResult.No, If(w.GetType().Name.Contains("MessageBox"), DialogResult.Yes, DialogResult.OK))
            Return
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Tick.Dispose()
    End Sub
End Class
