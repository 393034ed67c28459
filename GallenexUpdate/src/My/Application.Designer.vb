Namespace My

    ' The start of the program (MyType WindowsForms): the main form is Form1.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.GallenexUpdate.Form1
        End Sub

    End Class

End Namespace
