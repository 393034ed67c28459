''' <summary>
''' Makes the checklist act as single-choice, then on a button click passes the selected index and
''' the parsed percentage to SetEmul.
''' </summary>
Public Class Emulation

    Private Sub CheckedListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim idx As Integer = CheckedListBox1.SelectedIndex
        ' Copies the checked indices first, because unchecking items while looping over the live
        ' collection would change it mid-loop.
        For Each itm In New Collections.ArrayList(CheckedListBox1.CheckedIndices)
            CheckedListBox1.SetItemChecked(itm, False)
        Next
        CheckedListBox1.SetItemChecked(idx, True)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim pct As Double
        ' Unparseable text cancels silently.
        If Not Double.TryParse(TextBox1_GallenexPerct.Text, pct) Then Return
        Call SetEmul(CheckedListBox1.SelectedIndex, pct)
    End Sub

    Private Sub Emulation_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Form1.ShowMsg("Exit emulation function")
    End Sub
End Class
