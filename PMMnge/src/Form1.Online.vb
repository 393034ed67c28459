Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Online > Validate: the validation tool reads the project file given as its first argument.
    ''' </summary>
    Private Sub ValidationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ValidationToolStripMenuItem.Click
        ShowMsg(vbCrLf + "Validating project " & PrjPath & "\" & PrjCfgName & " ...")
        Shell("""" & IO.Path.Combine(StartupPath, "PMMngrValidate.exe") & """ """ & IO.Path.Combine(PrjPath, PrjCfgName) & """", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' Online > Deploy: saves the project, then hands the project file to the deployment tool, as
    ''' the Download button of the Central Control Platform does.
    ''' </summary>
    Private Sub DeployStripMenuItem3_Click(sender As Object, e As EventArgs) Handles DeployStripMenuItem3.Click
        ShowMsg(vbCrLf + "Deploying project ...")
        If SavePrj(PrjPath, PrjCfgName, PrjName, False) = "ok" Then
            Shell("""" & IO.Path.Combine(StartupPath, "PMMngrDeploy.exe") & """ """ & IO.Path.Combine(PrjPath, PrjCfgName) & """", AppWinStyle.NormalFocus)
        Else
            ShowMsg("  Project NOT deployed. ")
        End If
    End Sub

    ''' <summary>
    ''' Online > Backup: copies the deployed runtime (the cfg files in this program's folder and the
    ''' APP folder beside it) into a new project folder named and placed by the user.
    ''' </summary>
    Private Sub BackupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BackupToolStripMenuItem.Click
        ShowMsg(vbCrLf + "Backup deployed project ...")
        PrjSaveFileDialog.FileName = PrjName & "_Backup.PMprj"
        If PrjSaveFileDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        Dim bakName As String = IO.Path.GetFileNameWithoutExtension(PrjSaveFileDialog.FileName)
        Dim bakPath As String = IO.Path.GetDirectoryName(PrjSaveFileDialog.FileName) & "\"
        If BackupPrj(StartupPath & "\", bakPath, bakName) Then
            ShowMsg("  Backup to " & bakPath & bakName & " done. ")
        Else
            ShowMsg("  Backup to " & bakPath & bakName & " FAILED ! ")
        End If
    End Sub

    ''' <summary>
    ''' System > RTDB Status: whether the RTDB at the project's server address answers, and its
    ''' number of points.
    ''' </summary>
    Private Sub RTDBStatusToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles RTDBStatusToolStripMenuItem1.Click
        Dim myDb As New DBCOMMOCXLibFC7.DbCommOcxFC7
        ShowMsg(vbCrLf + "Checking RTDB " & GALLENEXSvrIP & ":" & GALLENEXSvrPort & " ...")
        If myDb.OpenRemoteConnect(GALLENEXSvrIP, GALLENEXSvrPort, "", 0) > 0 AndAlso myDb.IsConnected Then
            ShowMsg("  RTDB is running. DB Points: " & myDb.GetAllTagCount())
        Else
            ShowMsg("  RTDB does NOT answer. ")
        End If
        myDb.CloseConnect()
    End Sub

    ''' <summary>
    ''' System > WB Server Status: the service status window.
    ''' </summary>
    Private Sub WBServerStatusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WBServerStatusToolStripMenuItem.Click
        ShowMsg(vbCrLf + "Starting WB server status ...")
        Shell("""" & IO.Path.Combine(StartupPath, "PMMngrCmdStart.exe") & """", AppWinStyle.NormalFocus)
    End Sub

    ''' <summary>
    ''' System > License Management: the licence and update tool.
    ''' </summary>
    Private Sub LicenseManagementToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LicenseManagementToolStripMenuItem.Click
        ShowMsg(vbCrLf + "Starting license management ...")
        Shell("""" & IO.Path.Combine(StartupPath, "GallenexUpdate.exe") & """", AppWinStyle.NormalFocus)
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem.Click
        MsgBox("GALLENEX WormBox" & vbCrLf & "GALLENEX Manager " & My.Application.Info.Version.ToString, MsgBoxStyle.Information, "About GALLENEX WormBox")
    End Sub

End Class
