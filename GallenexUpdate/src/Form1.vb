' Installs a new license file into a chosen install folder and gives the user a form to pick both
' paths. Two combo boxes hold the license file path and the install folder: item 0 holds the
' current path and picking item 1 opens a file dialog that replaces item 0. The update button
' first copies a sibling password file into the install folder. If the license was written in the
' last 14 days, it then stages the license as WB.LicNew and resets the .tmp files in the working
' path. After a timed progress display, it renames the staged file to WB.Lic.
Imports System.Threading


Public Class Form1
    Public Counter As Integer = 0
    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        Thread.Sleep(dwMilliseconds)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' Any exception below jumps to errorHandler, and files already deleted or copied by
        ' earlier steps stay that way.
        On Error GoTo errorHandler
        Dim targetFileInfo As System.IO.FileInfo
        Dim i As Integer
        Dim fCount As Long
        Dim difference As Long
        Dim appData As String = My.Settings.WorkingPath
        Dim tmpFile As String = appData + "XTM9PW666.tmp"
        Dim pathLoc As String
        Dim srcFile As String


        If MsgBox("Please STOP all WormBox services before update license !", MsgBoxStyle.OkCancel, "GALLENEX License Update") = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        ProgressBar1.Value = 5
        Thread.Sleep(1000)

        ' This swaps the file name within the same folder, so "D:\lic\WB.Lic" becomes
        ' "D:\lic\WBpwd.Lic"; the copy runs before the age check, so it happens even for an
        ' expired license.
        pathLoc = Replace(ComboBox1.Text, IO.Path.DirectorySeparatorChar & "WB.Lic", IO.Path.DirectorySeparatorChar & "WBpwd.Lic")
        ' Plain concatenation, so the install folder text must end with a directory separator, as
        ' the folder picker below produces.
        srcFile = ComboBox2.Text & "AppmCustomerInfo.dll"

        If My.Computer.FileSystem.FileExists(srcFile) Then
            My.Computer.FileSystem.DeleteFile(srcFile)
        End If

        My.Computer.FileSystem.CopyFile(pathLoc, srcFile)

        'Compare License file date obsolete then 14 day

        targetFileInfo = My.Computer.FileSystem.GetFileInfo(ComboBox1.Text)
        ' Whole days from the license's last write to now: written 13 days ago gives 13 and
        ' passes, 14 fails, and a future timestamp gives a negative value and also fails.
        difference = DateDiff(DateInterval.Day, targetFileInfo.LastWriteTime, Now)
        If difference < 0 Or difference >= 14 Then
            MsgBox("License file is expired!", vbCritical, "Error")

        Else
            'Delete old license file
            While My.Computer.FileSystem.FileExists(ComboBox2.Text & "WB.Lic")
                ' The old file is removed first so the later rename to WB.Lic does not collide
                ' with it.
                My.Computer.FileSystem.DeleteFile(ComboBox2.Text & "WB.Lic")
            End While

            'Copy new license file
            My.Computer.FileSystem.CopyFile(ComboBox1.Text, ComboBox2.Text & "WB.LicNew")
            'Delete extra file
            If Not My.Computer.FileSystem.DirectoryExists(appData) Then
                My.Computer.FileSystem.CreateDirectory(appData)
            End If

            ' Old .tmp files are cleared before the new one is created at the end, so the fresh
            ' copy is not deleted with them.
            Dim fList = My.Computer.FileSystem.GetFiles(appData, FileIO.SearchOption.SearchTopLevelOnly, "*.tmp")
            fCount = fList.Count
            If fCount > 0 Then
                For i = 0 To fCount - 1
                    targetFileInfo = My.Computer.FileSystem.GetFileInfo(fList(i))
                    My.Computer.FileSystem.DeleteFile(targetFileInfo.FullName)
                Next
            End If
            'Update progress bar
            Sleep(3000)
            ' Ten steps three seconds apart add about 30 seconds before the rename; with Counter
            ' at 0 the bar goes 10, 20 … 100.
            ProgressBar1.Value = Counter + 10
            Sleep(3000)
            ProgressBar1.Value = Counter + 20
            Sleep(3000)
            ProgressBar1.Value = Counter + 30
            Sleep(3000)
            ProgressBar1.Value = Counter + 40
            Sleep(3000)
            ProgressBar1.Value = Counter + 50
            Sleep(3000)
            ProgressBar1.Value = Counter + 60
            Sleep(3000)
            ProgressBar1.Value = Counter + 70
            Sleep(3000)
            ProgressBar1.Value = Counter + 80
            Sleep(3000)
            ProgressBar1.Value = Counter + 90
            Sleep(3000)
            ProgressBar1.Value = Counter + 100

            'Create TMP file 
            My.Computer.FileSystem.CopyFile(ComboBox1.Text, tmpFile)

            ' Only the staged file is renamed, so WB.Lic exists again only if every earlier step
            ' succeeded.
            My.Computer.FileSystem.RenameFile(ComboBox2.Text & "WB.LicNew", "WB.Lic")
            MsgBox("New License updated successfully!", MsgBoxStyle.Information)
            ProgressBar1.Value = 0

        End If
        Exit Sub
errorHandler:
        MsgBox("License update failed!", vbCritical, "Error")
        Exit Sub

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        Dim i As Integer
        Dim tmp As String
        Dim path() As String
        Dim index As Integer

        tmp = ""
        ' Item 1 acts as a browse entry and item 0 holds the chosen folder.
        If ComboBox2.SelectedIndex = 1 Then
            OpenFileDialog2.FileName = "*.exe"
            If OpenFileDialog2.ShowDialog() = Windows.Forms.DialogResult.OK Then

                path = Split(OpenFileDialog2.FileName, IO.Path.DirectorySeparatorChar)
                ' This drops the last element, the exe name, so "C:\A\B\GallenexUpdate.exe" gives
                ' "C:\A\B\".
                index = UBound(path) - 1
                For i = 0 To index
                    tmp = tmp + path(i) + IO.Path.DirectorySeparatorChar
                Next
                ComboBox2.Items(0) = tmp

            End If
            ' Setting the index raises this event again, which takes the Else branch, and setting
            ' an unchanged index raises no further event.
            ComboBox2.SelectedIndex = 0
        Else
            ComboBox2.SelectedIndex = 0
        End If
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex = 1 Then
            OpenFileDialog1.FileName = ""
            If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ComboBox1.Items(0) = OpenFileDialog1.FileName
            End If
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = 0
        End If
    End Sub

    Private Sub ComboBox1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        ' Copies typed text into item 0 so it stays shown when the selection is reset to 0.
        ComboBox1.Items(0) = ComboBox1.Text
    End Sub

    Private Sub ComboBox2_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.DropDown
        ComboBox2.Items(0) = ComboBox2.Text
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OpenFileDialog1.Title = "Select License File"
        OpenFileDialog1.Filter = "License file|*.Lic"

        OpenFileDialog2.Title = "Select Path GALLENEX installed"
        ' The filter lists only files named GallenexUpdate.exe, so the folder is picked by
        ' selecting that program.
        OpenFileDialog2.Filter = "|GallenexUpdate.exe"

        ComboBox2.Text = My.Settings.InstallPath

    End Sub

    ''' <summary>
    ''' End stops the whole application at once without running further form events.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        End
    End Sub
End Class
