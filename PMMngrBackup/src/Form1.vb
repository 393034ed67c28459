' Backs up a project by reading its name from the first line of the engine cfg in the source
' root's Bin folder and creating a folder of that name under the destination path. It writes a
' .PMprj file that lists the five cfg names, then copies every top-level .cfg file from Bin and
' every file from each APP subfolder's MDL folder into the new folder. ComboBox1 holds the
' destination path and ComboBox2 the source path, each in item 0, and item 1 opens a folder
' browser. Form1_Load must run before a backup, because it sets the destination and derives
' SourceEngineCfgFile. Progress messages and error messages are appended to TextBox2_Msg.
Option Compare Text
Imports System.IO.Directory
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Collections.ObjectModel
Public Class Form1

    Public RootPath As String
    Public PrjFilePath As String = ""
    ''' <summary>
    ''' Starts from the user setting and is replaced in memory when a folder is picked through
    ''' ComboBox2.
    ''' </summary>
    Public SourcePrjRootPath As String = My.Settings.SourcePrjRootPath
    Public ProjectName As String


    ''' <summary>
    ''' Only PtnEngineCfgFileName is read by the code; the .PMprj text repeats these names as
    ''' literals, so editing a constant does not change the written file.
    ''' </summary>
    Public Const DataCollectCfgFileName As String = "PMDataCollect.cfg"
    Public Const PtnEngineCfgFileName As String = "PMPtnEngine.cfg"
    Public Const PtnExpertCfgFileName As String = "PMPtnExpert.cfg"
    Public Const PtnRateCfgFileName As String = "PMPtnRate.cfg"
    Public Const PtnSimuCfgFileName As String = "PMPtnSimu.cfg"

    ''' <summary>
    ''' Set in Form1_Load and again in ComboBox2_SelectedIndexChanged, and read by
    ''' Button1_Start_Click to find the project name.
    ''' </summary>
    Public SourceEngineCfgFile As String

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

    End Sub

    Private Sub Button1_Start_Click(sender As Object, e As EventArgs) Handles Button1_Start.Click
        TextBox2_Msg.Text = TextBox2_Msg.Text + vbCrLf + "Starting backup process ..  " + vbTab + Now.ToString + vbCrLf + vbCrLf
        Threading.Thread.Sleep(200)

        Dim idx As Integer
        Dim CfgString, CfgLines(), tmpStr() As String
        Dim appDirs As ReadOnlyCollection(Of String)

        Try

            'Backup project ************************************************   10%
            CfgString = My.Computer.FileSystem.ReadAllText(SourceEngineCfgFile)

            'Get the ProjetName
            CfgLines = Split(CfgString, vbCrLf)
            ' The project name is the text after the first "=", so "PRJNAME=Alpha" gives "Alpha"
            ' and anything after a second "=" is dropped; a first line with no "=" makes tmpStr(1)
            ' raise an exception, which the Catch below reports.
            tmpStr = Split(CfgLines(0), "=")
            ProjectName = tmpStr(1)

            TextBox2_Msg.Text = TextBox2_Msg.Text + "  Completed .. 10%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()

            Threading.Thread.Sleep(200)
            Application.DoEvents()

            ' CreateDirectory succeeds when the folder already exists, so a repeated backup reuses
            ' the folder, and the copies below overwrite files of the same name.
            My.Computer.FileSystem.CreateDirectory(PrjFilePath + "\" + ProjectName)

            'Create Project.PrjFile
            Threading.Thread.Sleep(1000)
            TextBox2_Msg.Text = TextBox2_Msg.Text + "  Completed .. 15%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()


            CfgString = "PRJNAME=" + ProjectName + vbCrLf +
                "PMDCNAME=" & "PMDataCollect.cfg" + vbCrLf +
                "PMPEGNAME=" & "PMPtnEngine.cfg" + vbCrLf +
                "PMPEXPNAME=" & "PMPtnExpert.cfg" + vbCrLf +
                "PMPRTNAME=" & "PMPtnRate.cfg" + vbCrLf +
                "PMPSMNAME=" & "PMPtnSimu.cfg" + vbCrLf

            ' The False argument means replace, not append, so an earlier .PMprj is overwritten.
            My.Computer.FileSystem.WriteAllText(PrjFilePath + "\" + ProjectName + "\" + ProjectName + ".PMprj", CfgString, False)

            TextBox2_Msg.Text = TextBox2_Msg.Text + "  Completed .. 20%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()


            'Backup original CFG
            Threading.Thread.Sleep(500)
            ' Only the top level of Bin is searched, so .cfg files in its subfolders are not
            ' copied.
            For Each CfgFile As String In My.Computer.FileSystem.GetFiles(SourcePrjRootPath + "\Bin", FileIO.SearchOption.SearchTopLevelOnly, "*.cfg")
                My.Computer.FileSystem.CopyFile(CfgFile, PrjFilePath + "\" + ProjectName + "\" + Path.GetFileName(CfgFile), True)
            Next

            TextBox2_Msg.Text = TextBox2_Msg.Text + "  Completed .. 40%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()

            Threading.Thread.Sleep(1000)
            Application.DoEvents()

            appDirs = My.Computer.FileSystem.GetDirectories(SourcePrjRootPath + "\APP")

            ' MDL files from all app folders land in one flat folder, so when two folders hold the
            ' same file name, the one copied later overwrites the other.
            For idx = 0 To appDirs.Count - 1
                If My.Computer.FileSystem.DirectoryExists(appDirs.Item(idx) + "\MDL") Then
                    For Each MdlFile As String In My.Computer.FileSystem.GetFiles(appDirs.Item(idx) + "\MDL")
                        My.Computer.FileSystem.CopyFile(MdlFile, PrjFilePath + "\" + ProjectName + "\" + Path.GetFileName(MdlFile), True)
                    Next
                End If

                ' The denominator is Count+1, so the value stays below 98; with 3 app folders, idx
                ' 0, 1 and 2 give 41, 55.25→55 and 69.5→70 (CInt rounds half to even).
                TextBox2_Msg.Text = TextBox2_Msg.Text + "  Completed .. " + CInt(41 + 0.57 * 100 * idx / (appDirs.Count + 1)).ToString + "%" + vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()

                Threading.Thread.Sleep(200)
                Application.DoEvents()
            Next

            TextBox2_Msg.Text = TextBox2_Msg.Text + "  Completed .. 99%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()


            TextBox2_Msg.Text = TextBox2_Msg.Text + "The project " + ProjectName + " has been backup successfully. " + Now.ToString + vbCrLf + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()

        Catch ex As Exception
            ' Any failure skips the remaining steps and leaves files already copied in place.
            TextBox2_Msg.Text = TextBox2_Msg.Text + vbCrLf + ex.Message + vbCrLf
        End Try

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged


        ' Resetting SelectedIndex to 0 in either branch raises this event again, and that second
        ' pass skips the browse branch and rewrites the header.
        If (ComboBox1.SelectedIndex = 1) Then
            FolderBrowserDialog1.SelectedPath = PrjFilePath

            If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ComboBox1.Items(0) = FolderBrowserDialog1.SelectedPath
                PrjFilePath = CStr(ComboBox1.Items(0))
                ComboBox1.SelectedIndex = 0
            Else
                ComboBox1.SelectedIndex = 0
            End If
        End If


        ' Assigning rather than appending clears the earlier log.
        TextBox2_Msg.Text = "--------   PM Project Backup   --------" + vbCrLf
        TextBox2_Msg.Text = TextBox2_Msg.Text + "Source Path : " + SourcePrjRootPath + vbCrLf
        TextBox2_Msg.Text = TextBox2_Msg.Text + "Destination Path : " + PrjFilePath + vbCrLf

    End Sub

    Private Sub ComboBox1_DropDown(sender As Object, e As EventArgs) Handles ComboBox1.DropDown
        ' The typed text becomes item 0, but PrjFilePath is not updated here.
        ComboBox1.Items(0) = ComboBox1.Text
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The first command-line argument, when given, is used as the destination folder.
        If (My.Application.CommandLineArgs.Count > 0) Then
            PrjFilePath = My.Application.CommandLineArgs.Item(0)
        Else
            PrjFilePath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If

        ' Items(0) must already exist on the control, because assigning by index does not add an
        ' item.
        ComboBox1.Items(0) = PrjFilePath
        ComboBox1.SelectedIndex = 0

        ComboBox2.Items(0) = SourcePrjRootPath
        ComboBox2.SelectedIndex = 0

        SourceEngineCfgFile = SourcePrjRootPath + "\Bin\" + PtnEngineCfgFileName

        TextBox2_Msg.WordWrap = False

        RootPath = Application.StartupPath + "\"
    End Sub

    Private Sub ComboBox2_DropDown(sender As Object, e As EventArgs) Handles ComboBox2.DropDown
        ComboBox2.Items(0) = ComboBox2.Text
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged
        If (ComboBox2.SelectedIndex = 1) Then
            FolderBrowserDialog1.SelectedPath = SourcePrjRootPath

            If (FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                ComboBox2.Items(0) = FolderBrowserDialog1.SelectedPath
                SourcePrjRootPath = CStr(ComboBox2.Items(0))
                ComboBox2.SelectedIndex = 0
            Else
                ComboBox2.SelectedIndex = 0
            End If
        End If

        ' Recomputed on every selection change, so the next backup reads the engine cfg under the
        ' current source root.
        SourceEngineCfgFile = SourcePrjRootPath + "\Bin\" + PtnEngineCfgFileName

        TextBox2_Msg.Text = "--------   PM Project Backup   --------" + vbCrLf
        TextBox2_Msg.Text = TextBox2_Msg.Text + "Source Path : " + SourcePrjRootPath + vbCrLf
        TextBox2_Msg.Text = TextBox2_Msg.Text + "Destination Path : " + PrjFilePath + vbCrLf
    End Sub
End Class
