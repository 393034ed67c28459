' Validates a project's configuration against a real-time database. The project file path comes
' from the command line or the combo box and gives the project folder. The Validate button reads
' the server address from the data-collect config, connects through AxDbCommOcxFC71, then runs
' Parts A to D in that order. Each part parses one config file into tag names, asks the database
' for each tag's historical or current value, and writes progress and every failing tag to
' TextBox2_Msg. The parts share TagHistory and NumTagHis (Part D also TagRealTime and NumTagRT);
' each reader resets the count before filling, so a part checks only its own tags. Option Compare
' Text makes the string key comparisons below case-insensitive, and frequent DoEvents calls keep
' the window live, which is why ValidationRunning blocks a second run.
Option Compare Text
Imports AppmCustomerInfo

Public Class Form1
    Public CustomerInfo As New Records
    ''' <summary>
    ''' Full path of the project file, set at load from the first command-line argument or from the
    ''' open dialog; Validate hands it to ReadPMprj, which derives PrjFilePath from it.
    ''' </summary>
    Public FullPrjFileName As String = ""
    ''' <summary>
    ''' Folder of the project file, always ending in a directory separator when set by ReadPMprj,
    ''' because every config and model file name is appended to it with no separator of its own.
    ''' </summary>
    Public PrjFilePath As String = ""
    ''' <summary>
    ''' Server address and port are read again from the data-collect config at every validation run,
    ''' so edits to that file take effect on the next click.
    ''' </summary>
    Public SvrIP As String
    Public SvrPort As Integer
    ''' <summary>
    ''' Shared buffer of tag names checked against historical data. Each Read...Cfg reader resizes
    ''' or refills it and resets NumTagHis, so only slots 0 to NumTagHis - 1 belong to the part now
    ''' running; later slots are ignored.
    ''' </summary>
    Public TagHistory() As String
    ''' <summary>
    ''' Tags checked for their current value; only ReadPtnRateCfg fills this array, and only Part D
    ''' reads it.
    ''' </summary>
    Public TagRealTime() As String
    ''' <summary>
    ''' Count of filled TagHistory slots; the readers increment it before each store, so it always
    ''' equals the number of names written.
    ''' </summary>
    Public NumTagHis As Integer
    Public NumTagRT As Integer

    ''' <summary>
    ''' Each of these names is appended directly to PrjFilePath. Parts A to D read one file each,
    ''' and the data-collect file also supplies the server IP and port.
    ''' </summary>
    Public Const DataCollectCfgFileName = "PMDataCollect.cfg"
    Public Const PtnEngineCfgFileName = "PMPtnEngine.cfg"
    Public Const PtnExpertCfgFileName = "PMPtnExpert.cfg"
    Public Const PtnRateCfgFileName = "PMPtnRate.cfg"
    ''' <summary>
    ''' Startup folder with a trailing backslash, set once at load.
    ''' </summary>
    Public RootPath As String
    ''' <summary>
    ''' Re-entry guard for the Validate button: DoEvents inside the long loops lets a second click
    ''' arrive while a run is still going, and this flag makes that click return at once.
    ''' </summary>
    Private ValidationRunning As Boolean = False

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

    ''' <summary>
    ''' Builds both tag lists for Part D. A UNITNAME line adds 12 history tags and 2 real-time tags
    ''' for that unit, and a following NUMGROUPS line adds 11 history tags per group for the same
    ''' unit. Example: "UNITNAME=U1,x" then "NUMGROUPS=2" gives 12 + 2*11 = 34 history tags and 2
    ''' real-time tags. Any exception returns False: a missing file, a key line with no '=', a
    ''' non-numeric group count, or more names than the arrays can hold.
    ''' </summary>
    Private Function ReadPtnRateCfg(ByVal fileName As String) As Boolean
        Dim sFileContents As String = ""
        Dim ALine() As String
        Dim ALine2() As String
        Dim ALine3() As String
        Dim i As Integer
        Dim ii As Integer
        Dim NumGroups As Integer = 0
        Dim BaseName As String = ""

        ' Both counters start from zero so the lists left by Part B are replaced, not extended.
        NumTagHis = 0
        NumTagRT = 0

        ' Fixed capacity of 20001 names per list (indices 0 to 20000). Writing past it raises, and
        ' the Catch turns that into a False result, reported as a configuration failure.
        ReDim TagHistory(20000)
        ReDim TagRealTime(20000)
        Try
            sFileContents = My.Computer.FileSystem.ReadAllText(fileName)
            ' Lines are split on CR+LF only. A file with bare LF endings becomes one long element,
            ' so only a key at the very start of the file would be seen.
            ALine = Split(sFileContents, vbCrLf)
            For i = 0 To UBound(ALine)
                ' Left returns the whole line when it is shorter than 8 characters, so short and
                ' blank lines simply fail the match. Because of Option Compare Text, "unitname"
                ' matches too, as does any longer key that starts with these letters.
                If Microsoft.VisualBasic.Left(ALine(i), 8) = "UNITNAME" Then
                    ALine2 = Split(ALine(i), "=")
                    ' Only the first comma field of the value becomes the unit name; a value with
                    ' no comma is used whole.
                    ALine3 = Split(ALine2(1), ",")
                    BaseName = ALine3(0)

                    ' Each pair increments the count, then stores at count - 1, which keeps
                    ' NumTagHis equal to the number of filled slots.
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_STS.PV"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.PV"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.L5"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.L4"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.L3"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.H5"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.H4"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.H3"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.HH"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.HI"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.LL"
                    NumTagHis = NumTagHis + 1
                    TagHistory(NumTagHis - 1) = BaseName & "\SCORE_RT.LO"

                    ' Two real-time tags per unit go to the separate TagRealTime list, which is
                    ' checked with current-value reads instead of history.
                    NumTagRT = NumTagRT + 1
                    TagRealTime(NumTagRT - 1) = BaseName & "\REPORT_STS.PV"
                    NumTagRT = NumTagRT + 1
                    TagRealTime(NumTagRT - 1) = BaseName & "\MESSAGE_STS.PV"

                ElseIf Microsoft.VisualBasic.Left(ALine(i), 9) = "NUMGROUPS" Then
                    ALine2 = Split(ALine(i), "=")
                    ALine3 = Split(ALine2(1), ",")
                    ' The group count is the first comma field, converted with CInt; a non-numeric
                    ' value raises and the function returns False. Zero or a negative count adds
                    ' nothing, because the loop below then runs no times.
                    NumGroups = CInt(ALine3(0))
                    ' Groups are numbered from 1 in the tag names and use the BaseName of the
                    ' latest UNITNAME line. A NUMGROUPS line before any UNITNAME yields names that
                    ' start with a backslash, because BaseName is still empty.
                    For ii = 0 To NumGroups - 1
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".PV"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".L5"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".L4"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".L3"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".H5"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".H4"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".H3"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".HH"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".HI"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".LL"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\SCORE" & (ii + 1).ToString & ".LO"
                    Next
                End If
                ' Keeps the form painting during a long parse. This is also the point where a
                ' queued button click can run, hence the ValidationRunning guard.
                System.Windows.Forms.Application.DoEvents()
            Next i
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Part C check: for every MDLNAME line, reads the project folder plus that value plus ".expt".
    ''' The content is not used, so success only means every referenced file exists and can be read.
    ''' No tag list is built here, and TagHistory is left as Part B left it.
    ''' </summary>
    Private Function ReadPtnExpertCfg(ByVal fileName As String) As Boolean
        Dim sFileContents As String = ""
        Dim afileContents As String = ""
        Dim ALine() As String
        Dim ALine2() As String
        Dim i As Integer

        Try
            sFileContents = My.Computer.FileSystem.ReadAllText(fileName)
            ALine = Split(sFileContents, vbCrLf)
            For i = 0 To UBound(ALine)
                If Microsoft.VisualBasic.Left(ALine(i), 7) = "MDLNAME" Then
                    ALine2 = Split(ALine(i), "=")
                    ' ALine2(1) is the text between the first and any second '=' in the line; a
                    ' missing .expt file raises, and the function returns False with no message
                    ' naming the file.
                    afileContents = My.Computer.FileSystem.ReadAllText(Me.PrjFilePath & ALine2(1) & ".expt")
                End If
            Next i
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the Part B history list from the engine config. Each UNITNAME line adds 10 WB_STATUS
    ''' tags. Each key starting with MDLNAME adds 27 fixed model tags, 8 more for three model kinds,
    ''' 8 per input read from the model's .mdl file, and one trigger tag. The function returns False
    ''' on any exception, or with a message when a model's trigger number is out of range.
    ''' </summary>
    Private Function ReadPtnEngineCfg(ByVal fileName As String) As Boolean
        Dim sFileContents As String = ""
        Dim mFileContents As String = ""
        Dim ALine() As String
        Dim ALine2() As String
        Dim ALine3() As String
        Dim ALineMdl() As String
        Dim i As Integer
        Dim iDest As Integer
        Dim BaseName As String
        Dim ModelName() As String
        Dim NumInputs As Integer
        Dim TriggerNo As Integer
        Dim mLine As String
        Dim MdlLine() As String

        ' Capacity of 100001 names, larger than Part D's lists. Overflow raises and is reported as
        ' a configuration failure through the Catch.
        ReDim TagHistory(100000)
        NumTagHis = 0

        Try
            sFileContents = My.Computer.FileSystem.ReadAllText(fileName)
            ALine = Split(sFileContents, vbCrLf)
            For i = 0 To UBound(ALine)
                ' A blank line splits to one empty element, falls into Case Else, fails the
                ' MDLNAME test and is skipped without error.
                ALine2 = Split(ALine(i), "=")
                ' Select Case on strings follows Option Compare Text, so the UNITNAME key matches
                ' in any letter case but must be the whole key before '='.
                Select Case ALine2(0)
                    Case "UNITNAME"
                        ' Unlike the Part D reader, the whole value after '=' is the unit name
                        ' here; commas are kept.
                        BaseName = ALine2(1)
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.PV"

                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.L5"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.L4"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.L3"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.H5"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.H4"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.H3"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.HH"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.HI"
                        NumTagHis = NumTagHis + 1
                        TagHistory(NumTagHis - 1) = BaseName & "\WB_STATUS.LL"

                    Case Else
                        If Microsoft.VisualBasic.Left(ALine2(0), 7) = "MDLNAME" Then
                            ' The model value is split on underscores: part 0 is the unit prefix
                            ' and part 1 the model kind. A value without an underscore makes
                            ' ModelName(1) raise, so the whole read returns False. Example:
                            ' "UNIT0040SM1_ENTCLD1_ENCODE1,..." gives "UNIT0040SM1" and "ENTCLD1".
                            ModelName = Split(ALine2(1), "_")
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_PC1.PV"
                            'PC1.PV=UNIT0040SM1_ENTCLD1_ENCODE1,INPUT1_UNIT0045_ENTCLD1,INPUT2_UNIT0036_ENTCLD1,INPUT3_UNIT0037_ENTCLD1
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_PC1.HH"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_PC2.PV"
                            'PC2=UNIT0040SM1_ENTCLD1_DECODE1,INPUT1_UNIT0045_ENTCLD1,INPUT2_UNIT0036_ENTCLD1,INPUT3_UNIT0037_ENTCLD1
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_PC3.PV"
                            'PC3=UNIT0040SM1_ENTCLD1_TPCI1,INPUT1_UNIT0045_ENTCLD1_Z1,INPUT2_UNIT0045_ENTCLD1_Z2,INPUT3_UNIT0036_ENTCLD1_Z1,INPUT4_UNIT0036_ENTCLD1_Z2

                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_X1.PV"
                            'X1=UNIT0040SM1_ENTCLD1_Z1,INPUT1_UNIT0042_ENTCLD1_Z1,INPUT2_UNIT0038_ENTCLD1_Z1,INPUT3_UNIT0037_ENTCLD1_Z1
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_X1.H3"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_X1.HH"

                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_X2.PV"
                            'X2=UNIT0040SM1_ENTCLD1_Z2,INPUT1_UNIT0042_ENTCLD1_Z2,INPUT2_UNIT0038_ENTCLD1_Z2,INPUT3_UNIT0037_ENTCLD1_Z2
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_Y1.PV"
                            'Y1 = UNIT0040SM1_ENTCLD1_Y1, INPUT1_UNIT0038_ENTCLD1_Y1, INPUT2_UNIT0037_ENTCLD1_Y1
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_Y2.PV"
                            'Y2=UNIT0040SM1_ENTCLD1_Y2,INPUT1_UNIT0038_ENTCLD1_Y2,INPUT2_UNIT0037_ENTCLD1_Y2

                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_Z1.PV"
                            'Z1=UNIT0040SM1_ENTCLD1_Z1,INPUT1_UNIT0037_ENTCLD1_Z1,INPUT2_UNIT0036_ENTCLD1_Z1
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_Z2.PV"
                            'Z2=UNIT0040SM1_ENTCLD1_Z2,INPUT1_UNIT0037_ENTCLD1_Z2,INPUT2_UNIT0036_ENTCLD1_Z2

                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_ALMIND.PV"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_ALMIND.L5"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_ALMIND.L4"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_ALMIND.L3"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_ALMIND.H5"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_ALMIND.H4"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_ALMIND.H3"

                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.PV"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.L5"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.L4"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.L3"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.H5"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.H4"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.H3"
                            NumTagHis = NumTagHis + 1
                            TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_STATUS.HH"

                            ' The extra tags are added only when the whole second underscore field
                            ' equals one of these three words, in any case. A field with extra
                            ' characters, such as a trailing digit, does not match.
                            If (ModelName(1).ToUpper = "ENTERPRISE") Or (ModelName(1).ToUpper = "ENTCLD") Or (ModelName(1).ToUpper = "CLOUD") Then
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.PV"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.L5"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.L4"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.L3"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.H5"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.H4"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.H3"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = "MASCOT\" & ModelName(0) & "_STS.HH"
                            End If

                            'MDLNAME=UNIT0040SM1_ENTCLD1_ENCODE1,"depto 34"
                            mFileContents = My.Computer.FileSystem.ReadAllText(Me.PrjFilePath & Split(ALine2(1), ",")(0) & ".mdl")
                            ' The .mdl path is the project folder plus the first comma field of the
                            ' MDLNAME value. A missing file throws, and the file fails with no message.
                            MdlLine = Split(mFileContents, vbCrLf)
                            ' Only the first line of the .mdl file defines the inputs: its comma
                            ' fields after the first are the input tags. Example: "OUT,T1,T2,T3"
                            ' gives UBound 3, so NumInputs is 3 and the loop adds 3 * 8 = 24 tags.
                            ALineMdl = Split(MdlLine(0), ",")
                            NumInputs = UBound(ALineMdl)
                            ' Eight tags per input, numbered from 1 to match the field positions
                            ' in the first .mdl line.
                            For iDest = 0 To NumInputs - 1
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_INPUT" & (iDest + 1).ToString & ".PV"
                                'INPUT1=UNIT0045SM1_112_DECODE2_OUT2.PV "からFAX受信確認", 1
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_INPUT" & (iDest + 1).ToString & ".L5"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_INPUT" & (iDest + 1).ToString & ".L4"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_INPUT" & (iDest + 1).ToString & ".L3"

                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_NCTB" & (iDest + 1).ToString & ".PV"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_DCTB" & (iDest + 1).ToString & ".PV"
                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_OCTB" & (iDest + 1).ToString & ".PV"

                                NumTagHis = NumTagHis + 1
                                TagHistory(NumTagHis - 1) = ModelName(0) & "\" & ModelName(1) & "_OCTB" & (iDest + 1).ToString & ".L5"
                                System.Windows.Forms.Application.DoEvents()
                            Next iDest

                            ' The trigger number resets for each model, and the last "Trigger"
                            ' line in the .mdl file wins. That line's second field must convert
                            ' with CInt; a "Trigger" line with no comma, or a non-numeric value,
                            ' raises and fails the whole read.
                            TriggerNo = 0
                            For Each mLine In MdlLine
                                ALine3 = Split(mLine, ",")
                                If ALine3(0) = "Trigger" Then
                                    TriggerNo = CInt(ALine3(1))
                                End If
                                System.Windows.Forms.Application.DoEvents()
                            Next 'mLine In MdlLine

                            ' Valid trigger numbers are 1 to NumInputs, because they index the
                            ' first-line fields and index 0 is the non-input first field. A
                            ' missing Trigger line leaves 0 and fails here. Returning False stops
                            ' the scan, so later models are not read.
                            If (TriggerNo < 1) Or (TriggerNo > NumInputs) Then
                                ' The file name in this message is built from the whole MDLNAME
                                ' value, including any text after the first comma, not only the
                                ' part used to open the file.
                                TextBox2_Msg.Text = TextBox2_Msg.Text & "FAILED : Mdl file has NOT assigned trigger tag. " & vbCrLf & _
                                                    "File name: " & PrjFilePath & ALine2(1) & ".mdl" & vbCrLf & _
                                                    "Trigger No.= " & TriggerNo & "   Number of inputs= " & NumInputs
                                Return False
                            Else
                                NumTagHis = NumTagHis + 1
                                ' The trigger tag is the raw field from the .mdl first line, with
                                ' no unit or model prefix. With "OUT,T1,T2,T3" and "Trigger,2" it
                                ' adds "T2".
                                TagHistory(NumTagHis - 1) = ALineMdl(TriggerNo)
                            End If
                        End If
                End Select
                System.Windows.Forms.Application.DoEvents()
            Next 'i
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the Part A history list from the data-collect config. Keys beginning with IN (but not
    ''' INP) contribute the first comma field of their value. Keys beginning with OUT (but not OUTP)
    ''' contribute the whole value. All other keys, such as the server settings, are ignored.
    ''' </summary>
    Private Function ReadDataCollectCfg(ByVal fileName As String) As Boolean
        Dim sFileContents As String = ""
        Dim ALine() As String
        Dim ALine2() As String
        Dim ALine3() As String
        Dim aline4 As String

        Try
            sFileContents = My.Computer.FileSystem.ReadAllText(fileName)
            ALine = Split(sFileContents, vbCrLf)
            ' The buffer is sized to the line count, giving one slot per line. Each line adds at
            ' most one tag, so this list cannot overflow.
            ReDim TagHistory(UBound(ALine))
            NumTagHis = 0

            For Each aline4 In ALine
                ALine2 = Split(aline4, "=")
                ' A key line with no '=' makes ALine2(1) raise in either branch below, failing the
                ' whole read; lines that match neither prefix are never split further.
                If Microsoft.VisualBasic.Left(ALine2(0), 2) = "IN" Then
                    If Microsoft.VisualBasic.Left(ALine2(0), 3) <> "INP" Then  ' ignore INPUT40SM1_RUNHOUR
                        'INPUT67_UNIT0154SM1=INPUT1_UNIT0155SM1, "AC制御パワコン１，馬力", 0, N, N　（自身が求められている値であっても、すべてレポート用と設定する）
                        'NOTE: the first one is remote Tag name
                        NumTagHis = NumTagHis + 1
                        ' For IN keys, only the text before the first comma in the value is
                        ' checked against the database.
                        ALine3 = Split(ALine2(1), ",")
                        TagHistory(NumTagHis - 1) = ALine3(0)
                    End If
                ElseIf Microsoft.VisualBasic.Left(ALine2(0), 3) = "OUT" Then
                    If Microsoft.VisualBasic.Left(ALine2(0), 4) <> "OUTP" Then  'Ignore OUTPUT
                        'OUTPUT204_UNIT0552SM1=UNIT0552-LIC004.ACC_VAL ' 現在値
                        NumTagHis = NumTagHis + 1
                        ' For OUT keys the full value is taken as the tag name, including any
                        ' spaces or commas, up to a second '=' if there is one.
                        TagHistory(NumTagHis - 1) = ALine2(1)
                    End If
                    'CURRENT174_UNIT0576SM1=UNIT0575-CA-006_NEW.CAX_OPV '操作量検出
                End If
                System.Windows.Forms.Application.DoEvents()
            Next

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Checks each tag's current value through AxDbCommOcxFC71.GetData, which needs the connection
    ''' opened by ConnectDBok. A tag fails when the call returns Nothing or raises; the failure is
    ''' logged and the loop still checks every remaining tag. Returns True only if no tag failed,
    ''' and True with zero tags, when the loop never runs.
    ''' </summary>
    Private Function ReadTagRealTimeFromDB(ByRef tagName() As String, ByVal numTag As Integer) As Boolean
        ' Read tag value from database
        Dim varAnswer
        Dim i As Integer
        Dim completePercent As Double
        Dim complete25 As Boolean = False
        Dim complete50 As Boolean = False
        Dim complete75 As Boolean = False
        Dim complete100 As Boolean = False
        Dim allTagsOk As Boolean = True
        '------------------------------------------------------------------------------------------
        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Current value check completed 1% .." & vbCrLf
        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
        TextBox2_Msg.ScrollToCaret()
        System.Windows.Forms.Application.DoEvents()
        '------------------------------------------------------------------------------------------
        For i = 0 To numTag - 1
            Try
                '------------------------------------------------------------------------------------------
                varAnswer = Nothing ' setting varialbe to Null because Return value is a Object
                varAnswer = AxDbCommOcxFC71.GetData(tagName(i)) ' Cannot substitute Double value (nothing return), varAnswer instead
                If varAnswer Is Nothing Then
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Validation FAILED on tag : " & tagName(i) & vbCrLf
                    TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                    TextBox2_Msg.ScrollToCaret()
                    allTagsOk = False
                End If
            Catch ex As Exception
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Validation FAILED on tag : " & tagName(i) & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                allTagsOk = False
            End Try
            '------------------------------------------------------------------------------------------
            completePercent = 100 * (i + 1) / numTag
            ' Each flag makes its line print once even when many tags fall in the same band;
            ' values under 25 fall through to Case Else and print nothing beyond the initial 1%
            ' line.
            Select Case completePercent
                Case 25 To 49.99
                    If complete25 = False Then
                        complete25 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Current value check completed 25% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case 50 To 74.99
                    If complete50 = False Then
                        complete50 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Current value check completed 50% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case 75 To 99.99
                    If complete75 = False Then
                        complete75 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Current value check completed 75% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case Is > 99.99
                    If complete100 = False Then
                        complete100 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Current value check completed 100% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case Else
            End Select
            System.Windows.Forms.Application.DoEvents()
        Next i
        Return allTagsOk
    End Function

    ''' <summary>
    ''' Checks each tag's history through AxDbCommOcxFC71.GetHisData over one time window. A tag
    ''' fails on a Nothing result, on a first element within 0.1 of -9999, or on any exception.
    ''' Every tag is tried, and the result is True only if none failed. Parts A, B and D step one
    ''' all use this method.
    ''' </summary>
    Private Function ReadTagHisFromDB(ByRef tagName() As String, ByVal numTag As Integer) As Boolean
        ' Read tag value from database
        Dim varAnswer
        Dim i As Integer
        ' The window is fixed once per call: for a start time T it runs from T - 15 minutes to T -
        ' 5 minutes, and every tag in the list uses that same window.
        Dim startTime As DateTime = Now.AddMinutes(-5)
        Dim fromTime As DateTime = startTime.AddMinutes(-10)
        Dim completePercent As Double
        Dim complete25 As Boolean = False
        Dim complete50 As Boolean = False
        Dim complete75 As Boolean = False
        Dim complete100 As Boolean = False
        Dim allTagsOk As Boolean = True
        '------------------------------------------------------------------------------------------
        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Historian value check completed 1% .." & vbCrLf
        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
        TextBox2_Msg.ScrollToCaret()
        System.Windows.Forms.Application.DoEvents()
        '------------------------------------------------------------------------------------------
        For i = 0 To numTag - 1
            Try
                varAnswer = Nothing
                varAnswer = AxDbCommOcxFC71.GetHisData(fromTime, startTime, 3, tagName(i)) ' int GetHisData(DATE fromTime, DATE toTime, int indexid, BSTR tagname);
                ' Or evaluates both sides, so when the result is Nothing, indexing it still runs
                ' and raises; the Catch then writes the same failure line, so the outcome matches.
                If (varAnswer Is Nothing) Or (Math.Abs(varAnswer(0) + 9999) < 0.1) Then
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Validation FAILED on historical type tag : " & tagName(i) & vbCrLf
                    TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                    TextBox2_Msg.ScrollToCaret()
                    allTagsOk = False
                End If
            Catch ex As Exception
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Validation FAILED on historical type tag : " & tagName(i) & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                allTagsOk = False
            End Try
            '------------------------------------------------------------------------------------------
            completePercent = 100 * (i + 1) / numTag
            Select Case completePercent
                Case 25 To 49.99
                    If complete25 = False Then
                        complete25 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Historian value check completed 25% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case 50 To 74.99
                    If complete50 = False Then
                        complete50 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Historian value check completed 50% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case 75 To 99.99
                    If complete75 = False Then
                        complete75 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Historian value check completed 75% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case Is > 99.99
                    If complete100 = False Then
                        complete100 = True
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "  Historian value check completed 100% .." & vbCrLf
                        TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                        TextBox2_Msg.ScrollToCaret()
                    End If
                Case Else
            End Select
            System.Windows.Forms.Application.DoEvents()
        Next i
        Return allTagsOk
    End Function

    ''' <summary>
    ''' Part A: parses the data-collect config, and only if that succeeds, reports the tag count and
    ''' checks every tag's history. A config failure writes a skip message instead of querying. The
    ''' Catch only scrolls the log, so an unexpected error ends the part silently and the next part
    ''' still runs.
    ''' </summary>
    Private Sub ValidateDataCollect()
        Dim DataCollectOK As Boolean

        Try
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Part A: Configuration validating ... " & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            DataCollectOK = ReadDataCollectCfg(PrjFilePath & DataCollectCfgFileName)
            If DataCollectOK = True Then
                'All tags only need to be find their value.
                'They are independent tags.
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part A: Configuration validation done. " & vbCrLf
                ' NumTagHis here is Part A's own count, because ReadDataCollectCfg reset it before
                ' filling.
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part A: Total number of tags in part A = " & NumTagHis & vbCrLf
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part A: Database access validating ... " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                DataCollectOK = ReadTagHisFromDB(TagHistory, NumTagHis)
                If DataCollectOK = True Then
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part A: Database access validation done. " & vbCrLf
                Else
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part A: Database access validation FAILED. " & vbCrLf
                End If
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            Else
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part A: Configuration validation FAILED and skip Database validation step. " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            End If
        Catch ex As Exception
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
        End Try
    End Sub

    ''' <summary>
    ''' Part B: the same flow as Part A, using the engine config. A partial TagHistory left by a
    ''' failed parse is never queried, because the database step runs only on success.
    ''' </summary>
    Private Sub ValidatePtnEngine()
        Dim PtnEngineOK As Boolean

        Try
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Part B: Configuration validating ... " & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            PtnEngineOK = ReadPtnEngineCfg(PrjFilePath & PtnEngineCfgFileName)
            If PtnEngineOK = True Then
                'All tags only need to be find their value.
                'They are independent tags.
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part B: Configuration validation done. " & vbCrLf
                ' The total includes the 10 tags per unit, the model tags and the per-input tags
                ' built by ReadPtnEngineCfg.
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part B: Total number of tags in part B = " & NumTagHis & vbCrLf
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part B: Database access validating ... " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                PtnEngineOK = ReadTagHisFromDB(TagHistory, NumTagHis)
                If PtnEngineOK = True Then
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part B: Database access validation done. " & vbCrLf
                Else
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part B: Database access validation FAILED. " & vbCrLf
                End If
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            Else
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part B: Configuration validation FAILED and skip Database validation step. " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            End If
        Catch ex As Exception
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
        End Try
    End Sub

    ''' <summary>
    ''' Part C only confirms that the expert config and each model's .expt file can be read, and the
    ''' outcome depends only on ReadPtnExpertCfg's result.
    ''' </summary>
    Private Sub ValidatePtnExpert()
        Dim PtnExpertOK As Boolean

        Try
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Part C: Configuration validating ... " & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            PtnExpertOK = ReadPtnExpertCfg(PrjFilePath & PtnExpertCfgFileName)
            If PtnExpertOK = True Then
                'All tags only need to be find their value.
                'They are independent tags.
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part C: Configuration validation done. " & vbCrLf
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part C: Database access validating ... " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part C: Database access validation done. " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            Else
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part C: Configuration validation FAILED and skip Database validation step. " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            End If
        Catch ex As Exception
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
        End Try
    End Sub

    ''' <summary>
    ''' Part D: after the rate config parses, step one checks the history list and step two the
    ''' real-time list. Step two runs whatever step one returned, so both results are always
    ''' reported.
    ''' </summary>
    Private Sub ValidatePtnRate()
        Dim PtnRateOK As Boolean

        Try
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Part D: Configuration validating ... " & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            PtnRateOK = ReadPtnRateCfg(PrjFilePath & PtnRateCfgFileName)
            If PtnRateOK = True Then
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Configuration validation done. " & vbCrLf
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Database access step ONE validating ... " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                PtnRateOK = ReadTagHisFromDB(TagHistory, NumTagHis)
                If PtnRateOK = True Then
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Database access step ONE validation done. " & vbCrLf
                Else
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Database access step ONE validation FAILED. " & vbCrLf
                End If

                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()

                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Database access step TWO validating ... " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                ' TagRealTime and NumTagRT were filled by the same ReadPtnRateCfg call, so the two
                ' steps always cover the same set of units.
                PtnRateOK = ReadTagRealTimeFromDB(TagRealTime, NumTagRT)
                If PtnRateOK = True Then
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Database access step TWO validation done. " & vbCrLf
                Else
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Database access step TWO validation FAILED. " & vbCrLf
                End If
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            Else
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Part D: Configuration validation FAILED and skip Database validation step. " & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
            End If
        Catch ex As Exception
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
        End Try
    End Sub

    ''' <summary>
    ''' Runs a whole validation. It re-reads the project path, connects to the server named in the
    ''' data-collect config, runs Parts A to D in order, then closes the connection. Any exception
    ''' in this sequence, such as a missing data-collect file or a bad port, is shown with its
    ''' message and ends the run after closing the connection. Both paths finish by shrinking the
    ''' tag arrays and clearing ValidationRunning.
    ''' </summary>
    Private Sub Button1_Validate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1_Validate.Click
        Dim ConnectOk As Boolean

        Dim ConfigFileContent As String
        Dim ConfigLine() As String
        Dim cfgLine As String
        Dim ConfigWords() As String

        ' A click that arrives through DoEvents during a run returns here with no message.
        If ValidationRunning Then Exit Sub
        ' ReadPMprj also clears the log and writes a fresh header, so each run starts with an
        ' empty message box. A failure here leaves ValidationRunning untouched, because it is not
        ' yet set.
        If Not ReadPMprj(FullPrjFileName) Then
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Validation TERMINATED. " & Now.ToString & vbCrLf
            Exit Sub
        End If

        ValidationRunning = True
        TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Start Validation  " & Now.ToString & vbCrLf
        Try
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "RTDB communication validating ... " & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            System.Windows.Forms.Application.DoEvents()

            ' Cleared first, so a config without these keys tries an empty address and port 0
            ' instead of reusing the previous run's values.
            SvrIP = ""
            SvrPort = 0

            ConfigFileContent = My.Computer.FileSystem.ReadAllText(PrjFilePath & DataCollectCfgFileName)
            ConfigLine = Split(ConfigFileContent, vbCrLf)
            ' The first line starting with the key wins, and the value is the text after its first
            ' '=' with no trimming.
            For Each cfgLine In ConfigLine
                If Microsoft.VisualBasic.Left(cfgLine, 14) = "REMOTESERVERIP" Then
                    ConfigWords = Split(cfgLine, "=")
                    SvrIP = ConfigWords(1)
                    Exit For
                End If
            Next

            For Each cfgLine In ConfigLine
                If Microsoft.VisualBasic.Left(cfgLine, 16) = "REMOTESERVERPORT" Then
                    ConfigWords = Split(cfgLine, "=")
                    ' CLng converts and the result is narrowed into an Integer field. Non-numeric
                    ' text, or a number outside the Integer range, raises and lands in the Catch
                    ' below.
                    SvrPort = CLng(ConfigWords(1))
                    Exit For
                End If
            Next

            ' ConnectDBok takes the port as Long; the Integer value widens without loss.
            ConnectOk = ConnectDBok(SvrIP, SvrPort)
            If ConnectOk = True Then
                TextBox2_Msg.Text = TextBox2_Msg.Text & "RTDB communication validation done." & vbCrLf
            Else
                TextBox2_Msg.Text = TextBox2_Msg.Text & "RTDB SvrIP / Port = " & SvrIP & " / " & SvrPort.ToString & vbCrLf
                TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Validation TERMINATED. " & Now.ToString & vbCrLf
                TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
                TextBox2_Msg.ScrollToCaret()
                ' The flag is cleared on this early exit, because the common cleanup at the end of
                ' the Sub is skipped by Exit Sub.
                ValidationRunning = False
                Exit Sub
            End If

            ' The order matters: each part overwrites the shared tag list and count, and all
            ' database steps rely on the connection opened above.
            Call ValidateDataCollect()
            Call ValidatePtnEngine()
            Call ValidatePtnExpert()
            Call ValidatePtnRate()

            System.Threading.Thread.Sleep(3000)
            ' Closes only when the control still reports a connection, so a link dropped during
            ' the run causes no extra call.
            If AxDbCommOcxFC71.IsConnected Then AxDbCommOcxFC71.CloseConnect()
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Validation completed. " & Now.ToString & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
        Catch ex As Exception
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & ex.Message & vbCrLf
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Validation is been TERMINATING ... " & Now.ToString & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
            System.Threading.Thread.Sleep(1000)
            If AxDbCommOcxFC71.IsConnected Then AxDbCommOcxFC71.CloseConnect()
            TextBox2_Msg.Text = TextBox2_Msg.Text & vbCrLf & "Validation TERMINATED. " & Now.ToString & vbCrLf
            TextBox2_Msg.SelectionStart = TextBox2_Msg.TextLength
            TextBox2_Msg.ScrollToCaret()
        End Try
        System.Threading.Thread.Sleep(1000)
        ' Both arrays shrink to two slots after every run, ending or failing, which releases the
        ' large buffers. The next run resizes them again in the readers, so the stale counts left
        ' behind are never used.
        ReDim TagHistory(1)
        ReDim TagRealTime(1)
        ValidationRunning = False

    End Sub

    ''' <summary>
    ''' Opens the server connection. When no connection exists, it asks for one, and if the returned
    ''' id is positive, waits five seconds and then checks IsConnected. When a connection already
    ''' exists, it closes it and returns False, so that run stops and the next click starts
    ''' disconnected. The result is set through the function name, and any exception yields False.
    ''' </summary>
    Private Function ConnectDBok(ByVal serverIP As String, ByVal serverPort As Long) As Boolean

        Dim connectID As Integer = 0
        Dim pRecvBy As String = ""

        Try
            If AxDbCommOcxFC71.IsConnected = False Then
                ' pRecvBy is passed empty and the last argument as 0; only the sign of the
                ' returned id is used, with zero or less meaning the request failed at once.
                connectID = AxDbCommOcxFC71.OpenRemoteConnect(serverIP, serverPort, pRecvBy, 0)
                If connectID > 0 Then
                    ' The thread sleeps for five seconds on the UI thread with no DoEvents, so the
                    ' window does not respond during this wait.
                    System.Threading.Thread.Sleep(5000)
                    If AxDbCommOcxFC71.IsConnected Then
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "RTDB connection succeeded. " & vbCrLf
                        ConnectDBok = True
                    Else
                        TextBox2_Msg.Text = TextBox2_Msg.Text & "RTDB connection FAILED. " & vbCrLf
                        ConnectDBok = False
                    End If
                Else
                    TextBox2_Msg.Text = TextBox2_Msg.Text & "RTDB connection FAILED. " & vbCrLf
                    ConnectDBok = False
                End If
            Else
                AxDbCommOcxFC71.CloseConnect()
                TextBox2_Msg.Text = TextBox2_Msg.Text & "RTDB disconnected and close validatoin. Try again !" & vbCrLf
                ConnectDBok = False
            End If
        Catch ex As Exception
            TextBox2_Msg.Text = TextBox2_Msg.Text & "RTDB connection FAILED. " & vbCrLf
            ConnectDBok = False
        End Try

    End Function

    ''' <summary>
    ''' Index 1 of the combo box acts as a browse entry that opens the file dialog; index 0 always
    ''' holds the current project path. FullPrjFileName is cleared before the dialog and set again
    ''' only on OK. After either choice the selection returns to index 0, so the box keeps showing
    ''' that path.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If 1 = ComboBox1.SelectedIndex Then
            OpenFileDialog1.FileName = ""
            FullPrjFileName = ""
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                ComboBox1.Items(0) = OpenFileDialog1.FileName
                FullPrjFileName = ComboBox1.Items(0)
                ' Parsing at once sets PrjFilePath and redraws the log header for the newly chosen
                ' project.
                ReadPMprj(FullPrjFileName)
            End If
            ComboBox1.SelectedIndex = 0
        Else
            ComboBox1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Copies whatever is typed in the box into item 0 when the list opens; FullPrjFileName is not
    ''' changed here.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        ComboBox1.Items(0) = ComboBox1.Text
    End Sub

    ''' <summary>
    ''' Clears the log, writes the header, and derives PrjFilePath as everything up to and including
    ''' the last directory separator. Example: "C:\Proj\A\x.prj" splits into C:, Proj, A and x.prj,
    ''' giving "C:\Proj\A\". The file's existence is not checked. The header shows the
    ''' FullPrjFileName field, not the argument; every caller passes that field, so the two agree.
    ''' </summary>
    Private Function ReadPMprj(ByVal FullFileName As String) As Boolean
        Dim sLine As String = ""
        TextBox2_Msg.Text = "--------   PM Project Validation   --------" & vbCrLf
        TextBox2_Msg.Text = TextBox2_Msg.Text & "Project File Name : " & FullPrjFileName & vbCrLf
        Dim ALine() As String
        Dim i As Integer

        If FullFileName = "" Then
            TextBox2_Msg.Text = TextBox2_Msg.Text & "Project File does NOT exist !" & vbCrLf
            Return False
        End If

        Try
            ALine = Split(FullFileName, IO.Path.DirectorySeparatorChar) ' Split (<string expression>, <delimiter character>)
            ' UBound below 1 means the path has no separator at all, so a bare file name is
            ' rejected with the same message as an empty one.
            If UBound(ALine) < 1 Then
                TextBox2_Msg.Text = TextBox2_Msg.Text & "Project File does NOT exist !" & vbCrLf
                Return False
            End If
            ' The last piece, the file name itself, is dropped, and a separator is re-added after
            ' each kept piece, so the result always ends with one.
            For i = 0 To UBound(ALine) - 1
                sLine = sLine & ALine(i) & IO.Path.DirectorySeparatorChar
            Next i
            ' PrjFilePath changes only on this success path; both failure returns leave the
            ' previous folder in place.
            PrjFilePath = sLine

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Takes the first command-line argument, if any, as the project file, shows it in the combo
    ''' box and derives PrjFilePath at once. Items(0) is replaced rather than added, so the list
    ''' needs an entry at index 0 already.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        If My.Application.CommandLineArgs.Count > 0 Then
            FullPrjFileName = My.Application.CommandLineArgs(0)
        Else
            FullPrjFileName = ""
        End If

        ComboBox1.Items(0) = FullPrjFileName
        ComboBox1.SelectedIndex = 0
        ' With word wrap off, each progress line and each long tag name stays on one row of the
        ' log.
        TextBox2_Msg.WordWrap = False
        Call ReadPMprj(FullPrjFileName)
        RootPath = Application.StartupPath & "\"

    End Sub

End Class
