' Holds the shared state and routines of a pattern-monitoring service that turns per-model
' coordinates into health indexes, alarm states and per-unit counts. ReadCfg parses the main
' configuration and, through ReadMdlCfg, each model's settings file into the Units and Mdls
' arrays; ReadBufferFileFromEngine then loads each model's running status and three coordinates
' from an exchange file. Alert_Index, SS_Index, OPT_Index and Pred_Time turn those coordinates
' into index values, and SetMdlSts, global_statistic and SetSysSts reduce the results to model
' status, risk level and unit totals. CreateWritebufferFile writes tag lists and values to
' exchange files, and most routines report by appending to msgStr instead of raising. Mdls keeps
' models unit by unit in configuration order, which SetSysSts relies on, and PtnInit must run
' after ReadCfg because the arrays it fills are allocated there.
Imports System.IO
Imports System.Math
Imports PMLib32

Module PMPtnExpertFuncs
    ''' <summary>
    ''' Set by ReadCfg from the optional debug line of the configuration, and forced to "N" when
    ''' that line is blank (older layout).
    ''' </summary>
    Public debugShowMsg As String

    'Application level variables
    Public CustomerInfo As New AppmCustomerInfo.Records
    Public EncryptLic As New EncryptTopClass.Simple3Des

    ''' <summary>
    ''' Only WriteMsgFile is used here, by FindLatestDataFile and CheckEFC21Connect, which log
    ''' straight to MsgFileName instead of through msgStr.
    ''' </summary>
    Public PMDll As New PMLib32.PMLib
    ''' <summary>
    ''' Used in this module only by CheckEFC21Connect to test, drop and reopen the connection to
    ''' RemoteSvrIP.
    ''' </summary>
    Public EFC21Dll As New PMEFC.PMEFC_Funcs
    Public DbCom As New DBCOMMOCXLibFC7.DbCommOcxFC7

    'Application level Const
    Public Const TimerInterval As Integer = 1000           'Timer Interval
    Public Const MaxInputPerMdl As Integer = 300           ' Maximum input tag number
    Public Const MaxTimerCount As Long = 99999999
    Public Const MaxConnectTry As Integer = 5000           ' Maximum DB server connect number

    ''' <summary>
    ''' Passed to EFC21_Connect together with FirstRun; nothing in this module changes either value.
    ''' </summary>
    Public TimerCounter As Long = 0                         ' Timer counter
    Public FirstRun As Boolean = True
    ''' <summary>
    ''' Sets the second dimension of every model's LastPMCoord (ReDim to NumInterval4SS + 1 in
    ''' ReadMdlCfg) and the column range PtnInit clears; changing it after models are loaded leaves
    ''' the existing arrays at their old size.
    ''' </summary>
    Public NumInterval4SS As Integer = 5
    Public MsgFileName As String = "PMPtnExpert.dbg"
    Public EnableDebug As Boolean = True
    ''' <summary>
    ''' Prefix for the three exchange files (the contribution file read each cycle and the two
    ''' write-buffer files); it is concatenated directly with the file names, so it needs a trailing
    ''' path separator.
    ''' </summary>
    Public ParentPath As String
    ''' <summary>
    ''' ReadMdlCfg builds every model's folders as RootPath &amp; "APP\&lt;name&gt;\...", so this
    ''' also needs a trailing separator.
    ''' </summary>
    Public RootPath As String

    'Start Regarding CFG file data structures and relative external variables
    Public readBufferFileName As String

    Public CfgFileName As String = "PMPtnExpert.cfg"
    ''' <summary>
    ''' Last write time of the configuration that ReadCfg accepted; it is stored only after the
    ''' license checks pass, so a rejected file is parsed again on every call.
    ''' </summary>
    Public CfgFileDate As Date

    ''' <summary>
    ''' Entries 0 to NumApp - 1 are valid, stored unit after unit in configuration order; ReadCfg
    ''' sizes the array from CustomerInfo.MaxMdlNum, not from the model count.
    ''' </summary>
    Public Mdls() As MDL_Struct
    'added in 5.6
    Public NumApp As Integer

    Public RemoteSvrIP As String
    Public LocalIP As String
    Public RemoteSvrPort As Long
    Public LocalPort As Long

#Region "Internal Error Date table and function"
    ''' <summary>
    ''' Counts consecutive failed checks in CheckEFC21Connect and drops back to 0 as soon as a check
    ''' finds the connection up.
    ''' </summary>
    Public EFC21ConnectCount As Integer = 0
#End Region

#Region "Unit Statistic"
    ''' <summary>
    ''' Valid entries are 0 to NumUnits - 1; each unit's NumMdls says how many consecutive Mdls
    ''' entries belong to it.
    ''' </summary>
    Public Units() As Unit_Struct
    Public NumUnits As Integer
#End Region

    Public Const WidethofCtb = 4       'Define the control block clear string
    Public Const WidethofTag = 10       'Define the control block clear string
    Public Const WidethofPV = 5       'Define the control block clear string
    Public Const WidethofDesc = 24      'Define the tag desription clear string
    Public Const WidethofDirect = 4    'Define the tag EU clear string
    Public Const WidethofGuide = 20    'Define the control block clear string


#Region "Parameters for Write-Buffer File"
    ''' <summary>
    ''' Shared log text: routines append lines ending in vbCrLf, and no routine here clears it, so
    ''' it only grows until something outside resets it.
    ''' </summary>
    Public msgStr As String
    'Write-Buffer File tag list
    Public tagList4WriteBufferOnce(1) As String
    ''' <summary>
    ''' Element 0 of each list holds comma-separated tag names whose order matches the value line
    ''' CreateWritebufferFile writes; element 1 of both is only cleared and logged here.
    ''' </summary>
    Public tagList4WriteBufferEachcycle(1) As String

    ''' <summary>
    ''' ReadCfg sets this after loading a new configuration; while it is True, CreateWritebufferFile
    ''' writes the limit and axis file instead of the cycle values, then clears it.
    ''' </summary>
    Public firstCreateWritebufferFileFlag As Boolean

#End Region


#Region "Structure Definitions"

    ''' <summary>
    ''' Per-unit totals: ReadCfg builds the four tag names from UnitName, and SetSysSts fills the
    ''' four counts each cycle.
    ''' </summary>
    Structure Unit_Struct
        Dim UnitName As String
        Dim NumMdls As Integer

        'tag name
        Dim tagOfflineNum As String
        Dim tagPreAlmNum As String
        Dim tagAlmNum As String
        Dim tagNormalNum As String

        'runtime data
        Dim offlineNum As Integer
        Dim preAlmNum As Integer
        Dim almNum As Integer
        Dim normalNum As Integer
    End Structure

    ''' <summary>
    ''' One monitored model: settings from its .expt file, tag names derived from its name, the
    ''' latest index values, and the state carried from one cycle to the next.
    ''' </summary>
    Structure MDL_Struct
        Dim NameMdl As String
        Dim PathDataSrc As String
        Dim PathMdl As String
        Dim PathOutput As String
        Dim CfgDate As Date

        Dim DataFileDate As Date
        Dim DataFileName As String

        Dim PredMaxTime As Double       'Estimated the max time  it need to deteriorate to imaginative MAX (SS, Alert, OPT indexes)
        Dim PredFilter As Double          'Filter Constants for the Predication - the filter constants for predition WILL stay the same
        Dim PredDB As Double             'Dead band for the Predication Index - this SHOULD be very small since it is a rate
        Dim AlertZero As Double          'Dead band for the Predication Index - this SHOULD be very small since it is a rate
        Dim AlertFilter As Double        'Filter Constants for the PV Index
        Dim AlertComp As Double          'Comprssion Constants for the PV Index - this SHOULD be spread below and above disired setpoint
        Dim SSFilter As Double        'Filter Constants for the SS Index
        Dim SSComp As Double          'Comprssion Constants for the SS Index - this SHOULD be spread below and above disired setpoint
        Dim SSDb As Double            'Dead band for the Predication Index - this SHOULD be very small since it is a rate


        'Direction tag - units are inches
        Dim X_Length As Double
        Dim Y_Length As Double
        Dim Z_Length As Double

        'OPT Tag Setting
        Dim OPTFilter As Double          'Filter Constants for the SS Index
        Dim OPTComp As Double
        Dim OPTDb As Double            'Dead band for the OPT Index - this SHOULD be vary
        Dim OPT_X As Double
        Dim OPT_Y As Double
        Dim OPT_Z As Double

        'five star tag
        Dim TagPC() As String 'Pattern Contributions
        ''' <summary>
        ''' Current point, filled from fields 2 to 4 of the model's line in the contribution file;
        ''' ReadMdlCfg allocates it as 0 To 3, and only 0 to 2 are used.
        ''' </summary>
        Dim PMCoordinate() As Double
        'Coordinate Transformation
        Dim TagAngleOfView As String
        ''' <summary>
        ''' Selects a coordinate plane: 0 is X/Y, 1 is X/Z, 2 is Y/Z, as read by
        ''' SetLocationFiveStar; PtnInit resets it to 0.
        ''' </summary>
        Dim AngleOfView As Integer
        ' Alert tag 
        Dim TagSS As String
        Dim SsIndex As Double
        ' Alert tag
        Dim TagAlert As String
        Dim AlertPV As Double
        ' Predication time tag
        Dim TagPredT As String
        Dim PredTime As Double
        'Predict tag
        Dim TagOPT As String
        Dim OptIndex As Double
        ' 
        Dim TagPtnIndex As String
        Dim PtnIndex As Double
        'riskAssessment
        Dim TagRiskLevel As String
        Dim TagRiskPerct As String
        ''' <summary>
        ''' global_statistic sets RiskLevel from 0 (not running) to 4 (both indexes above their
        ''' pre-alarm limits) and RiskPerct alongside it.
        ''' </summary>
        Dim RiskLevel As Integer
        Dim RiskPerct As Double

        'running parameters
        'Runing parameters
        Dim LastUnchangedAlert As Double    'last unchanged Alert value. 
        Dim LastSS As Double
        Dim LastAlert As Double
        Dim LastPredTime As Double           'Parameter tags in latest cycle
        Dim LastOpt As Double
        ''' <summary>
        ''' History indexed by (coordinate, interval); PtnInit zeros rows 0 to 2 and columns 0 to
        ''' NumInterval4SS.
        ''' </summary>
        Dim LastPMCoord(,) As Double
        Dim LastUnchangedTime As Date       'the time value of lastUnchangedAlert


        'alarm tag
        Dim PredTAlmSts As Integer
        Dim AlertAlmSts As Integer
        Dim SSAlmSts As Integer

        Dim TagPredTAlmSts As String
        Dim TagAlertAlmSts As String
        Dim TagSSAlmSts As String

        Dim PredTAlmLmt As Double
        Dim TagPredTAlmLmt As String
        Dim PredTPreAlmLmt As Double
        Dim TagPredTPreAlmLmt As String

        Dim AlertAlmLmt As Double
        Dim TagAlertAlmLmt As String
        Dim AlertPreAlmLmt As Double
        Dim TagAlertPreAlmLmt As String

        Dim SSAlmLmt As Double
        Dim TagSSAlmLmt As String
        Dim SSPreAlmLmt As Double
        Dim TagSSPreAlmLmt As String

        Dim TagMdlSts As String
        ''' <summary>
        ''' Set by SetMdlSts: 0 normal, 1 pre-alarm, 2 alarm, 3 not running; SetSysSts and
        ''' global_statistic read these codes.
        ''' </summary>
        Dim MdlSts As Integer

        Dim TagLocationFiveStar As String
        ''' <summary>
        ''' 0 unless the alert alarm state is 2; otherwise 1 to 12 from SetLocationFiveStar.
        ''' </summary>
        Dim LocationFiveStar As Integer

        'v5.7
        Dim runningSts As Integer
        ''' <summary>
        ''' In the write-once file the Direct1 tags receive +X_Length, +Y_Length and +Z_Length, and
        ''' the Direct2 tags receive the negated lengths.
        ''' </summary>
        Dim TagAxisXDirect1 As String
        Dim TagAxisXDirect2 As String
        Dim TagAxisYDirect1 As String
        Dim TagAxisYDirect2 As String
        Dim TagAxisZDirect1 As String
        Dim TagAxisZDirect2 As String

        'added in 5.6
        Dim UnitNo As Integer
        Dim TagInitElapesdTime As String
        ''' <summary>
        ''' Field 5 of the model's line in the contribution file, converted from text by
        ''' ReadBufferFileFromEngine.
        ''' </summary>
        Dim InitElapesdTime As Double


        'added 5.7.1
        Dim standardFactor As Double
        ''' <summary>
        ''' Derived in ReadMdlCfg as 100 / PredMaxTime, in index points per hour; with PredMaxTime =
        ''' 500 it is 0.2, and Pred_Time divides the current index by it or by a rate blended with
        ''' standardFactor.
        ''' </summary>
        Dim standardSpd As Double

    End Structure
#End Region

    ''' <summary>
    ''' Walks Units in order, taking each unit's NumMdls consecutive Mdls entries from a running
    ''' start index, and counts the models that are not running, in pre-alarm and in alarm; normal
    ''' is whatever remains. Example: a unit of 5 models with 2 not running, 1 in pre-alarm and 1 in
    ''' alarm gets a normal count of 1.
    ''' </summary>
    Public Function SetSysSts() As Boolean

        Dim i As Integer

        SetSysSts = False
        Dim unitOfflineNum, unitAlmNum, unitPreAlmNum As Integer
        Dim errutName As String = ""
        Dim Num1, NumStartpoint As Integer

        Try

            NumStartpoint = 0
            ' NumStartpoint is where the current unit's models begin in Mdls; it only works
            ' because ReadCfg stores models consecutively per unit.
            For i = 0 To NumUnits - 1

                errutName = Units(i).UnitName
                unitOfflineNum = 0
                unitPreAlmNum = 0
                unitAlmNum = 0

                'statistic unit status
                For Num1 = (0 + NumStartpoint) To (Units(i).NumMdls - 1 + NumStartpoint)
                    'Count OffLine number
                    If Mdls(Num1).runningSts <> 2 Then
                        unitOfflineNum = unitOfflineNum + 1
                    End If
                    'count pre_alert num
                    If Mdls(Num1).MdlSts = 1 Then
                        unitPreAlmNum = unitPreAlmNum + 1
                    End If
                    ' count the number of alert points
                    If Mdls(Num1).MdlSts = 2 Then
                        unitAlmNum = unitAlmNum + 1
                    End If

                Next
                Units(i).offlineNum = unitOfflineNum
                Units(i).preAlmNum = unitPreAlmNum
                Units(i).almNum = unitAlmNum
                ' After SetMdlSts a model that is not running has MdlSts 3, so it is counted only
                ' as offline; the clamp on the next line still keeps the count from going negative
                ' if the counts overlap.
                Units(i).normalNum = Units(i).NumMdls - Units(i).offlineNum - Units(i).preAlmNum - Units(i).almNum
                Units(i).normalNum = IIf(Units(i).normalNum < 0, 0, Units(i).normalNum)

                NumStartpoint = NumStartpoint + Units(i).NumMdls
            Next

            SetSysSts = True

        Catch ex As Exception
            ' i is the zero-based loop index, reported one-based; the message names the unit that
            ' was being processed when the exception happened.
            msgStr = msgStr & "Error: SetSysSts function failed: unit No." & (i + 1) & " Name=" & errutName & vbCrLf
        End Try

    End Function

    ''' <summary>
    ''' Combines the three alarm states of model Num: if any is 2 the status is 2, else if any is 1
    ''' it is 1, else 0; a model whose runningSts is not 2 gets 3 whatever its alarms. The 3 is
    ''' preset before Try, so an exception leaves the model marked as not running.
    ''' </summary>
    Public Function SetMdlSts(Num As Integer) As Boolean
        Dim bAlarm As Boolean = False
        Dim bPreAlarm As Boolean = False

        SetMdlSts = False
        bAlarm = False
        bPreAlarm = False

        Mdls(Num).MdlSts = 3

        Try

            'Alert status
            bAlarm = IIf(Mdls(Num).AlertAlmSts = 2 Or _
                             Mdls(Num).SSAlmSts = 2 Or _
                             Mdls(Num).PredTAlmSts = 2, True, False)
            'Pre-Alert status
            bPreAlarm = IIf(Mdls(Num).AlertAlmSts = 1 Or _
                            Mdls(Num).SSAlmSts = 1 Or _
                            Mdls(Num).PredTAlmSts = 1, True, False)

            ' Only a running model (runningSts 2) keeps its alarm-derived status; alarm wins over
            ' pre-alarm in the nested IIf.
            Select Case Mdls(Num).runningSts

                Case 2
                    Mdls(Num).MdlSts = IIf(bAlarm, 2, IIf(bPreAlarm, 1, 0))

                Case Else
                    Mdls(Num).MdlSts = 3
            End Select

           
            SetMdlSts = True
        Catch ex As Exception
            msgStr = msgStr & "Error: SetMdlSts function failed: No." & (Num + 1) & " Name=" & Mdls(Num).NameMdl & vbCrLf
        End Try
    End Function

    ''' <summary>
    ''' Builds the two tag-name lists that CreateWritebufferFile pairs with values: four unit tags
    ''' per unit, then thirteen tags per model for the each-cycle list, and six limit tags plus six
    ''' axis tags per model for the write-once list. The order here must stay in step with the value
    ''' order in CreateWritebufferFile, or values land on the wrong tags.
    ''' </summary>
    Public Function CreateTagList4WriteBufferFile() As Boolean

        CreateTagList4WriteBufferFile = False

        Try

            Dim k As Integer

            '初始化两个字符串
            For k = 0 To 1
                ' Both elements are reset, so calling this again after a configuration reload does
                ' not append to the old lists.
                tagList4WriteBufferEachcycle(k) = ""
                tagList4WriteBufferOnce(k) = ""
            Next

            Dim w As Integer
            'add unit status
            For w = 0 To NumUnits - 1

                ' Unit tag order is offline, alarm, pre-alarm, normal, matching the value order in
                ' CreateWritebufferFile.
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(w).tagOfflineNum
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(w).tagAlmNum
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(w).tagPreAlmNum
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Units(w).tagNormalNum
            Next
            Dim i As Integer

            For i = 0 To NumApp - 1
                '写的数值tag
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagSS
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagAlert
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagPredT
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagOPT
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagAngleOfView
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagAlertAlmSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagSSAlmSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagPredTAlmSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagLocationFiveStar
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagPtnIndex
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagRiskLevel
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagRiskPerct
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(i).TagMdlSts

            Next

            ' Each name is added with a leading comma, and this Replace with a count of 1 removes
            ' only the first one; with no units or models the list stays an empty string.
            tagList4WriteBufferEachcycle(0) = Replace(tagList4WriteBufferEachcycle(0), ",", "", 1, 1)

            For i = 0 To NumApp - 1

                ' Six limit tags per model, followed by the three Direct1 and three Direct2 axis
                ' tags.
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagPredTAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagPredTPreAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAlertAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAlertPreAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagSSAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagSSPreAlmLmt

                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAxisXDirect1
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAxisYDirect1
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAxisZDirect1
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAxisXDirect2
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAxisYDirect2
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(i).TagAxisZDirect2

            Next
            tagList4WriteBufferOnce(0) = Replace(tagList4WriteBufferOnce(0), ",", "", 1, 1)

            CreateTagList4WriteBufferFile = True
        Catch ex As Exception

            msgStr = msgStr & "Error: CreateTagList4WriteBufferFile function exception error. " & vbCrLf

        End Try

    End Function

    ''' <summary>
    ''' Writes one of two exchange files: after a configuration reload
    ''' (firstCreateWritebufferFileFlag True) it writes the write-once file with limits and axis
    ''' lengths, and on later calls it writes the each-cycle file with unit counts and model
    ''' indexes. Each file holds the tag-name line, the matching value line, "NONE" and an empty
    ''' line.
    ''' </summary>
    Public Function CreateWritebufferFile() As Boolean
        CreateWritebufferFile = False
        Dim numLoop As Integer
        Dim DimStr, Me_Data As String
        Dim WriteFileName As String = ParentPath & "Write_BufferDataFileOfExpert.tmp"
        Dim writeOnceFileName As String = ParentPath & "WriteOnce_DataOfExpert.tmp"
        Dim WriteStr As String = ""
        Try

            ' An unread each-cycle file is only reported and then replaced by the new values.
            If My.Computer.FileSystem.FileExists(WriteFileName) Then
                msgStr = msgStr & "The receriver service has NOT used write-buffer data file : " & WriteFileName & ". It'll be overwritten." & vbCrLf
            End If
            ' An unread write-once file stops the whole call, including the each-cycle write, and
            ' returns False; the flag stays True, so the limits are written again on a later call.
            If My.Computer.FileSystem.FileExists(writeOnceFileName) Then
                msgStr = msgStr & "The receriver service has NOT used and deleted writeOnce-buffer data file : " & writeOnceFileName & vbCrLf
                GoTo endCreateWritebufferFile
            End If


            If Not firstCreateWritebufferFileFlag Then

                DimStr = tagList4WriteBufferEachcycle(0)
                Me_Data = ""

                ' Values follow exactly the tag order built in CreateTagList4WriteBufferFile, unit
                ' counts first, then thirteen values per model.
                For numLoop = 0 To NumUnits - 1
                    'status
                    Me_Data = Me_Data & "," & Units(numLoop).offlineNum.ToString
                    Me_Data = Me_Data & "," & Units(numLoop).almNum.ToString
                    Me_Data = Me_Data & "," & Units(numLoop).preAlmNum.ToString
                    Me_Data = Me_Data & "," & Units(numLoop).normalNum.ToString
                Next

                For numLoop = 0 To NumApp - 1
                    '写的数值tag
                    Me_Data = Me_Data & "," & Mdls(numLoop).SsIndex.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).AlertPV.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).PredTime.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).OptIndex.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).AngleOfView.ToString
                    Me_Data = Me_Data & "," & Mdls(numLoop).AlertAlmSts.ToString
                    Me_Data = Me_Data & "," & Mdls(numLoop).SSAlmSts.ToString
                    Me_Data = Me_Data & "," & Mdls(numLoop).PredTAlmSts.ToString
                    Me_Data = Me_Data & "," & Mdls(numLoop).LocationFiveStar.ToString
                    Me_Data = Me_Data & "," & Mdls(numLoop).PtnIndex.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).RiskLevel.ToString
                    Me_Data = Me_Data & "," & Mdls(numLoop).RiskPerct.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).MdlSts.ToString

                Next

                ' The leading comma is removed the same way as in the tag list, so the tag and
                ' value lines have the same field count.
                WriteStr = DimStr & vbCrLf & Replace(Me_Data, ",", "", 1, 1) & vbCrLf & "NONE" & vbCrLf & vbCrLf
                My.Computer.FileSystem.WriteAllText(WriteFileName, WriteStr, False, System.Text.Encoding.UTF8)

            Else

                DimStr = tagList4WriteBufferOnce(0)
                Me_Data = ""

                For numLoop = 0 To NumApp - 1

                    Me_Data = Me_Data & "," & Mdls(numLoop).PredTAlmLmt.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).PredTPreAlmLmt.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).AlertAlmLmt.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).AlertPreAlmLmt.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).SSAlmLmt.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).SSPreAlmLmt.ToString("f5")

                    Me_Data = Me_Data & "," & Mdls(numLoop).X_Length.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).Y_Length.ToString("f5")
                    Me_Data = Me_Data & "," & Mdls(numLoop).Z_Length.ToString("f5")
                    ' The Direct2 tags get the negated lengths; for X_Length = 12.5 the values
                    ' written are 12.50000 and -12.50000.
                    Me_Data = Me_Data & "," & (-Mdls(numLoop).X_Length).ToString("f5")
                    Me_Data = Me_Data & "," & (-Mdls(numLoop).Y_Length).ToString("f5")
                    Me_Data = Me_Data & "," & (-Mdls(numLoop).Z_Length).ToString("f5")

                Next


                WriteStr = DimStr & vbCrLf & Replace(Me_Data, ",", "", 1, 1) & vbCrLf & "NONE" & vbCrLf & vbCrLf
                My.Computer.FileSystem.WriteAllText(writeOnceFileName, WriteStr, False, System.Text.Encoding.UTF8)

            End If

            ' Cleared only after a write-once file has actually been written, so the limits go out
            ' once per configuration load.
            If firstCreateWritebufferFileFlag Then
                msgStr = msgStr & "Info: Refresh value for Expert service in DB due to CFG file renew. Write these new values only ONCE." & vbCrLf
                firstCreateWritebufferFileFlag = False
            End If

            CreateWritebufferFile = True
        Catch ex As Exception
            msgStr = msgStr & "Error: CreateWritebufferFile function exception error. " & vbCrLf
        End Try
endCreateWritebufferFile:

    End Function
    ''' <summary>
    ''' Reads the contribution file named in ReadCfg and copies each model's running status, three
    ''' coordinates and elapsed time into Mdls. A missing file returns False with a note and leaves
    ''' all models unchanged.
    ''' </summary>
    Public Function ReadBufferFileFromEngine() As Boolean
        ReadBufferFileFromEngine = False
        Dim i As Integer
        Try

            If Not My.Computer.FileSystem.FileExists(readBufferFileName) Then
                msgStr = msgStr & "Data is NOT ready. Check Engine service." & vbCrLf
                GoTo endReadBufferFileFromEngine_1
            End If

            Dim ContentStr(), runningStr() As String
            ContentStr = Split(My.Computer.FileSystem.ReadAllText(readBufferFileName, System.Text.Encoding.UTF8), vbCrLf)
            'needs two lines to describe one Mdl's status
            For i = 0 To NumApp - 1

                runningStr = Split(ContentStr(0 + i * 2), ",")
                ' Text fields are converted implicitly; a non-numeric or missing field raises, and
                ' the handler reports the index of the model reached, leaving earlier models
                ' updated.
                Mdls(i).runningSts = runningStr(1)
                Mdls(i).PMCoordinate(0) = runningStr(2)
                Mdls(i).PMCoordinate(1) = runningStr(3)
                Mdls(i).PMCoordinate(2) = runningStr(4)
                Mdls(i).InitElapesdTime = runningStr(5)

            Next

            msgStr = msgStr & "Data acquisition process compeletd. " & _
                Now & vbCrLf

            ReadBufferFileFromEngine = True

        Catch ex As Exception

            msgStr = msgStr & "Error: ReadBufferFileFromEngine function exception error. " & _
            "Mdl No. = " & i & vbCrLf
        End Try
endReadBufferFileFromEngine_1:
    End Function

    ''' <summary>
    ''' Sets RiskLevel and RiskPerct for every model from where AlertPV and SsIndex sit against
    ''' their pre-alarm and alarm limits, treating 100 as the best value and 0 as the worst. Four
    ''' checks run in sequence and later ones overwrite earlier ones, so the worse case wins; a
    ''' model that is not running ends at level 0. A limit pair that would divide by zero logs an
    ''' error and exits with False, leaving the remaining models as they were.
    ''' </summary>
    Public Function global_statistic() As Boolean
        Dim CurntIndx As Double
        Dim Num As Integer
        Dim tmpIndx As Double
        Dim tmpE As Double
        Dim tmpS As Double
        Dim preAlmPer As Double
        Dim SSPreAlmPer As Double

        global_statistic = False
        Try
            'first, statistic each Mdl risk
            For Num = 0 To NumApp - 1

                ' Level 4: both indexes above their pre-alarm limits.
                If (Mdls(Num).AlertPV > Mdls(Num).AlertPreAlmLmt) And _
                    (Mdls(Num).SsIndex > Mdls(Num).SSPreAlmLmt) Then
                    '获取风险等级
                    Mdls(Num).RiskLevel = 4
                    CurntIndx = Mdls(Num).AlertPV
                    tmpIndx = Mdls(Num).AlertPreAlmLmt
                    tmpE = 100

                    ' A pre-alarm limit of exactly 100 would make the denominator below zero, so
                    ' the routine stops instead.
                    If tmpIndx = tmpE Then
                        msgStr = msgStr & "ERROR: reset pre alert limit of pattern of application " & _
                                Mdls(Num).NameMdl & ". It must be <100. current value is " & tmpIndx _
                                & vbCrLf
                        Exit Function
                    End If

                    ' Percent of the way from 100 down to the pre-alarm limit: AlertPV = 95 with a
                    ' limit of 80 gives 100 * (95 - 100) / (80 - 100) = 25.
                    preAlmPer = 100 * (CurntIndx - tmpE) / (tmpIndx - tmpE)

                    CurntIndx = Mdls(Num).SsIndex
                    tmpIndx = Mdls(Num).SSPreAlmLmt
                    tmpE = 100

                    If tmpIndx = tmpE Then
                        msgStr = msgStr & "ERROR: reset pre alert limit of SS of application " & _
                                Mdls(Num).NameMdl & ". It must be less than 100. current value is " & tmpIndx _
                                & vbCrLf
                        Exit Function
                    End If

                    SSPreAlmPer = 100 * (CurntIndx - tmpE) / (tmpIndx - tmpE)

                    ' The larger of the two percentages is kept, so the index nearer its limit
                    ' decides.
                    Mdls(Num).RiskPerct = IIf(preAlmPer > SSPreAlmPer, preAlmPer, SSPreAlmPer)

                End If

                ' And binds tighter than Or here, so level 3 applies when either index lies
                ' between its alarm limit (exclusive) and its pre-alarm limit (inclusive); both
                ' percentages are still computed from both indexes.
                If (Mdls(Num).AlertPV <= Mdls(Num).AlertPreAlmLmt) And _
                        (Mdls(Num).AlertPV > Mdls(Num).AlertAlmLmt) Or _
                    (Mdls(Num).SsIndex <= Mdls(Num).SSPreAlmLmt) And _
                        (Mdls(Num).SsIndex > Mdls(Num).SSAlmLmt) Then
                    '获取风险等级
                    Mdls(Num).RiskLevel = 3
                    CurntIndx = Mdls(Num).AlertPV
                    tmpIndx = Mdls(Num).AlertAlmLmt
                    tmpS = Mdls(Num).AlertPreAlmLmt
                    If tmpIndx = tmpS Then
                        msgStr = msgStr & "ERROR: reset pre alert limit and alarm limit of pattern of application " & _
                                Mdls(Num).NameMdl & ". They can NOT be same. " & tmpIndx _
                                & " ' " & tmpS & vbCrLf
                        Exit Function
                    End If

                    ' Percent of the way from the pre-alarm limit down to the alarm limit: AlertPV
                    ' = 70, pre-alarm 80, alarm 60 gives 100 * (70 - 80) / (60 - 80) = 50.
                    preAlmPer = 100 * (CurntIndx - tmpS) / (tmpIndx - tmpS)


                    CurntIndx = Mdls(Num).SsIndex
                    tmpIndx = Mdls(Num).SSAlmLmt
                    tmpS = Mdls(Num).SSPreAlmLmt
                    If tmpIndx = tmpS Then
                        msgStr = msgStr & "ERROR: reset pre alert limit and alarm limit of SS of application " & _
                                Mdls(Num).NameMdl & ". They can NOT be same. " & tmpIndx _
                                & " ' " & tmpS & vbCrLf
                        Exit Function
                    End If

                    SSPreAlmPer = 100 * (CurntIndx - tmpS) / (tmpIndx - tmpS)

                    'Pre_Alert tags
                    Mdls(Num).RiskPerct = IIf(preAlmPer > SSPreAlmPer, preAlmPer, SSPreAlmPer)

                End If

                ' Level 2: either index at or below its alarm limit; this overwrites a level 3 set
                ' above for the other index.
                If (Mdls(Num).AlertPV <= Mdls(Num).AlertAlmLmt) Or _
                    (Mdls(Num).SsIndex <= Mdls(Num).SSAlmLmt) Then
                    '获取风险等级
                    Mdls(Num).RiskLevel = 2
                    CurntIndx = Mdls(Num).AlertPV
                    tmpE = 0
                    tmpIndx = Mdls(Num).AlertAlmLmt

                    If tmpE = tmpIndx Then
                        msgStr = msgStr & "ERROR: reset alarm limit of pattern of application " & _
                                Mdls(Num).NameMdl & ". It must be larger than 0. current value is " & tmpIndx _
                                & vbCrLf
                        Exit Function

                    End If

                    ' Percent of the way from the alarm limit down to 0: AlertPV = 30 with an
                    ' alarm limit of 60 gives 100 * (30 - 60) / (0 - 60) = 50.
                    preAlmPer = 100 * (CurntIndx - tmpIndx) / (tmpE - tmpIndx)

                    CurntIndx = Mdls(Num).SsIndex
                    tmpE = 0
                    tmpIndx = Mdls(Num).SSAlmLmt

                    If tmpE = tmpIndx Then
                        msgStr = msgStr & "ERROR: reset alarm limit of SS of application " & _
                                Mdls(Num).NameMdl & ". It must be larger than 0. current value is " & tmpIndx _
                                & vbCrLf
                        Exit Function

                    End If

                    SSPreAlmPer = 100 * (CurntIndx - tmpIndx) / (tmpE - tmpIndx)

                    'Alert tags
                    Mdls(Num).RiskPerct = IIf(preAlmPer > SSPreAlmPer, preAlmPer, SSPreAlmPer)

                End If

                ' Level 1: both indexes at or below their alarm limits, which overwrites level 2
                ' and clears the percentage.
                If (Mdls(Num).AlertPV <= Mdls(Num).AlertAlmLmt) And _
                    (Mdls(Num).SsIndex <= Mdls(Num).SSAlmLmt) Then
                    '获取风险等级
                    Mdls(Num).RiskLevel = 1
                    Mdls(Num).RiskPerct = 0

                End If

                ' A model that is not running (MdlSts 3) always ends at level 0, whatever its
                ' indexes say.
                If Mdls(Num).MdlSts = 3 Then
                    Mdls(Num).RiskLevel = 0
                    Mdls(Num).RiskPerct = 0
                End If

            Next

            global_statistic = True

        Catch ex As Exception

            msgStr = msgStr & "Error: global_statistic function exception error." & _
                vbCrLf & "Application name: " & Mdls(Num).NameMdl & _
                ". risk level, risk percent= " & Mdls(Num).RiskLevel & " , " & _
                Mdls(Num).RiskPerct & vbCrLf

        End Try
    End Function

    ''' <summary>
    ''' Only when the alert alarm state is 2 does it place the model's current point in a quadrant
    ''' of the plane chosen by AngleOfView and return quadrant + 4 * AngleOfView; in every other
    ''' case it returns 0. The result is also stored in LocationFiveStar.
    ''' </summary>
    Public Function SetLocationFiveStar(Num As Integer) As Integer
        Dim tmp1, tmp2 As Double
        Dim FivestarLocation As Integer
        Dim NormalQuadra As Integer
        On Error GoTo SetLocationFiveStar_error_1
        FivestarLocation = 0

        If Mdls(Num).AlertAlmSts = 2 Then
            ' An AngleOfView outside 0 to 2 leaves both values at 0, which lands in quadrant 3.
            Select Case Mdls(Num).AngleOfView
                Case 0
                    tmp1 = Mdls(Num).PMCoordinate(0)
                    tmp2 = Mdls(Num).PMCoordinate(1)
                Case 1
                    tmp1 = Mdls(Num).PMCoordinate(0)
                    tmp2 = Mdls(Num).PMCoordinate(2)
                Case 2
                    tmp1 = Mdls(Num).PMCoordinate(1)
                    tmp2 = Mdls(Num).PMCoordinate(2)

            End Select

            ' Quadrants run counter-clockwise from the positive first axis; a value of exactly 0
            ' counts as non-positive, so the point (0, 0) falls in quadrant 3.
            If tmp1 > 0 Then
                If tmp2 > 0 Then
                    NormalQuadra = 1
                Else
                    NormalQuadra = 4

                End If
            Else
                If tmp2 > 0 Then
                    NormalQuadra = 2
                Else
                    NormalQuadra = 3

                End If
            End If

            ' Example: AngleOfView 1 (X/Z) with x = -0.5 and z = 0.3 is quadrant 2, giving 2 + 4 =
            ' 6; the range is 1 to 12 for views 0 to 2.
            FivestarLocation = NormalQuadra + (Mdls(Num).AngleOfView * 4)
        End If
        Mdls(Num).LocationFiveStar = FivestarLocation
        SetLocationFiveStar = FivestarLocation
        Exit Function
' On error LocationFiveStar keeps its previous value and the function returns 0.
SetLocationFiveStar_error_1:
        msgStr = msgStr & "Error: SetLocationFiveStar function exception error." & vbCrLf


    End Function

    ''' <summary>
    ''' Scores how close the current point is to the configured optimum (OptX, OptY, OptZ) as 0 to
    ''' 100 and smooths it with LastIndx. Distance is measured against a normalizer of twice the
    ''' largest axis length times Compst; DB is a dead band in percent of that normalizer. With axes
    ''' 10, 8, 0, Compst 1 and DB 5, an optimum at (3, 4) and current point (0, 0) gives distance 5,
    ''' reduced by 1 to 4, so the raw index is 100 * (20 - 4) / 20 = 80; with Filter 0.9 and
    ''' LastIndx 100 the result is 98.
    ''' </summary>
    Public Function OPT_Index(ByVal AxisX As Double, ByVal AxisY As Double, _
                            ByVal AxisZ As Double, ByVal CurntX As Double, _
                            ByVal CurntY As Double, ByVal CurntZ As Double, _
                            ByVal OptX As Double, ByVal OptY As Double, _
                            ByVal OptZ As Double, ByVal LastIndx As Double, _
                            ByVal Filter As Double, ByVal Compst As Double, _
                            ByVal DB As Double) As Double
        Dim Curnt_Dist As Double
        Dim tmpPercent As Double
        Dim D, Normalizier As Double
        ' The 0.000001 keeps the normalizer above zero when all axis lengths are zero.
        Normalizier = 2 * FindMax(AxisX, AxisY, AxisZ).Retn1 * Compst + 0.000001

        On Error GoTo OPT_Index_error_1
        OPT_Index = LastIndx
        ' An optimum within 0.01 of the origin on every axis gives a raw index of 100 without
        ' measuring distance.
        If Abs(OptX) < 0.01 And Abs(OptY) < 0.01 And Abs(OptZ) < 0.01 Then
            tmpPercent = 100
        Else

            ' A Z axis of 0.001 or less makes the model two-dimensional, so Z is left out of the
            ' distance.
            If AxisZ > 0.001 Then
                Curnt_Dist = ((CurntX - OptX) ^ 2 + (CurntY - OptY) ^ 2 + (CurntZ - OptZ) ^ 2) ^ 0.5
            Else
                Curnt_Dist = ((CurntX - OptX) ^ 2 + (CurntY - OptY) ^ 2) ^ 0.5

            End If

            tmpPercent = 100 * Curnt_Dist / Normalizier

            ' Distances inside the dead band count as zero; larger ones are shortened by the
            ' dead-band width so the index has no jump at its edge.
            If tmpPercent <= DB Then
                Curnt_Dist = 0
            Else
                Curnt_Dist = Curnt_Dist - (DB * Normalizier / 100)
            End If

            D = 100 * (Normalizier - Curnt_Dist) / Normalizier
            ' Distances beyond the normalizer would make the raw index negative, so it is floored
            ' at 0.
            tmpPercent = If(D < 0, 0, D)

        End If

        ' First-order filter: Filter is the weight kept from the previous value, so 0 uses the raw
        ' index alone and 1 never changes the result.
        OPT_Index = LastIndx * Filter + (1 - Filter) * tmpPercent
        Exit Function
OPT_Index_error_1:
        OPT_Index = LastIndx
        msgStr = msgStr & "Error: OPT_Index function exception error." & vbCrLf

    End Function


    ''' <summary>
    ''' Finds the newest *.tmp file in the model's output folder by creation time and records it
    ''' only if it is newer than the one recorded before: returns True and sets DataFileDate and
    ''' DataFileName in that case, otherwise clears DataFileName and returns False.
    ''' </summary>
    Public Function FindLatestDataFile(Num As Integer) As Boolean
        On Error GoTo FindLatestDataFile_error_1
        Dim FileList As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        FindLatestDataFile = False
        FileList = My.Computer.FileSystem.GetFiles(Mdls(Num).PathOutput & "\", FileIO.SearchOption.SearchTopLevelOnly, "*.tmp")
        Dim fileNum As Integer = FileList.Count
        ' VB array bounds are inclusive, so this has fileNum + 1 slots; the loops use only the
        ' first fileNum.
        Dim DataFiles(fileNum) As IO.FileInfo
        Dim i As Integer
        Dim latestFileIndex As Integer
        Dim latestCreationTime As Date

        For i = 0 To fileNum - 1
            DataFiles(i) = My.Computer.FileSystem.GetFileInfo(FileList(i))
        Next i

        ' The scan starts from the last listed file and replaces it only on a strictly newer time,
        ' so on equal times the last listed file wins. With no files this index is -1 and the
        ' access raises, which goes to the handler.
        latestFileIndex = fileNum - 1
        latestCreationTime = DataFiles(latestFileIndex).CreationTime


        For i = 0 To fileNum - 2



            If latestCreationTime < DataFiles(i).CreationTime Then
                latestFileIndex = i
                latestCreationTime = DataFiles(i).CreationTime
            End If
        Next i


        ' An equal creation time is not newer, so the same file is not reported twice.
        If DataFiles(latestFileIndex).CreationTime > Mdls(Num).DataFileDate Then
            Mdls(Num).DataFileDate = DataFiles(latestFileIndex).CreationTime
            Mdls(Num).DataFileName = DataFiles(latestFileIndex).FullName
            Return True
        End If
        Mdls(Num).DataFileName = ""
        Exit Function
' Any failure, including an empty folder, clears DataFileName, logs through PMDll.WriteMsgFile and
' returns False.
FindLatestDataFile_error_1:
        Mdls(Num).DataFileName = ""
        PMDll.WriteMsgFile(MsgFileName, _
            "Error: find latest data file of App : " & Mdls(Num).NameMdl)

    End Function

    ''' <summary>
    ''' Resets every model's indexes to their best values and its history before the first cycle:
    ''' the three indexes and their Last values become 100, predicted time becomes PredMaxTime, the
    ''' coordinates and LastPMCoord become 0, and the reference time is set 24 hours back. It needs
    ''' the arrays that ReadMdlCfg allocates.
    ''' </summary>
    Public Function PtnInit() As Boolean
        Dim j, i As Integer
        On Error GoTo PtnInit_error_1
        PtnInit = False
        For j = 0 To NumApp - 1
            Mdls(j).AlertPV = 100
            Mdls(j).PredTime = Mdls(j).PredMaxTime
            Mdls(j).SsIndex = 100
            Mdls(j).OptIndex = 100

            Mdls(j).LastAlert = 100
            Mdls(j).LastPredTime = Mdls(j).PredMaxTime
            Mdls(j).LastSS = 100
            Mdls(j).LastOpt = 100
            ' All three parts are 100 at this point, so PtnIndex starts at 100.
            Mdls(j).PtnIndex = (Mdls(j).AlertPV + Mdls(j).SsIndex + Mdls(j).OptIndex) / 3
            For i = 0 To 2
                For k As Integer = 0 To NumInterval4SS
                    Mdls(j).PMCoordinate(i) = 0
                    ' PMCoordinate(i) was just set to 0, so this zeros LastPMCoord(i, 0 to
                    ' NumInterval4SS).
                    Mdls(j).LastPMCoord(i, k) = Mdls(j).PMCoordinate(i)
                Next k

            Next i
            Mdls(j).AngleOfView = 0
            Mdls(j).LastUnchangedAlert = Mdls(j).LastAlert
            Mdls(j).LastUnchangedTime = Now


            msgStr = msgStr & "Initialize lastunchangedtime of App: " & _
                Mdls(j).NameMdl & _
                "   Date: " & Mdls(j).LastUnchangedTime & vbCrLf
            ' Moving the reference time 24 hours back makes the first elapsed time Pred_Time sees
            ' 24 hours, which it then caps at the model's maximum prediction time.
            Mdls(j).LastUnchangedTime = Mdls(j).LastUnchangedTime.AddHours(-24)
            msgStr = msgStr & "Initialize lastunchangedtime-24hrs of App: " & _
                Mdls(j).NameMdl & _
                "   Date: " & Mdls(j).LastUnchangedTime & vbCrLf

        Next j

        ' Only logs what Now minus 24 hours looks like; nothing else reads timetest.
        Dim timetest As Date
        timetest = Now
        timetest = timetest.AddHours(-24)
        msgStr = msgStr & "Initialize datetime test -24hrs: " & _
               timetest & vbCrLf

        PtnInit = True
        Exit Function
PtnInit_error_1:

        msgStr = msgStr & "Error: PtnInit function exception error." & vbCrLf

    End Function

    ''' <summary>
    ''' Parses the main configuration when its last write time differs from CfgFileDate, rebuilding
    ''' Units and Mdls, reading every model's .expt through ReadMdlCfg, checking the license against
    ''' CustomerInfo, and building the write-buffer tag lists. It returns True only after all of
    ''' that succeeds; an unchanged file returns False without touching anything, and any exception
    ''' is logged and returns False.
    ''' </summary>
    Public Function ReadCfg() As Boolean

        Dim i As Integer
        Dim j As Integer

        Dim fileInfo As System.IO.FileInfo


        On Error GoTo ReadCfg_error_1
        ReadCfg = False
        Dim FirstUnitLine As Integer
        fileInfo = My.Computer.FileSystem.GetFileInfo(CfgFileName)
        ' An unchanged file exits here with False, so a False result does not always mean a
        ' failure.
        If fileInfo.LastWriteTime = CfgFileDate Then

            Exit Function
        End If

        Dim cfgStr As String = My.Computer.FileSystem.ReadAllText(CfgFileName, System.Text.Encoding.UTF8)

        Dim LineStr() As String

        LineStr = Split(cfgStr, vbCrLf)
        Dim tmpStr() As String
        tmpStr = Split(LineStr(0), "=")

        Dim LicenseName As String = tmpStr(1)

        tmpStr = Split(LineStr(1), "=")
        RemoteSvrIP = tmpStr(1)
        tmpStr = Split(LineStr(2), "=")
        RemoteSvrPort = tmpStr(1)
        tmpStr = Split(LineStr(3), "=")
        LocalIP = tmpStr(1)
        tmpStr = Split(LineStr(4), "=")
        LocalPort = tmpStr(1)
        tmpStr = Split(LineStr(5), "=")
        NumUnits = tmpStr(1)

        If LineStr(6) = "" Then
            debugShowMsg = "N"
            FirstUnitLine = 8
            msgStr += "Expert Version is ver. 5.5 and below" & vbNewLine & "debug show flag = " & debugShowMsg & vbNewLine

        Else
            tmpStr = Split(LineStr(6), "=")
            debugShowMsg = tmpStr(1)
            FirstUnitLine = 9
            msgStr += "Expert Version is ver. 5.6 and above" & vbNewLine & "debug show flag = " & debugShowMsg & vbNewLine

        End If

        ' ReDim without Preserve discards all previous unit and model data, so runtime values
        ' restart from defaults after every reload.
        ReDim Units(NumUnits + 1)
        Dim arrayUnitsNumDimension(NumUnits + 1) As Integer

        ' Sized from the licensed maximum rather than the configured count; a configuration with
        ' more models than fit raises inside the loop and goes to the handler.
        ReDim Mdls(CustomerInfo.MaxMdlNum + 1)

        arrayUnitsNumDimension(0) = 0


        Dim NumAll As Integer = 0

        NumApp = 0

        'READ the content from file tmpStr(ks) and save them into file variables

        For i = 0 To NumUnits - 1

            'Continue to read
            'Loop for each Unit no.=Units(i), the startpoint = tmpStr(i*4+NumAll)
            tmpStr = Split(LineStr(FirstUnitLine + NumAll), "=")
            ' A unit block starts with its name line, then its model count, then one "key=name"
            ' line per model.
            Units(i).UnitName = tmpStr(1)

            tmpStr = Split(LineStr(FirstUnitLine + 1 + NumAll), "=")
            Units(i).NumMdls = tmpStr(1)

            ' Unit status tags are fixed suffixes on the unit name, in the order offline, alarm,
            ' pre-alarm, normal.
            Units(i).tagOfflineNum = Units(i).UnitName & "\WB_STATUS.L4"
            Units(i).tagAlmNum = Units(i).UnitName & "\WB_STATUS.H5"
            Units(i).tagPreAlmNum = Units(i).UnitName & "\WB_STATUS.L3"
            Units(i).tagNormalNum = Units(i).UnitName & "\WB_STATUS.HI"


            For j = 0 To Units(i).NumMdls - 1
                ' Loop for all the Mdls.
                'Now start to read the machine
                tmpStr = Split(LineStr(j + FirstUnitLine + 2 + NumAll), "=")
                Mdls(j + NumApp).NameMdl = tmpStr(1)
                ' Setting CfgDate ten years back guarantees ReadMdlCfg's date comparison fails, so
                ' every model file is parsed on a reload.
                Mdls(j + NumApp).CfgDate = Now.AddYears(-10)

                msgStr = msgStr &
                    "Model CFG file date/time is initialized by " &
                    Mdls(j + NumApp).CfgDate & vbCrLf

                ' Models are stored at j + NumApp, consecutively after the models of earlier
                ' units; SetSysSts depends on this layout.
                ReadMdlCfg(j + NumApp)

                Mdls(j + NumApp).UnitNo = i + 1
            Next j

            NumApp = NumApp + Units(i).NumMdls

            arrayUnitsNumDimension(i + 1) = 4 + Units(i).NumMdls

            NumAll = NumAll + arrayUnitsNumDimension(i + 1)

        Next i

        msgStr = msgStr & "The total number of apps is " & NumApp & vbCrLf

        'NOTICE: The machine LicenseFile(offline) means Alert or OnFull license
        If RemoteSvrIP <> CustomerInfo.LicenseIP Or LicenseName <> CustomerInfo.LicenseName Then
            ' Reached when the configured server address or license name differs from
            ' CustomerInfo; returning before CfgFileDate is stored makes the next call parse and
            ' check the file again.
            msgStr += "Warning: The license is only for GALLENEX end-user！" & vbCrLf & "警告:本授权仅供APM使用！其它用户请合法获取您的授权。" & vbCrLf
            Exit Function
        End If
        ' Reached after all models are loaded; the count check also happens before CfgFileDate is
        ' stored.
        If NumApp > CustomerInfo.MaxMdlNum Then
            msgStr += "Warning: Total number of applications is over limit (" & CustomerInfo.MaxMdlNum & ")." & vbCrLf & "警告:在线应用已经超过授权数量(" & CustomerInfo.MaxMdlNum & ")。" & vbCrLf
            Exit Function
        End If

        ' Recorded only now, so later calls skip an unchanged file only once it has passed both
        ' checks.
        CfgFileDate = fileInfo.LastWriteTime

        If Not CreateTagList4WriteBufferFile() Then
            msgStr = msgStr & "Error: Create tag list for Write-Buffer File failed. " & vbCrLf
            Exit Function
        End If

        ' Makes the next CreateWritebufferFile write the limits and axis lengths of the new
        ' configuration once.
        firstCreateWritebufferFileFlag = True

        msgStr = msgStr & "Write(Once)-buffer file/" & _
                " Dbl tag list: " & vbCrLf & tagList4WriteBufferOnce(0) & vbCrLf

        msgStr = msgStr & "Write(Once)-buffer file/" & _
                " String tag list: " & vbCrLf & tagList4WriteBufferOnce(1) & vbCrLf

        msgStr = msgStr & "Write(EachCycle)-buffer/" & _
                " file Dbl tag list: " & vbCrLf & tagList4WriteBufferEachcycle(0) & vbCrLf

        msgStr = msgStr & "Write(EachCycle)-buffer file/" & _
                " String tag list: " & vbCrLf & tagList4WriteBufferEachcycle(1) & vbCrLf


        ' The contribution file read each cycle by ReadBufferFileFromEngine lives under
        ' ParentPath.
        readBufferFileName = ParentPath & "ContributionFile4Expert.tmp"

        ReadCfg = True

        msgStr = msgStr & "Load expert cfg file successfully: " & _
            CfgFileName & " " & CfgFileDate & vbCrLf

        Exit Function
ReadCfg_error_1:
        msgStr = msgStr & "Error: ReadCfg function exception error." & vbCrLf

    End Function
    ''' <summary>
    ''' Estimates the hours left before the index reaches 0 from how fast it is falling, smooths the
    ''' estimate with LastPredT and keeps it within 0 to MaxPredTime. LastUnchangedIndx and LastTime
    ''' are ByRef: they hold a reference value and the time it was taken, and this routine moves
    ''' them as the index changes. On an exception the previous estimate LastPredT is returned.
    ''' </summary>
    Public Function Pred_Time(ByVal CurntIndx As Double, _
                            ByRef LastUnchangedIndx As Double, ByRef LastTime As Date, ByVal LastPredT As Double, _
                            ByVal Filter As Double, ByVal MaxPredTime As Double, _
                            ByVal DeadBand As Double, ByVal stdSpd As Double, ByVal stdSpdFactor As Double) As Double
        Dim tmpLastIndx As Double
        Dim Diff_Indx As Double
        Dim tmpIndx As Double, miniSpd As Double

        Pred_Time = LastPredT
        Try
            ' Elapsed time since the reference was taken, converted from seconds to hours on the
            ' next step.
            Dim Diff_Time As Double =
                DateDiff(DateInterval.Second, LastTime, Now)

            'Since time unit is second, convert it to hour
            Diff_Time = Diff_Time / 3600

            ' Capping the elapsed time at MaxPredTime keeps a very old reference from hiding a
            ' real drop.
            Diff_Time = If(Diff_Time > MaxPredTime, MaxPredTime, Diff_Time)

            ' A rise above the reference is measured against the old reference, and the new value
            ' becomes the reference from now.
            If CurntIndx > LastUnchangedIndx Then
                tmpLastIndx = LastUnchangedIndx
                LastUnchangedIndx = CurntIndx
                LastTime = Now
            ElseIf Abs(CurntIndx - LastUnchangedIndx) < DeadBand Then
                ' Inside the dead band the reference and its time are kept and the rate becomes 0,
                ' so small wobbles do not move it; near zero (at or below twice the dead band) the
                ' reference is moved instead.
                If CurntIndx > 2 * DeadBand Then
                    tmpLastIndx = CurntIndx
                Else
                    tmpLastIndx = LastUnchangedIndx
                    LastUnchangedIndx = CurntIndx
                    LastTime = Now
                End If

            Else
                tmpLastIndx = LastUnchangedIndx
                LastUnchangedIndx = CurntIndx
                LastTime = Now

            End If
            ' Rate in index points per hour; the 0.0001 avoids dividing by zero when no time has
            ' passed.
            Diff_Indx = (CurntIndx - tmpLastIndx) / (Diff_Time + 0.0001)

            ' While the index rises, the estimate uses the standard speed: 80 / 0.2 = 400 hours.
            If Diff_Indx > 0 Then
                tmpIndx = (CurntIndx - 0) / (stdSpd)
            ElseIf Diff_Indx < 0 Then
                ' While it falls, a rate no faster than stdSpd uses stdSpd, and a faster one
                ' blends both: stdSpd 0.2, rate -1 per hour and factor 0.5 give 0.1 + 0.5 = 0.6,
                ' so 80 / 0.6 = about 133 hours.
                miniSpd = IIf(Abs(Diff_Indx) <= stdSpd, stdSpd, stdSpd * stdSpdFactor + Abs(Diff_Indx) * (1 - stdSpdFactor))
                tmpIndx = (CurntIndx - 0) / (miniSpd)
            Else
                If CurntIndx <= 0 Then
                    tmpIndx = 0
                Else
                    ' With no change, a positive index extends the previous estimate by a fixed
                    ' 0.083335 on each call instead of recomputing it.
                    tmpIndx = LastPredT + 0.083335
                End If
            End If

            ' The raw estimate is clamped before filtering, and the filtered value is clamped
            ' again, so it always stays within 0 to MaxPredTime.
            tmpIndx = If(tmpIndx <= 0, 0, _
                      If(tmpIndx > MaxPredTime, MaxPredTime, tmpIndx))
            tmpIndx = LastPredT * Filter + (1 - Filter) * tmpIndx

            Pred_Time = If(tmpIndx > MaxPredTime, MaxPredTime, _
                       If(tmpIndx < 0, 0, tmpIndx))

        Catch ex As Exception

            msgStr = msgStr & "Error: Pred_Time function exception error." & vbCrLf

        End Try
    End Function
    ''' <summary>
    ''' Measures how far inside the ellipse the current point sits in each coordinate plane, with
    ''' axes AxisX, AxisY and AxisZ, where 100 is the centre and 0 is the scaled boundary, and
    ''' returns the worst plane smoothed with LastIndx. RetnSts reports which plane decided: 0 for
    ''' X/Y, 1 for X/Z, 2 for Y/Z, the same numbering SetLocationFiveStar uses for AngleOfView. On
    ''' error it returns LastIndx with RetnSts 0.
    ''' </summary>
    Public Function Alert_Index(ByVal AxisX As Double, ByVal AxisY As Double, _
                            ByVal AxisZ As Double, ByVal CurntX As Double, _
                            ByVal CurntY As Double, ByVal CurntZ As Double, _
                            ByVal LastIndx As Double, ByVal Filter As Double, _
                            ByVal Compst As Double, ByVal ZeroPoint As Double) _
                            As PMLib32.PMLib.PMReturn_Struct

        Dim newX As Double
        Dim newY As Double
        Dim newZ As Double
        On Error GoTo Alert_Index_error_1

        Alert_Index.Retn1 = LastIndx
        Alert_Index.RetnSts = 0

        Dim aIndx, bIndx, cIndx, curIndx As Double

        ' CoordinateCalc gives the boundary point in the direction of the current point; if it
        ' fails, this plane reuses LastIndx.
        If Not CoordinateCalc(AxisX, AxisY, CurntX, CurntY, 0, newX, newY) Then

            aIndx = LastIndx
            msgStr = msgStr & "Can't get location on circle borderline on XY!" & vbCrLf

        Else
            ' Squared distance to the point as a percent of the squared boundary radius, scaled by
            ' Compst: a boundary radius squared of 100 and a point radius squared of 25 with
            ' Compst 1 give 25.
            curIndx = 100 * (CurntX ^ 2 + CurntY ^ 2) /
            ((newX ^ 2 + newY ^ 2 + 0.000001) * Compst)
            ' Maps the ratio so that the centre scores about 100 / (1 - ZeroPoint / 100) and the
            ' boundary 0; with ZeroPoint 0 a ratio of 25 gives about 75, and the next line clamps
            ' the result to 0 to 100.
            curIndx = 100 * (100 - curIndx) / (100.0001 - ZeroPoint)
            aIndx = If(curIndx < 0, 0, If(curIndx > 100, 100, curIndx))

        End If

        If Not CoordinateCalc(AxisX, AxisZ, CurntX, CurntZ, 0, newX, newZ) Then
            bIndx = LastIndx
            msgStr = msgStr & "Can't get location on circle borderline on XZ!" & vbCrLf
        Else
            curIndx = 100 * (CurntX ^ 2 + CurntZ ^ 2) /
            ((newX ^ 2 + newZ ^ 2 + 0.000001) * Compst)
            curIndx = 100 * (100 - curIndx) / (100.0001 - ZeroPoint)
            bIndx = If(curIndx < 0, 0, If(curIndx > 100, 100, curIndx))

        End If

        If Not CoordinateCalc(AxisY, AxisZ, CurntY, CurntZ, 0, newY, newZ) Then
            cIndx = LastIndx
            msgStr = msgStr & "Can't get location on circle borderline on YZ!" & vbCrLf
        Else
            curIndx = 100 * (CurntY ^ 2 + CurntZ ^ 2) /
            ((newY ^ 2 + newZ ^ 2 + 0.000001) * Compst)
            curIndx = 100 * (100 - curIndx) / (100.0001 - ZeroPoint)
            cIndx = If(curIndx < 0, 0, If(curIndx > 100, 100, curIndx))

        End If

        Dim resultIndx As PMLib32.PMLib.PMReturn_Struct
        ' With a real Z axis the worst (lowest) of the three planes is used; otherwise only X/Y
        ' counts, and RetnSts 1 is set so the result below is 0.
        If AxisZ > 0.001 Then
            resultIndx = FindMin(aIndx, bIndx, cIndx)
        Else
            resultIndx.Retn1 = aIndx
            resultIndx.RetnSts = 1
        End If

        curIndx = resultIndx.Retn1
        Alert_Index.Retn1 = LastIndx * Filter + (1 - Filter) * curIndx
        ' FindMin reports positions 1 to 3, and subtracting 1 gives the plane numbers 0 to 2.
        Alert_Index.RetnSts = resultIndx.RetnSts - 1

        Exit Function
Alert_Index_error_1:
        Alert_Index.Retn1 = LastIndx
        Alert_Index.RetnSts = 0
        msgStr = msgStr & "Error: Alert_Index function exception error." & vbCrLf
    End Function
    ''' <summary>
    ''' Finds where the ray from the origin through (X, Y) meets the ellipse with semi-axes
    ''' MajorAxis and MinorAxis, returning the angle in 0 to 2 pi and the boundary point in CorX and
    ''' CorY. It returns False only from the error handler, which leaves the point at (MajorAxis,
    ''' 0).
    ''' </summary>
    Public Function CoordinateCalc(ByVal MajorAxis As Double, _
                            ByVal MinorAxis As Double, _
                            ByVal X As Double, _
                            ByVal Y As Double, _
                            ByRef Angle As Double, _
                            ByRef CorX As Double, _
                            ByRef CorY As Double) As Boolean
        On Error GoTo CoordinateCalc_error_1
        CoordinateCalc = False

        Dim tmpAxisDifferent As Double
        Angle = 0
        CorX = MajorAxis
        CorY = 0
        ' X within 0.0001 of zero is replaced by 0.0001 so that Atan2 and Tan get an angle near,
        ' but not at, a right angle.
        If Abs(X) < 0.0001 Then
            X = 0.0001
            CorY = If(Y > 0, MinorAxis, If(Y < 0, -MinorAxis, MinorAxis))
        End If

        tmpAxisDifferent = Math.Atan2(Y, X)
        ' Atan2 returns -pi to pi; adding 2 pi to negatives gives 0 to 2 pi for the quadrant tests
        ' below.
        Angle = If(tmpAxisDifferent < 0, tmpAxisDifferent + 2 * Math.PI, tmpAxisDifferent)
        If True = (Angle > 0 And Angle < (PI / 2)) Or
            (Angle > (PI * 3 / 2) And Angle < (2 * PI)) Then
            'cos() = AxisX/L and sin() = AxisY/ L
            tmpAxisDifferent = (MinorAxis ^ 2 + (MajorAxis * Tan(Angle)) ^ 2) ^ 0.5
            CorX = (MajorAxis * MinorAxis / tmpAxisDifferent)
            CorY = CorX * Tan(Angle)

        ElseIf True = (Angle > (PI / 2) And Angle < (PI * 3 / 2)) Then
            'cos() = AxisX/L and sin() = AxisY/ L
            tmpAxisDifferent = (MinorAxis ^ 2 + (MajorAxis * Tan(Angle)) ^ 2) ^ 0.5
            ' For the left half-plane the same magnitude is used with a negative x; y again
            ' follows from the tangent.
            CorX = (-MajorAxis * MinorAxis / tmpAxisDifferent)
            CorY = CorX * Tan(Angle)

        ElseIf True = (Angle = PI / 2) Then
            CorX = 0
            CorY = MinorAxis

        ElseIf True = (Angle = PI * 3 / 2) Then
            CorX = 0
            CorY = -MinorAxis

        ElseIf True Then
            CorX = MajorAxis
            CorY = 0
            Angle = 0

        End If
        CoordinateCalc = True
        Exit Function
CoordinateCalc_error_1:
        Angle = 0
        CorX = MajorAxis
        CorY = 0
        msgStr = msgStr & "Error: CoordinateCalc function exception error." & vbCrLf
    End Function
    ''' <summary>
    ''' Returns the largest of three values and its position 1 to 3 in RetnSts; on ties the earlier
    ''' position is kept because only strictly larger values replace it.
    ''' </summary>
    Public Function FindMax(ByVal X As Double, _
                            ByVal Y As Double, _
                            ByVal Z As Double) As PMLib32.PMLib.PMReturn_Struct

        FindMax.Retn1 = X
        FindMax.RetnSts = 1
        Dim curVal As Double = X
        If curVal < Y Then
            curVal = Y
            FindMax.RetnSts = 2
        End If
        If curVal < Z Then
            curVal = Z
            FindMax.RetnSts = 3
        End If
        FindMax.Retn1 = curVal
    End Function
    ''' <summary>
    ''' Returns the smallest of three values and its position 1 to 3 in RetnSts; on ties the earlier
    ''' position is kept, which Alert_Index turns into the lower plane number.
    ''' </summary>
    Public Function FindMin(ByVal X As Double, _
                            ByVal Y As Double, _
                            ByVal Z As Double) As PMLib32.PMLib.PMReturn_Struct

        FindMin.Retn1 = X
        FindMin.RetnSts = 1
        Dim curVal As Double = X
        If curVal > Y Then
            curVal = Y
            FindMin.RetnSts = 2
        End If
        If curVal > Z Then
            curVal = Z
            FindMin.RetnSts = 3
        End If
        FindMin.Retn1 = curVal
    End Function
    ''' <summary>
    ''' Scores how little the point moved since the last coordinates as 0 to 100 and smooths it with
    ''' LastIndx, using the same normalizer, dead band and filter as OPT_Index. Example: axes 10, 8,
    ''' 0 and Compst 1 give a normalizer of about 20; a move of 3 with DB 5 is shortened to 2, so
    ''' the raw index is 100 * (20 - 2) / 20 = 90.
    ''' </summary>
    Public Function SS_Index(ByVal AxisX As Double, ByVal AxisY As Double, _
                            ByVal AxisZ As Double, ByVal CurntX As Double, _
                            ByVal CurntY As Double, ByVal CurntZ As Double, _
                            ByVal LastX As Double, ByVal LastY As Double, _
                            ByVal LastZ As Double, ByVal LastIndx As Double, _
                            ByVal Filter As Double, ByVal Compst As Double, _
                            ByVal DB As Double) As Double
        Dim Curnt_Dist, d As Double
        Dim Normalizier As Double
        Normalizier = 2 * FindMax(AxisX, AxisY, AxisZ).Retn1 * Compst + 0.000001

        On Error GoTo SS_Index_error_1
        SS_Index = LastIndx

        ' With a Z axis of 0.001 or less the model is two-dimensional, so Z is left out of the
        ' movement.
        If AxisZ > 0.001 Then
            Curnt_Dist = ((CurntX - LastX) ^ 2 + (CurntY - LastY) ^ 2 + (CurntZ - LastZ) ^ 2) ^ 0.5
        Else
            Curnt_Dist = ((CurntX - LastX) ^ 2 + (CurntY - LastY) ^ 2) ^ 0.5

        End If

        Dim tmpPercent As Double = 100 * Curnt_Dist / Normalizier

        If tmpPercent <= DB Then
            Curnt_Dist = 0
        Else
            Curnt_Dist = Curnt_Dist - (DB * Normalizier / 100)
        End If

        d = 100 * (Normalizier - Curnt_Dist) / Normalizier
        ' Movements beyond the normalizer floor the raw index at 0 rather than letting it go
        ' negative.
        tmpPercent = If(d < 0, 0, d)

        SS_Index = LastIndx * Filter + (1 - Filter) * tmpPercent
        Exit Function
SS_Index_error_1:
        SS_Index = LastIndx
        msgStr = msgStr & "Error: SS_Index function exception error." & vbCrLf
    End Function

    ''' <summary>
    ''' Checks the connection through EFC21Dll and reconnects when it is down: it disconnects first,
    ''' reconnects with the configured addresses and ports, logs the result, and counts the attempt
    ''' in EFC21ConnectCount. A good check resets the count to 0; errors are only logged when
    ''' EnableDebug is on.
    ''' </summary>
    Public Sub CheckEFC21Connect()
        On Error GoTo Check_error_1


        If EFC21Dll.EFC21_GetConnectStatus = False Then
            PMDll.WriteMsgFile(MsgFileName, "Error:EforceCon Svr is not connected. Try times=" & _
                EFC21ConnectCount)

            ' The existing connection is dropped before reconnecting, so each retry starts from a
            ' closed state.
            EFC21Dll.EFC21_Disconnect()
            If EFC21Dll.EFC21_Connect(RemoteSvrIP, RemoteSvrPort, LocalIP, _
                                          LocalPort, FirstRun, TimerCounter) > 0 Then
                PMDll.WriteMsgFile(MsgFileName, "Found EforceCon Svr and connecting.")
            Else
                PMDll.WriteMsgFile(MsgFileName, "Error: Connect to EforceCon Svr failed: " & _
                    RemoteSvrIP)
            End If

            ' The count rises after every failed check whether or not the reconnect call reported
            ' success; only a later good check resets it.
            EFC21ConnectCount += 1

        Else

            If EnableDebug Then
                PMDll.WriteMsgFile(MsgFileName, _
                        vbCrLf & "EforceCon Svr connect status is good.")
            End If
            EFC21ConnectCount = 0

        End If
        Exit Sub
Check_error_1:
        If EnableDebug Then
            PMDll.WriteMsgFile(MsgFileName, "Error: sub CheckEFC21Connect failed.")
        End If
    End Sub

    ''' <summary>
    ''' Loads one model's settings from &lt;RootPath&gt;APP\&lt;name&gt;\MDL\&lt;name&gt;.expt when
    ''' its write time differs from CfgDate, then derives standardSpd, all tag names and the
    ''' coordinate arrays. Each of the first 25 lines is "label,value" and only the second field is
    ''' used, in fixed order from PredMaxTime to standardFactor. Errors are logged with the file
    ''' name and leave the rest of the model unchanged.
    ''' </summary>
    Public Sub ReadMdlCfg(ByVal MdlNumber As Integer)
        On Error GoTo ReadMdlCfg_error_1
        Dim Newline() As String
        Dim i As Integer


        ' Each model has DataSrc, MDL and Output folders under APP\<name>; FindLatestDataFile
        ' searches the Output folder.
        Mdls(MdlNumber).PathDataSrc = RootPath & "APP\" & Mdls(MdlNumber).NameMdl & "\DataSrc\"
        Mdls(MdlNumber).PathMdl = RootPath & "APP\" & Mdls(MdlNumber).NameMdl & "\MDL\"
        Mdls(MdlNumber).PathOutput = RootPath & "APP\" & Mdls(MdlNumber).NameMdl & "\Output\"

        Dim MdlFileName As String = Mdls(MdlNumber).PathMdl & Mdls(MdlNumber).NameMdl & ".expt"

        Dim fileInfo As System.IO.FileInfo
        fileInfo = My.Computer.FileSystem.GetFileInfo(MdlFileName)

        ' An unchanged file is skipped; ReadCfg sets CfgDate ten years back first so that a reload
        ' always parses it.
        If fileInfo.LastWriteTime = Mdls(MdlNumber).CfgDate Then


            Exit Sub
        End If
        Dim MdlCfgStr As String = My.Computer.FileSystem.ReadAllText(MdlFileName, System.Text.Encoding.UTF8)

        Dim ContentStr(), tmpStr() As String

        ContentStr = Split(MdlCfgStr, vbCrLf)

        ' Values are converted implicitly from text; a missing line or field raises and goes to
        ' the handler before CfgDate is updated, so the file is parsed again on the next call.
        tmpStr = Split(ContentStr(0), ",")
        Mdls(MdlNumber).PredMaxTime = tmpStr(1)

        tmpStr = Split(ContentStr(1), ",")
        Mdls(MdlNumber).PredFilter = tmpStr(1)

        tmpStr = Split(ContentStr(2), ",")
        Mdls(MdlNumber).PredDB = tmpStr(1)

        tmpStr = Split(ContentStr(3), ",")
        Mdls(MdlNumber).PredTAlmLmt = tmpStr(1)

        tmpStr = Split(ContentStr(4), ",")
        Mdls(MdlNumber).PredTPreAlmLmt = tmpStr(1)

        tmpStr = Split(ContentStr(5), ",")
        Mdls(MdlNumber).AlertZero = tmpStr(1)

        tmpStr = Split(ContentStr(6), ",")
        Mdls(MdlNumber).AlertFilter = tmpStr(1)

        tmpStr = Split(ContentStr(7), ",")
        Mdls(MdlNumber).AlertComp = tmpStr(1)

        tmpStr = Split(ContentStr(8), ",")
        Mdls(MdlNumber).AlertAlmLmt = tmpStr(1)

        tmpStr = Split(ContentStr(9), ",")
        Mdls(MdlNumber).AlertPreAlmLmt = tmpStr(1)

        tmpStr = Split(ContentStr(10), ",")
        Mdls(MdlNumber).SSFilter = tmpStr(1)

        tmpStr = Split(ContentStr(11), ",")
        Mdls(MdlNumber).SSComp = tmpStr(1)

        tmpStr = Split(ContentStr(12), ",")
        Mdls(MdlNumber).SSDb = tmpStr(1)

        tmpStr = Split(ContentStr(13), ",")
        Mdls(MdlNumber).SSAlmLmt = tmpStr(1)

        tmpStr = Split(ContentStr(14), ",")
        Mdls(MdlNumber).SSPreAlmLmt = tmpStr(1)

        tmpStr = Split(ContentStr(15), ",")
        Mdls(MdlNumber).OPTFilter = tmpStr(1)

        tmpStr = Split(ContentStr(16), ",")
        Mdls(MdlNumber).OPTComp = tmpStr(1)

        tmpStr = Split(ContentStr(17), ",")
        Mdls(MdlNumber).OPTDb = tmpStr(1)

        tmpStr = Split(ContentStr(18), ",")
        Mdls(MdlNumber).OPT_X = tmpStr(1)

        tmpStr = Split(ContentStr(19), ",")
        Mdls(MdlNumber).OPT_Y = tmpStr(1)

        tmpStr = Split(ContentStr(20), ",")
        Mdls(MdlNumber).OPT_Z = tmpStr(1)

        tmpStr = Split(ContentStr(21), ",")
        Mdls(MdlNumber).X_Length = tmpStr(1)

        tmpStr = Split(ContentStr(22), ",")
        Mdls(MdlNumber).Y_Length = tmpStr(1)

        tmpStr = Split(ContentStr(23), ",")
        Mdls(MdlNumber).Z_Length = tmpStr(1)

        'added 5.7.1
        tmpStr = Split(ContentStr(24), ",")
        Mdls(MdlNumber).standardFactor = tmpStr(1)

        ' PredMaxTime = 500 gives 0.2 index points per hour, the speed at which the index would
        ' fall from 100 to 0 in PredMaxTime hours.
        Mdls(MdlNumber).standardSpd = 100 / Mdls(MdlNumber).PredMaxTime


        ' CfgDate is recorded before the tag names are built, so a failure while building them is
        ' not retried until the file changes.
        Mdls(MdlNumber).CfgDate = fileInfo.LastWriteTime

        'Initial PMTag
        ReDim Mdls(MdlNumber).TagPC(3)
        ' The model name must contain an underscore: the part before it becomes the tag folder and
        ' the part after it the tag prefix, so "U1_PUMP3" gives "U1\PUMP3_STATUS.PV"; anything
        ' after a second underscore is ignored, and a name without one raises.
        Newline = Split(Mdls(MdlNumber).NameMdl, "_")
        'Initial the Tag name
        For i = 0 To 2
            ' TagPC is sized 0 To 3, but only the first three entries are filled, with _PC1 to
            ' _PC3.
            Mdls(MdlNumber).TagPC(i) = Newline(0) + "\" + Newline(1) + "_PC" + CStr(i + 1) + ".PV"
        Next i
        Mdls(MdlNumber).TagMdlSts = Newline(0) + "\" + Newline(1) + "_STATUS.PV"
        Mdls(MdlNumber).TagLocationFiveStar = Newline(0) + "\" + Newline(1) + "_STATUS.H3"
        Mdls(MdlNumber).TagAngleOfView = Newline(0) + "\" + Newline(1) + "_STATUS.H4"

        Mdls(MdlNumber).TagPredTAlmSts = Newline(0) + "\" + Newline(1) + "_STATUS.H5"
        Mdls(MdlNumber).TagSSAlmSts = Newline(0) + "\" + Newline(1) + "_STATUS.L3"
        Mdls(MdlNumber).TagAlertAlmSts = Newline(0) + "\" + Newline(1) + "_STATUS.L4"

        Mdls(MdlNumber).TagOPT = Newline(0) + "\" + Newline(1) + "_ALMIND.H3"
        Mdls(MdlNumber).TagSS = Newline(0) + "\" + Newline(1) + "_ALMIND.H4"
        Mdls(MdlNumber).TagAlert = Newline(0) + "\" + Newline(1) + "_ALMIND.H5"
        Mdls(MdlNumber).TagPredT = Newline(0) + "\" + Newline(1) + "_ALMIND.PV"

        Mdls(MdlNumber).TagPtnIndex = Newline(0) + "\" + Newline(1) + "_PC1" + ".HH"

        Mdls(MdlNumber).TagRiskLevel = Newline(0) + "\" + Newline(1) + "_X1" + ".H3"
        Mdls(MdlNumber).TagRiskPerct = Newline(0) + "\" + Newline(1) + "_X1" + ".HH"

        Mdls(MdlNumber).TagInitElapesdTime = Newline(0) + "\" + Newline(1) + "_ALMIND.HH"

        'v5.7 coordinate
        Mdls(MdlNumber).TagAxisXDirect1 = Newline(0) + "\" + Newline(1) + "_X1" + ".PV"
        Mdls(MdlNumber).TagAxisYDirect1 = Newline(0) + "\" + Newline(1) + "_Y1" + ".PV"
        Mdls(MdlNumber).TagAxisZDirect1 = Newline(0) + "\" + Newline(1) + "_Z1" + ".PV"

        Mdls(MdlNumber).TagAxisXDirect2 = Newline(0) + "\" + Newline(1) + "_X2" + ".PV"
        Mdls(MdlNumber).TagAxisYDirect2 = Newline(0) + "\" + Newline(1) + "_Y2" + ".PV"
        Mdls(MdlNumber).TagAxisZDirect2 = Newline(0) + "\" + Newline(1) + "_Z2" + ".PV"
        'tag limit 20150316
        Mdls(MdlNumber).TagAlertAlmLmt = Newline(0) + "\" + Newline(1) + "_PC1" + ".L5"
        Mdls(MdlNumber).TagAlertPreAlmLmt = Newline(0) + "\" + Newline(1) + "_PC1" + ".L4"
        Mdls(MdlNumber).TagSSAlmLmt = Newline(0) + "\" + Newline(1) + "_PC1" + ".L3"
        Mdls(MdlNumber).TagSSPreAlmLmt = Newline(0) + "\" + Newline(1) + "_PC1" + ".H5"
        Mdls(MdlNumber).TagPredTAlmLmt = Newline(0) + "\" + Newline(1) + "_PC1" + ".H4"
        Mdls(MdlNumber).TagPredTPreAlmLmt = Newline(0) + "\" + Newline(1) + "_PC1" + ".H3"

        ' Arrays are reallocated on every reload of the model file, which resets the current
        ' coordinates and history to 0; PtnInit fills rows 0 to 2 and columns 0 to NumInterval4SS.
        ReDim Mdls(MdlNumber).PMCoordinate(0 To 3)
        ReDim Mdls(MdlNumber).LastPMCoord(0 To 3, 0 To NumInterval4SS + 1)

        msgStr = msgStr & "Model cfg updating completed: " & MdlFileName & vbCrLf

        Exit Sub
ReadMdlCfg_error_1:
        msgStr = msgStr & "Error: ReadMdlCfg function exception error: " & MdlFileName & vbCrLf
    End Sub


End Module
