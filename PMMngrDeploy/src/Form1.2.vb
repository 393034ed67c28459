' Loads a deployment project by path, reads its configuration files from the project file's folder
' into the Units table and a few server settings, shows a summary for checking, and on Start
' deploys it to a fixed install folder. ReadPMprj drives the reading: it derives the source and
' destination config paths, then calls the engine, data-collection and rate readers in that order.
' The last two look up unit names in Units up to NumUnits, so those must already hold the
' project's units. Deployment re-reads the project, creates per-application folders, starts shell
' copies of model and expert files, then copies the five config files. Option Compare Text makes
' the string = tests here case-insensitive.
Option Compare Text

Imports System
Imports System.IO
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Windows
Imports System.Diagnostics

Public Class Form1
    ''' <summary>
    ''' One application of a unit: where its model file and expert options file come from and go to.
    ''' Scan is its scan time in seconds, computed from SCAN_RATE by ReadDataCollectCfg.
    ''' </summary>
    Public Structure Mdl_Strct
        Dim Name As String
        Dim NumInput As Integer
        Dim SourceMdlFile As String
        Dim DestMdlFile As String
        Dim SourceExptFile As String
        Dim DestExptFile As String
        Dim Scan As Integer
    End Structure

    ''' <summary>
    ''' One unit of the project. NumMdl is a string but serves as the loop bound over Mdl, so it
    ''' must convert to a whole number. ReadPtnRateCfg fills ContactEmail, GrpName and
    ''' NumShiftPerDay.
    ''' </summary>
    Public Structure Unit_Strct
        Dim Name As String
        Dim NumMdl As String
        Dim Mdl() As Mdl_Strct
        Dim ContactEmail As String
        Dim GrpName As String
        Dim NumShiftPerDay As Integer
    End Structure

    ''' <summary>
    ''' Folder the program started from, with a trailing backslash, set at the end of Form1_Load.
    ''' </summary>
    Public RootPath As String
    ''' <summary>
    ''' Path of the project file in use, set from the command line or the file dialog. It is passed
    ''' to ReadPMprj on load, on browse and again on each Start.
    ''' </summary>
    Public FullPrjFileName As String = ""
    ''' <summary>
    ''' Folder of the project file with a trailing backslash, set by ReadPMprj; the five
    ''' Source...CfgFile paths are built from it.
    ''' </summary>
    Public PrjFilePath As String = ""


    ''' <summary>
    ''' Install root for deployment. The Start handler appends APP sub-folders to it, and ReadPMprj
    ''' builds the destination config paths from the same root plus Bin\.
    ''' </summary>
    Public Const DestRootPath As String = "C:\Program Files (x86)\SYTEVEL\WormBox\"

    Public SvrIP As String
    Public SvrPort As Integer
    Public SimuEnable As Boolean
    Public NumApps As Integer
    Public NumUnits As Integer
    Public ProjectName As String
    ''' <summary>
    ''' Besides being the scan-rate multiplier, this is also the number of characters
    ''' ReadDataCollectCfg compares against "SCAN_RATE=", which is exactly ten long.
    ''' </summary>
    Public Const Interval As Integer = 10   ' Interval 10 seconds 
    Public Const DataCollectCfgFileName As String = "PMDataCollect.cfg"
    Public Const PtnEngineCfgFileName As String = "PMPtnEngine.cfg"
    Public Const PtnExpertCfgFileName As String = "PMPtnExpert.cfg"
    Public Const PtnRateCfgFileName As String = "PMPtnRate.cfg"
    Public Const PtnSimuCfgFileName As String = "PMPtnSimu.cfg"

    Public SourceDataCollectCfgFile As String
    Public DestDataCollectCfgFile As String
    Public SourceEngineCfgFile As String
    Public DestEngineCfgFile As String
    Public SourceExpertCfgFile As String
    Public DestExpertCfgFile As String
    Public SourceRateCfgFile As String
    Public DestRateCfgFile As String
    Public SourceSimuCfgFile As String
    Public DestSimuCfgFile As String
    ''' <summary>
    ''' Units of the project, used from index 0 to NumUnits - 1; the rate and data-collection
    ''' readers match config lines against Units(j).Name.
    ''' </summary>
    Public Units() As Unit_Strct

  
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
    End Sub


    ''' <summary>
    ''' Reads the rate config line by line and stores each unit's group name, shifts per day and
    ''' first mail receiver into Units. Keys are matched by prefix and case-insensitively, so a
    ''' longer key with the same start also matches. On any exception it writes the message to the
    ''' message box and returns False.
    ''' </summary>
    Private Function ReadPtnRateCfg(ByVal fileName As String) As Boolean
        Dim ln As String = ""
        Dim Res() As String
        Dim Arg() As String
        Dim i As Integer
        Dim UnitInx As String = ""
        Dim SubItem() As String
        Dim Text As String = ""
        Dim Uinx As Integer = 0

        Try
            Text = My.Computer.FileSystem.ReadAllText(fileName)
            Res = Split(Text, vbCrLf)

            For i = 0 To UBound(Res) Step 1
                If Microsoft.VisualBasic.Left(Res(i), 8) = "UNITNAME" Then
                    Arg = Split(Res(i), "=")
                    ' The unit name is the first comma-separated value after '=', e.g.
                    ' UNITNAME=Line1,x selects the unit named Line1.
                    SubItem = Split(Arg(1), ",")
                    Uinx = -1
                    For j = 0 To NumUnits - 1

                        If Units(j).Name = SubItem(0) Then
                            ' Uinx holds the unit of the current UNITNAME line, or -1 when that
                            ' unit is not in the project and its keys are skipped. The
                            ' keys below apply to that unit, so any of them before the first
                            ' UNITNAME indexes Units(-1), throws, and fails the read.
                            Uinx = j + 1

                            Exit For
                        End If
                    Next
                ElseIf Microsoft.VisualBasic.Left(Res(i), 9) = "NUMGROUPS" AndAlso Uinx <> -1 Then
                    Arg = Split(Res(i), "=")
                    ' The group name is the third '='-separated field, so the line needs two '='
                    ' signs. NUMGROUPS=2=Shop gives GrpName Shop, while NUMGROUPS=2 throws and
                    ' fails the read.
                    Units(Uinx - 1).GrpName = Arg(2)
                ElseIf Microsoft.VisualBasic.Left(Res(i), 15) = "NUMSHIFTSPERDAY" AndAlso Uinx <> -1 Then
                    Arg = Split(Res(i), "=")
                    ' Implicit conversion to Integer; a non-numeric value throws and fails the
                    ' read.
                    Units(Uinx - 1).NumShiftPerDay = Arg(1)
                ElseIf Microsoft.VisualBasic.Left(Res(i), 18) = "MailToReceiverList" AndAlso Uinx <> -1 Then
                    Arg = Split(Res(i), "=")
                    SubItem = Split(Arg(1), ";")
                    ' Only the first address of a ';'-separated list is kept, e.g. a;b gives a.
                    Units(Uinx - 1).ContactEmail = SubItem(0)

                End If
            Next
            ReadPtnRateCfg = True
        Catch ex As Exception
            TextBox2_Msg.Text += ex.Message + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            ReadPtnRateCfg = False
        End Try

    End Function


    ''' <summary>
    ''' Reads the data-collection config in two stages. First it takes the server address, port and
    ''' debug flag from the first line carrying each key. Then it sets every application's scan
    ''' time, pairing each SCAN_RATE= line with the NAME= line before it. Any exception returns
    ''' False with no message here; ReadPMprj then reports the file path.
    ''' </summary>
    Private Function ReadDataCollectCfg(ByVal fileName As String) As Boolean
        Dim SubItems() As String
        Dim Texts As String = ""
        Dim Res() As String
        Dim Arg() As String
        Dim i, j, k As Integer
        Dim Ptr1, Ptr2 As Integer

        Ptr1 = 0
        Ptr2 = 0
        Try
            Texts = My.Computer.FileSystem.ReadAllText(fileName)
            Res = Split(Texts, vbCrLf)

            ' Reset first so a key absent from the file leaves an empty address, port 0 and actual
            ' mode rather than an earlier project's values.
            SvrIP = ""
            SvrPort = 0
            SimuEnable = False
            ' Get global setting parameters
            For Each Line As String In Res
                If Microsoft.VisualBasic.Left(Line, 14) = "REMOTESERVERIP" Then
                    Arg = Split(Line, "=")
                    SvrIP = Arg(1)
                    Exit For
                End If
            Next

            For Each Line As String In Res
                If Microsoft.VisualBasic.Left(Line, 16) = "REMOTESERVERPORT" Then
                    Arg = Split(Line, "=")
                    ' CLng, then narrowing to the Integer field: a non-numeric port or one above
                    ' Integer range throws and fails the read.
                    SvrPort = CLng(Arg(1))
                    Exit For
                End If
            Next

            For Each Line As String In Res
                If Microsoft.VisualBasic.Left(Line, 6) = "DEBUG=" Then
                    Arg = Split(Line, "=")
                    ' Only T, in either case under Option Compare Text, turns on simulation mode;
                    ' any other value means actual mode.
                    SimuEnable = IIf(Arg(1) = "T", True, False)
                    Exit For
                End If
            Next


            For Each Line As String In Res

                If Microsoft.VisualBasic.Left(Line, 5) = "NAME=" Then
                    Arg = Split(Line, "=")
                    ' The unit is the part of the application name before the first underscore.
                    ' NAME=U1_Pump looks for unit U1 and, within it, the application named
                    ' U1_Pump.
                    SubItems = Split(Arg(1), "_")
                    For j = 0 To NumUnits - 1

                        If Units(j).Name = SubItems(0) Then
                            ' Ptr1 and Ptr2 are one-based so that 0 means no match. If the unit is
                            ' found but not the application, Ptr2 keeps its earlier value.
                            Ptr1 = j + 1

                            For k = 0 To Units(Ptr1 - 1).NumMdl - 1
                                If Units(Ptr1 - 1).Mdl(k).Name = Arg(1) Then
                                    Ptr2 = k + 1
                    
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                End If

                ' Get the interval rate, if rate >= 10 seconds
                If Microsoft.VisualBasic.Left(Line, Interval) = "SCAN_RATE=" Then

                    ' For example, SCAN_RATE=6 stores 60 seconds. Both pointers are then cleared,
                    ' so each SCAN_RATE needs a matched NAME line before it. Otherwise Units(-1)
                    ' or Mdl(-1) throws and the read fails.
                    Arg = Split(Line, "=")
                    Units(Ptr1 - 1).Mdl(Ptr2 - 1).Scan = Interval * CInt(Arg(1))      ' Scan time in seconds
                    Ptr1 = 0
                    Ptr2 = 0
                End If
            Next
            ReadDataCollectCfg = True
        Catch ex As Exception
            ReadDataCollectCfg = False
        End Try

    End Function


    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' Deploys the project: it re-reads it, which also restarts the message text, creates the
    ''' folders, starts the file copies, then writes the config files. Any exception writes the
    ''' message and the current source and destination paths, and disables Start until a project
    ''' reads again.
    ''' </summary>
    Private Sub Button1_Start_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1_Start.Click
        Dim SourceFile As String = ""
        Dim DestFile As String = ""
        Dim Texts As String

        Try
            If ReadPMprj(FullPrjFileName) = False Then
                Button1_Start.Enabled = False
                Exit Sub
            End If
            TextBox2_Msg.Text += vbCrLf + "Deploying " & ProjectName & " .." & vbTab & Now.ToString & vbCrLf + vbCrLf
            Application.DoEvents()

            ' Create model file
            Call Shell("CMD.exe /C mkdir """ + DestRootPath + "\APP""", AppWinStyle.Hide, True)
            ' The mkdir commands are waited for; the copy commands below are not, so the
            ' percentages after them mean the copies were started, not finished.
            For i = 0 To NumUnits - 1
                For j = 0 To Units(i).NumMdl - 1
                    ' Create sub directories 
                    If InStr(Units(i).Mdl(j).Name, """") = 0 Then
                        Call Shell("CMD.exe /C mkdir """ + DestRootPath + "\APP\" + Units(i).Mdl(j).Name + "\MDL""", AppWinStyle.Hide, True)
                        Call Shell("CMD.exe /C mkdir """ + DestRootPath + "\APP\" + Units(i).Mdl(j).Name + "\DataSrc""", AppWinStyle.Hide, True)
                        Call Shell("CMD.exe /C mkdir """ + DestRootPath + "\APP\" + Units(i).Mdl(j).Name + "\Output""", AppWinStyle.Hide, True)
                    End If
                    Application.DoEvents()
                Next
            Next
            TextBox2_Msg.Text += "  Completed .. 25%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            Application.DoEvents()

            ' Copy all model files to application source directory
            For i = 0 To NumUnits - 1
                For j = 0 To Units(i).NumMdl - 1
                    SourceFile = Units(i).Mdl(j).SourceMdlFile
                    DestFile = Units(i).Mdl(j).DestMdlFile
                    If InStr(SourceFile & DestFile, """") = 0 Then
                        Call Shell("CMD.exe /C Copy /y """ + SourceFile + """ """ + DestFile + """", AppWinStyle.Hide)
                    End If
                    ' Cleared after each copy so the failure message shows only the pair being
                    ' handled when an exception is raised.
                    SourceFile = ""
                    DestFile = ""
                    Application.DoEvents()
                Next
            Next

            TextBox2_Msg.Text += "  Completed .. 50%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            Application.DoEvents()

            ' Copy all expert options files
            For i = 0 To NumUnits - 1
                For j = 0 To Units(i).NumMdl - 1
                    SourceFile = Units(i).Mdl(j).SourceExptFile
                    DestFile = Units(i).Mdl(j).DestExptFile
                    If InStr(SourceFile & DestFile, """") = 0 Then
                        Call Shell("CMD.exe /C Copy /y """ + SourceFile + """ """ + DestFile + """", AppWinStyle.Hide)
                    End If
                    SourceFile = ""
                    DestFile = ""
                    Application.DoEvents()
                Next
            Next
            TextBox2_Msg.Text += "  Completed .. 75%" + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            Application.DoEvents()

            ' Copy all configration file
            Texts = My.Computer.FileSystem.ReadAllText(SourceDataCollectCfgFile)
            ' Only the data-collection config is altered: UPDATE=F becomes UPDATE=T in the
            ' deployed copy, and the source file is left as it was.
            Texts = Replace(Texts, "UPDATE=F", "UPDATE=T")
            ' Append False makes each write replace any existing destination file rather than add
            ' to it.
            My.Computer.FileSystem.WriteAllText(DestDataCollectCfgFile, Texts, False)

            Texts = My.Computer.FileSystem.ReadAllText(SourceEngineCfgFile)
            My.Computer.FileSystem.WriteAllText(DestEngineCfgFile, Texts, False)

            Texts = My.Computer.FileSystem.ReadAllText(SourceExpertCfgFile)
            My.Computer.FileSystem.WriteAllText(DestExpertCfgFile, Texts, False)

            Texts = My.Computer.FileSystem.ReadAllText(SourceRateCfgFile)
            My.Computer.FileSystem.WriteAllText(DestRateCfgFile, Texts, False)

            Texts = My.Computer.FileSystem.ReadAllText(SourceSimuCfgFile)
            My.Computer.FileSystem.WriteAllText(DestSimuCfgFile, Texts, False)

            TextBox2_Msg.Text += "The project " + ProjectName + " has been deployed successfully. " & Now.ToString & vbCrLf + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()

        Catch ex As Exception
            TextBox2_Msg.Text += vbCrLf + ex.Message + vbCrLf
            TextBox2_Msg.Text += SourceFile + vbCrLf
            TextBox2_Msg.Text += DestFile + vbCrLf
            TextBox2_Msg.Text += "The project " + ProjectName + " deployment FAILED !! " & vbTab & Now.ToString & vbCrLf + vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            Button1_Start.Enabled = False
        End Try
    End Sub


    ''' <summary>
    ''' Index 1 works as a browse entry. Choosing it opens the file dialog, puts the picked path
    ''' into entry 0 and loads that project, enabling Start only if it reads. Setting SelectedIndex
    ''' back to 0 fires this handler again, which then does nothing because the index is no longer
    ''' 1.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.SelectedIndexChanged
        If ComboBox1.SelectedIndex = 1 Then
            OpenFileDialog1.FileName = ""
            FullPrjFileName = ""
            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                ComboBox1.Items(0) = OpenFileDialog1.FileName
                FullPrjFileName = ComboBox1.Items(0)
                If ReadPMprj(FullPrjFileName) Then
                    Button1_Start.Enabled = True
                Else
                    Button1_Start.Enabled = False
                End If
                ComboBox1.SelectedIndex = 0
            Else
                ComboBox1.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the current box text as entry 0 before the list opens, so text in the box is kept as
    ''' the first entry.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBox1.DropDown
        ComboBox1.Items(0) = ComboBox1.Text
    End Sub


    ''' <summary>
    ''' Loads the project named by FullFileName and restarts the message box with a header. It
    ''' returns True only when the engine, data-collection and rate configs all read, then lists the
    ''' server, mode and each unit with its applications for the user to check. An empty name or one
    ''' without a backslash is refused.
    ''' </summary>
    Private Function ReadPMprj(ByVal FullFileName As String) As Boolean
        Dim SubItem() As String
        Dim i, j As Integer

        Dim PrjFilePath As String = ""

        TextBox2_Msg.Text = "--------   PM Project Deployment   --------" + vbCrLf
        TextBox2_Msg.Text += "Project File Name : " & FullPrjFileName + vbCrLf

        If FullFileName = "" Then
            TextBox2_Msg.Text += "Project File does NOT exist !" + vbCrLf
            ReadPMprj = False
        Else

            Try

                ' The folder is every part but the last, rejoined with trailing backslashes:
                ' D:\Prj\A.pmp gives D:\Prj\. A name with no backslash has UBound 0 and is
                ' refused.
                SubItem = Split(FullFileName, "\")
                If UBound(SubItem) < 1 Then
                    TextBox2_Msg.Text += "Project File does NOT exist !" + vbCrLf
                    ReadPMprj = False
                    Exit Function
                End If

                For i = 0 To UBound(SubItem) - 1
                    PrjFilePath = PrjFilePath & SubItem(i) & "\"
                Next

                ' The local PrjFilePath shadows the field, so the field is set here explicitly.
                Me.PrjFilePath = PrjFilePath
                SourceDataCollectCfgFile = PrjFilePath & DataCollectCfgFileName
                SourceEngineCfgFile = PrjFilePath & PtnEngineCfgFileName
                SourceExpertCfgFile = PrjFilePath & PtnExpertCfgFileName
                SourceRateCfgFile = PrjFilePath & PtnRateCfgFileName
                SourceSimuCfgFile = PrjFilePath & PtnSimuCfgFileName

                ' Destinations are always the fixed Bin folder under the install root, whatever
                ' the project folder.
                DestDataCollectCfgFile = "C:\Program Files (x86)\SYTEVEL\WormBox\Bin\" & DataCollectCfgFileName
                DestEngineCfgFile = "C:\Program Files (x86)\SYTEVEL\WormBox\Bin\" & PtnEngineCfgFileName
                DestExpertCfgFile = "C:\Program Files (x86)\SYTEVEL\WormBox\Bin\" & PtnExpertCfgFileName
                DestRateCfgFile = "C:\Program Files (x86)\SYTEVEL\WormBox\Bin\" & PtnRateCfgFileName
                DestSimuCfgFile = "C:\Program Files (x86)\SYTEVEL\WormBox\Bin\" & PtnSimuCfgFileName

                ' Read Engine config file
                If ReadPtnEngineCfg(SourceEngineCfgFile) = False Then
                    TextBox2_Msg.Text += "Read configuration file FAILD : " & vbCrLf & SourceEngineCfgFile & vbCrLf
                    ReadPMprj = False
                    Exit Function
                End If

                ' Read up date file default setting
                If ReadDataCollectCfg(SourceDataCollectCfgFile) = False Then
                    TextBox2_Msg.Text += "Read configuration file FAILD : " & vbCrLf & SourceDataCollectCfgFile & vbCrLf
                    ReadPMprj = False
                    Exit Function
                End If

                ' Read rate file
                If ReadPtnRateCfg(SourceRateCfgFile) = False Then
                    TextBox2_Msg.Text += "Read configuration file FAILD : " & vbCrLf & SourceRateCfgFile & vbCrLf
                    ReadPMprj = False
                    Exit Function
                End If

                TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Wormbox Server " & SvrIP & " : " & SvrPort & vbCrLf _
                                     & "Prject: " & ProjectName & vbCrLf _
                                     & "Mode: " & IIf(SimuEnable = True, "Emulational", "Actual") & vbCrLf
                TextBox2_Msg.Text += "Total number of applications: " & NumApps & vbCrLf & "Total number of units: " & NumUnits & vbCrLf
                ' The box is scrolled to the end after each unit so the growing listing stays in
                ' view.
                For i = 0 To NumUnits - 1
                    TextBox2_Msg.Text += vbCrLf & "Unit " & i + 1 & " : " + Units(i).Name & vbTab & "Applications : " & Units(i).NumMdl _
                    & vbTab & "Groups : " & Units(i).GrpName _
                     & vbTab & "Shifts/day : " & Units(i).NumShiftPerDay _
                     & vbTab & "Contact : " & Units(i).ContactEmail + vbCrLf

                    For j = 0 To Units(i).NumMdl - 1
                        TextBox2_Msg.Text += "  App " & j + 1 & " : " + Units(i).Mdl(j).Name _
                        & vbTab & "Scan(seconds) : " & Units(i).Mdl(j).Scan _
                        & vbTab & "Inputs : " & Units(i).Mdl(j).NumInput & vbCrLf
                    Next
                    TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                    TextBox2_Msg.ScrollToCaret()
                Next
                TextBox2_Msg.Text += vbCrLf & "Please verify all configuraiton before carrying on deployment !! " + vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                ReadPMprj = True
            Catch ex As Exception
                TextBox2_Msg.Text += ex.Message + vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                ReadPMprj = False
            End Try
        End If


    End Function


    ''' <summary>
    ''' Takes the first command-line argument as the project file, shows it as entry 0 of the combo
    ''' box and loads it at once. With no argument the empty name makes ReadPMprj fail, so Start
    ''' stays disabled.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        If My.Application.CommandLineArgs.Count > 0 Then
            FullPrjFileName = My.Application.CommandLineArgs(0)
        Else
            FullPrjFileName = ""
        End If

        ComboBox1.Items(0) = FullPrjFileName
        ComboBox1.SelectedIndex = 0
        ' Turning off wrapping keeps each tab-separated summary line on one row.
        TextBox2_Msg.WordWrap = False

        If ReadPMprj(FullPrjFileName) Then
            Button1_Start.Enabled = True
        Else
            Button1_Start.Enabled = False
        End If
        RootPath = Application.StartupPath + "\"

    End Sub

End Class
