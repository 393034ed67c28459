Partial Public Class Form1Tests

    ' A mean typed into the model sheet as a user does (click in, edit, commit) is undone by
    ' Recovery, so the next Save writes the stored value.
    <Fact>
    Public Sub RecoveryUndoesAModelSheetEdit()
        Start()
        Dim prj As String = MakeProject()
        Using New Answers(prj)
            f.OpenToolStripMenuItem.PerformClick()
        End Using
        Pick(0, 0, 0)
        Dim v = CType(f.ReoSheet.Controls(0), DataGridView)
        Using New Answers("No", "No")   ' No to the create-model question each time the sheet is entered
            v.Focus()
            v.CurrentCell = v(1, 2)
            v.BeginEdit(False)
            v.EditingControl.Text = "99"
            v.EndEdit()
        End Using
        f.Button1_Recovery.PerformClick()
        Assert.Equal(50.0, f.ReoSheet.CurrentWorksheet(2, 1))
        f.SaveToolStripMenuItem.PerformClick()
        Assert.Contains("X Means,50" & vbCrLf, File.ReadAllText(Path.Combine(Path.GetDirectoryName(prj), "NewUnit1_NewApp1.mdl")))
    End Sub
End Class
