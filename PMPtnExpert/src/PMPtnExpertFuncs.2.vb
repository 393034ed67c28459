Imports PMLib32.PMLib
Imports PMPtnExpert.PMPtnExpertFuncs

''' <summary>
''' Shared state and calculations for the pattern expert service. Every routine reports problems by
''' appending to msgStr instead of throwing, and returns the previous value or False on error, so
''' callers must check return values.
''' </summary>
Module PMPtnExpertFuncs
    Public debugShowMsg As String
    Public CustomerInfo As New AppmCustomerInfo.Records
    Public EncryptLic As New EncryptTopClass.Simple3Des
    Public PMDll As New PMLib32.PMLib
    Public EFC21Dll As New PMEFC.PMEFC_Funcs
    Public DbCom As New DBCOMMOCXLibFC7.DbCommOcxFC7()
    Public Const TimerInterval As Integer = 15000
    Public Const MaxInputPerMdl As Integer = 300
    Public Const MaxTimerCount As Long = 99999999
    Public Const MaxConnectTry As Integer = 5000
    Public TimerCounter As Long = 0
    Public FirstRun As Boolean = True
    Public NumInterval4SS As Integer = 5
    Public MsgFileName As String = "PMPtnExpert.dbg"
    Public EnableDebug As Boolean = True
    Public ParentPath As String
    Public RootPath As String
    Public CfgFileName As String = "PMPtnExpert.cfg"
    Public CfgFileDate As DateTime

    '***********************************************************************************
    ' model configuration
    Public Mdls() As MDL_Struct        ' Name of Mdl defined in CFG file
    Public NumApp As Integer           ' Total number of PLS model
    Public RemoteSvrIP As String       ' IP of Import data from EFC
    Public LocalIP As String
    Public RemoteSvrPort As Long       ' Port of Import data from EFC
    Public LocalPort As Long           ' Port of Import data from EFC
    Public EFC21ConnectCount As Integer = 0
    Public Structure MDL_Struct
        Dim NameMdl As String
        Dim PathDataSrc As String      ' Dir of Data source 
        Dim PathMdl As String          ' Dir of Model
        Dim PathOutput As String       ' Output Model
        Dim CfgDate As Date            ' Cfg file date
        Dim DataFileDate As Date       ' Read Latest Datafile Date
        Dim DataFileName As String     ' Read Latest Datafile Full Path Name

        ' Parameters for Pattern Index     
        Dim PredMaxTime As Double      ' Predict maxium time limit
        Dim PredFilter As Double       ' Pattern Predection Filter
        Dim PredDB As Double           ' Pattern Prediction Dead Band
        Dim AlertZero As Double        ' Pattern Location Zero point
        Dim AlertFilter As Double      ' Pattern Location Filter
        Dim AlertComp As Double        ' Pattern Location Compressibility
        Dim SSFilter As Double         ' Reference Sample Filter
        Dim SSComp As Double           ' Reference Sample Compressibility
        Dim SSDb As Double             ' Reference Sample Dead Band
        Dim X_Length As Double         ' Best Pattery Limit X (to be back compatible)
        Dim Y_Length As Double         ' Best Pattery Limit Y (to be back compatible)
        Dim Z_Length As Double         ' Best Pattery Limit Z (to be back compatible)
        Dim OPTFilter As Double        ' OPT index Filter
        Dim OPTComp As Double          ' OPT index Compressibility
        Dim OPTDb As Double            ' OPT index Dead Band
        Dim OPT_X As Double            ' Opt point in X axis
        Dim OPT_Y As Double            ' Opt point in Y axis
        Dim OPT_Z As Double            ' Opt point in Z axis

        ' Parameters for Tag Name  in DB
        Dim TagPC() As String          ' X,Y, Z Coordinate of Pattern
        Dim PMCoordinate() As Double
        Dim TagAngleOfView As String   ' Tag name of Angle of View in DB 
        Dim AngleOfView As Integer
        Dim TagSS As String            ' Tag name of SS in DB
        Dim SsIndex As Double
        Dim TagAlert As String         ' Tag name of Pattern Index in DB
        Dim AlertPV As Double
        Dim TagPredT As String         ' Tag name of Pattern Predition Time in DB
        Dim PredTime As Double
        Dim TagOPT As String           ' Tag name of OPT Index in DB
        Dim OptIndex As Double         ' OPT Index
        Dim TagPtnIndex As String
        Dim PtnIndex As Double
        Dim TagRiskLevel As String
        Dim TagRiskPerct As String
        Dim RiskLevel As Integer
        Dim RiskPerct As Double
        ' Parameters for Calculation in DB
        Dim LastUnchangedAlert As Double     ' Latest unchanged alert index
        Dim LastSS As Double               ' Latest SS index in DB
        Dim LastAlert As Double            ' Latest Pattern location index in DB
        Dim LastPredTime As Double         ' Latest Pattern predition time in DB
        Dim LastOpt As Double
        Dim LastPMCoord(,) As Double       ' Latest X, Y, Z Coordinate
        Dim LastUnchangedTime As Date
        Dim PredTAlmSts As Integer
        Dim AlertAlmSts As Integer
        Dim SSAlmSts As Integer
        Dim TagPredTAlmSts As String     ' tag name of predistion time ALM status in DB
        Dim TagAlertAlmSts As String     ' tag name of location index ALM status in DB
        Dim TagSSAlmSts As String        ' tag name of SS ALM status in DB
        Dim PredTAlmLmt As Double        ' Pred Time Almarm limit value, DBL type
        Dim TagPredTAlmLmt As String     ' Pred Time Almarm limit value, tag name in DB, STR type
        Dim PredTPreAlmLmt As Double     ' Pred Time Pre-Almarm limit value, DBL type
        Dim TagPredTPreAlmLmt As String  ' Pred Time Pre-Almarm limit value, tag name in DB, STR type
        Dim AlertAlmLmt As Double
        Dim TagAlertAlmLmt As String
        Dim AlertPreAlmLmt As Double
        Dim TagAlertPreAlmLmt As String
        Dim SSAlmLmt As Double
        Dim TagSSAlmLmt As String
        Dim SSPreAlmLmt As Double
        Dim TagSSPreAlmLmt As String
        Dim TagMdlSts As String
        Dim MdlSts As Integer
        Dim TagLocationFiveStar As String
        Dim LocationFiveStar As Integer
        Dim TagAxisXDirect1 As String
        Dim TagAxisXDirect2 As String
        Dim TagAxisYDirect1 As String
        Dim TagAxisYDirect2 As String
        Dim TagAxisZDirect1 As String
        Dim TagAxisZDirect2 As String
        Dim UnitNo As Integer             ' Unit number

        Dim TagInitElapesdTime As String     ' Initialized elapsed time or not in DB
        Dim InitElapesdTime As Double        ' Initialized elapsed time or not in DB
    End Structure
    ' End Constant for reading CFG
    Public Structure Unit_Struct
        Dim UnitName As String         ' Name of Unit (plant) defined in CFG file
        Dim NumMdls As Integer         ' Number of PMods used in this unit read from CFG file
    End Structure
    Public Units() As Unit_Struct              ' Units (plants) defined in CFG file
    Public NumUnits As Integer                 ' Number of units

    Public msgStr As String
    ' Constant for formating message display on form
    Public Const WidethofCtb As Integer = 4
    Public Const WidethofTag As Integer = 10
    Public Const WidethofPV As Integer = 5
    Public Const WidethofDesc As Integer = 24
    Public Const WidethofDirect As Integer = 4
    Public Const WidethofGuide As Integer = 20
    ' Use to transfer Expert data from DB
    Public tagList4WriteBufferOnce(1) As String    ' 0 idx for dbl, 1 for string
    Public tagList4WriteBufferEachcycle(1) As String    ' 0 idx for dbl, 1 for string
    Public firstCreateWritebufferFileFlag As Boolean 
    ' Create tag name list for writing data to expert client
    Function CreateTagList4WriteBufferFile() As Boolean
        ' Builds two comma-separated tag lists with 12 tags per model, in Mdls order.
        ' CreateWritebufferFile pairs values with these names by position, so the order here must
        ' match its value order exactly.
        Dim retn As Boolean = False
        Try
            ' Both lists are rebuilt from scratch, so a reloaded configuration never leaves tags
            ' from earlier models behind.
            For temp2 = 0 To 1
                tagList4WriteBufferEachcycle(temp2) = ""
                tagList4WriteBufferOnce(temp2) = "" ' only once, then this file is deleted by writer in Receriver service
            Next temp2
            ' generate Tag list/Name list first
            For temp2 = 0 To NumApp - 1
                ' For Each-Cycle update recods
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagSS
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagAlert
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagPredT
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagOPT
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagAngleOfView
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagAlertAlmSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagSSAlmSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagPredTAlmSts
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagLocationFiveStar
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagPtnIndex
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagRiskLevel
                tagList4WriteBufferEachcycle(0) = tagList4WriteBufferEachcycle(0) & "," & Mdls(temp2).TagRiskPerct
            Next temp2
            ' Each tag was added with a leading comma. Removing only the first comma, counting
            ' from position 1, drops that leading separator. With NumApp = 0 the list stays empty.
            tagList4WriteBufferEachcycle(0) = Replace(tagList4WriteBufferEachcycle(0), ",", "", 1, 1)
            For temp2 = 0 To NumApp - 1
                ' For Once-cycle update recods
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagPredTAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagPredTPreAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAlertAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAlertPreAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagSSAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagSSPreAlmLmt
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAxisXDirect1
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAxisYDirect1
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAxisZDirect1
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAxisXDirect2
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAxisYDirect2
                tagList4WriteBufferOnce(0) = tagList4WriteBufferOnce(0) & "," & Mdls(temp2).TagAxisZDirect2
            Next temp2
            ' Removes the leading comma of the once-only list in the same way.
            tagList4WriteBufferOnce(0) = Replace(tagList4WriteBufferOnce(0), ",", "", 1, 1)
            retn = True
        Catch ex As Exception
            msgStr = msgStr + "Error: CreateTagList4WriteBufferFile function exception error. " + vbCrLf
        End Try
        Return retn
    End Function
    ' write expert data to sender service
    Function CreateWritebufferFile() As Boolean
        ' Writes one buffer file per call. While firstCreateWritebufferFileFlag is set, it holds
        ' the limit and axis values for the tags in tagList4WriteBufferOnce. Otherwise it holds
        ' the per-cycle indices for tagList4WriteBufferEachcycle.
        Dim retn As Boolean = False
        Dim ii As Integer
        
        ' The receiver deletes this file once it has consumed it. Its presence therefore means the
        ' previous values are still unread.
        Dim ContributionFileName As String = ParentPath & "Write_BufferDataFileOfExpert.tmp"
        Dim tmpStr1 As String = ""
        Try
            ' check the data is ready or not
            If My.Computer.FileSystem.FileExists(ContributionFileName) Then
                ' Skipping here keeps unread data from being overwritten. Because the flag is only
                ' cleared after a successful write, pending once-only values are retried on the
                ' next call.
                msgStr = msgStr & "The receriver service has NOT used and deleted write-buffer data file : " & ContributionFileName & vbCrLf
                Exit Try
            End If

            Dim namestr As String
            Dim valuestr As String
            ' Value order must match the tag order in CreateTagList4WriteBufferFile, because names
            ' and values are matched only by position.
            If Not firstCreateWritebufferFileFlag Then
                ' Each-Cycle update recods
                namestr = tagList4WriteBufferEachcycle(0)
                valuestr = ""
                For ii = 0 To NumApp - 1
                    valuestr = valuestr & "," & Mdls(ii).SsIndex.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).AlertPV.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).PredTime.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).OptIndex.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).AngleOfView
                    valuestr = valuestr & "," & Mdls(ii).AlertAlmSts
                    valuestr = valuestr & "," & Mdls(ii).SSAlmSts
                    valuestr = valuestr & "," & Mdls(ii).PredTAlmSts
                    valuestr = valuestr & "," & Mdls(ii).LocationFiveStar
                    valuestr = valuestr & "," & Mdls(ii).PtnIndex.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).RiskLevel
                    valuestr = valuestr & "," & Mdls(ii).RiskPerct.ToString("f5")
                Next ii
                ' retrieve dbl and string variables
                valuestr = Replace(valuestr, ",", "", 1, 1)
            Else
                ' Ouce update recods
                namestr = tagList4WriteBufferOnce(0)
                valuestr = ""
                For ii = 0 To NumApp - 1
                    ' Limits are written once after each configuration load, not every cycle.
                    valuestr = valuestr & "," & Mdls(ii).PredTAlmLmt.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).PredTPreAlmLmt.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).AlertAlmLmt.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).AlertPreAlmLmt.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).SSAlmLmt.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).SSPreAlmLmt.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).X_Length.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).Y_Length.ToString("f5")
                    valuestr = valuestr & "," & Mdls(ii).Z_Length.ToString("f5")
                    ' The Direct2 axis tags get the negated lengths. For example, X_Length 2.5
                    ' gives 2.50000 for the X1 tag and -2.50000 for the X2 tag.
                    valuestr = valuestr & "," & (-Mdls(ii).X_Length).ToString("f5")
                    valuestr = valuestr & "," & (-Mdls(ii).Y_Length).ToString("f5")
                    valuestr = valuestr & "," & (-Mdls(ii).Z_Length).ToString("f5")
                Next
                ' retrieve dbl and string variables
                valuestr = Replace(valuestr, ",", "", 1, 1)

            End If

            ' Matrix and Rows are parallel arrays. Entry ii of each belongs to the same tag.
            Dim Matrix() As String = Split(namestr, ",")
            Dim Rows() As String = Split(valuestr, ",")
            Dim NamestrClair As String = ""
            Dim ValuestrClair As String = ""
            For ii = 0 To UBound(Matrix)
                ' A tag named "Null" is dropped together with the value at the same position, so
                ' the two lines stay aligned.
                If Matrix(ii) = "Null" Then
                    Continue For
                End If
                NamestrClair = NamestrClair & "," & Matrix(ii)
                ValuestrClair = ValuestrClair & "," & Rows(ii)
            Next
            ' Removes the single leading comma from each filtered list, as in
            ' CreateTagList4WriteBufferFile.
            NamestrClair = Replace(NamestrClair, ",", "", 1, 1)
            ValuestrClair = Replace(ValuestrClair, ",", "", 1, 1)
            ' Suppress the NULL namestr and valuestr 
            tmpStr1 = NamestrClair & vbCrLf & ValuestrClair & vbCrLf
            ' File layout: the names line, the values line, then a "NONE" line and a blank line.
            tmpStr1 = tmpStr1 & "NONE" & vbCrLf & vbCrLf
            My.Computer.FileSystem.WriteAllText(ContributionFileName, tmpStr1, False, System.Text.Encoding.UTF8)
            ' The once-only values are sent a single time per configuration load. After that,
            ' every call writes per-cycle values.
            If firstCreateWritebufferFileFlag Then
                msgStr = msgStr & "Info: Refresh value for Expert service in DB due to CFG file renew. Write these new values only ONCE." & vbCrLf
                firstCreateWritebufferFileFlag = False
            End If
            retn = True
        Catch ex As Exception
            msgStr = msgStr + "Error: CreateWritebufferFile function exception error. " + vbCrLf
        End Try
        Return retn
    End Function
    Function ReadBufferFileFromEngine() As Boolean
        Dim ii As Integer
        Dim retn As Boolean = False
        ' Reads the coordinate file produced by the engine service. The file is deleted only after
        ' every model has been read.
        Dim ContributionFileName As String = ParentPath & "ContributionFile4Expert.tmp"
        Dim tmpStr As String
        Dim Rows() As String
        Dim Colms() As String

        Try
            ' A missing file is not treated as an error. The models keep their previous
            ' coordinates for this cycle.
            If Not My.Computer.FileSystem.FileExists(ContributionFileName) Then
                msgStr = msgStr & "Data is NOT ready. Check Engine service." & vbCrLf
                Exit Try
            End If
            ' Reading whole thing from the data file
            tmpStr = My.Computer.FileSystem.ReadAllText(ContributionFileName, System.Text.Encoding.UTF8)
            Rows = Split(tmpStr, vbCrLf) ' using vbCrLf, split by row for contribution percentage
            For ii = 0 To NumApp - 1
                ' Column 0 is not used. Columns 1 to 5 hold the status, the X, Y and Z
                ' coordinates, and the initialized elapsed time.
                Colms = Split(Rows(0 + ii * 2), ",")  ' using "," ,split for each colmn
                ' These string values are converted implicitly. A missing column or a non-numeric
                ' field throws, and the Catch block then leaves the file in place. Models before
                ' ii keep their new values and later models keep their old ones.
                Mdls(ii).MdlSts = Colms(1)
                Mdls(ii).PMCoordinate(0) = Colms(2)
                Mdls(ii).PMCoordinate(1) = Colms(3)
                Mdls(ii).PMCoordinate(2) = Colms(4)
                Mdls(ii).InitElapesdTime = Colms(5)
            Next ii
            ' Deleting the file tells the engine service that a new file may be produced.
            My.Computer.FileSystem.DeleteFile(ContributionFileName)
            msgStr = msgStr & "Data acquisition process compeletd. " & Now() & vbCrLf
            retn = True
        Catch ex As Exception
            msgStr = msgStr & "Error: ReadBufferFileFromEngine function exception error. Mdl No. = " & ii & vbCrLf
        End Try
        Return retn
    End Function

    ' Compute risk level and risk percentage of each application
    Sub global_statistic()
        ' Sets RiskLevel and RiskPerct for each model. The blocks below run in order and each may
        ' overwrite the one before. The last one that matches decides: 4, then 3, then 2, then 1.
        ' Model status 3 overrides all of them. If no block matches, the previous values stay.
        Dim ii As Integer
        Dim lowLmt As Double
        Dim highLmt As Double
        Dim curntVal As Double
        Dim alertPerct As Double
        Dim ssPerct As Double

        Try
            ' Any Exit Sub below stops the whole loop, so models after the faulty one keep their
            ' previous risk values for this cycle.
            For ii = 0 To NumApp - 1
                ' Both indexes above pre-alarm limit
                If Mdls(ii).AlertPV > Mdls(ii).AlertPreAlmLmt And Mdls(ii).SsIndex > Mdls(ii).SSPreAlmLmt Then
                    ' Percent formula: 100 * (value - high) / (low - high). It gives 0 at high and
                    ' 100 at low. Example: pre-alarm limit 60 and AlertPV 80 give 100 * (80 - 100)
                    ' / (60 - 100) = 50.
                    Mdls(ii).RiskLevel = 4
                    curntVal = Mdls(ii).AlertPV
                    lowLmt = Mdls(ii).AlertPreAlmLmt
                    highLmt = 100
                    If lowLmt = highLmt Then
                        msgStr = msgStr & "ERROR: reset pre alert limit of pattern of application " & Mdls(ii).NameMdl & ". It must be <100. current value is " & lowLmt & vbCrLf
                        Exit Sub
                    End If
                    ' The percentage is computed for both indexes whichever condition matched, and
                    ' the larger of the two is kept.
                    alertPerct = 100 * (curntVal - highLmt) / (lowLmt - highLmt)
                    curntVal = Mdls(ii).SsIndex
                    lowLmt = Mdls(ii).SSPreAlmLmt
                    highLmt = 100
                    If lowLmt = highLmt Then
                        msgStr = msgStr & "ERROR: reset pre alert limit of SS of application " & Mdls(ii).NameMdl & ". It must be less than 100. current value is " & lowLmt & vbCrLf
                        Exit Sub
                    End If
                    ssPerct = 100 * (curntVal - highLmt) / (lowLmt - highLmt)
                    ' RiskPerct is the larger of the two percentages, so the worse index decides.
                    Mdls(ii).RiskPerct = IIf(alertPerct > ssPerct, alertPerct, ssPerct)
                End If
                ' One index between alarm limit and pre-alarm limit
                If (Mdls(ii).AlertPV <= Mdls(ii).AlertPreAlmLmt And Mdls(ii).AlertPV > Mdls(ii).AlertAlmLmt) Or (Mdls(ii).SsIndex <= Mdls(ii).SSPreAlmLmt And Mdls(ii).SsIndex > Mdls(ii).SSAlmLmt) Then
                    ' This band runs from the pre-alarm limit (0%) down to the alarm limit (100%).
                    ' Example: alarm limit 30, pre-alarm limit 60 and index 45 give 100 * (45 -
                    ' 60) / (30 - 60) = 50.
                    Mdls(ii).RiskLevel = 3
                    curntVal = Mdls(ii).AlertPV
                    lowLmt = Mdls(ii).AlertAlmLmt
                    highLmt = Mdls(ii).AlertPreAlmLmt
                    If lowLmt = highLmt Then
                        msgStr = msgStr & "ERROR: reset pre alert limit and alarm limit of pattern of application " & Mdls(ii).NameMdl & ". They can NOT be same. " & lowLmt & " ' " & highLmt & vbCrLf
                        Exit Sub
                    End If
                    ' alertPerct is computed even when only the SS index is in this band, so it
                    ' may fall outside 0 to 100.
                    alertPerct = 100 * (curntVal - highLmt) / (lowLmt - highLmt)
                    curntVal = Mdls(ii).SsIndex
                    lowLmt = Mdls(ii).SSAlmLmt
                    highLmt = Mdls(ii).SSPreAlmLmt
                    If lowLmt = highLmt Then
                        msgStr = msgStr & "ERROR: reset pre alert limit and alarm limit of SS of application " & Mdls(ii).NameMdl & ". They can NOT be same. " & lowLmt & " ' " & highLmt & vbCrLf
                        Exit Sub
                    End If
                    ssPerct = 100 * (curntVal - highLmt) / (lowLmt - highLmt)
                    Mdls(ii).RiskPerct = IIf(alertPerct > ssPerct, alertPerct, ssPerct)
                End If
                ' One index at or below alarm limit
                If Mdls(ii).AlertPV <= Mdls(ii).AlertAlmLmt Or Mdls(ii).SsIndex <= Mdls(ii).SSAlmLmt Then
                    ' This band runs from the alarm limit (0%) down to zero (100%). Example: alarm
                    ' limit 30 and index 15 give 100 * (15 - 30) / (0 - 30) = 50.
                    Mdls(ii).RiskLevel = 2
                    curntVal = Mdls(ii).AlertPV
                    lowLmt = 0
                    highLmt = Mdls(ii).AlertAlmLmt
                    If lowLmt = highLmt Then
                        msgStr = msgStr & "ERROR: reset alarm limit of pattern of application " & Mdls(ii).NameMdl & ". It must be larger than 0. current value is " & highLmt & vbCrLf
                        Exit Sub
                    End If
                    ' The alarm limit must not be 0, because the denominator here would be zero.
                    ' The check above catches that case.
                    alertPerct = 100 * (curntVal - highLmt) / (lowLmt - highLmt)
                    curntVal = Mdls(ii).SsIndex
                    lowLmt = 0
                    highLmt = Mdls(ii).SSAlmLmt
                    If lowLmt = highLmt Then
                        msgStr = msgStr & "ERROR: reset alarm limit of SS of application " & Mdls(ii).NameMdl & ". It must be larger than 0. current value is " & highLmt & vbCrLf
                        Exit Sub
                    End If
                    ssPerct = 100 * (curntVal - highLmt) / (lowLmt - highLmt)
                    Mdls(ii).RiskPerct = IIf(alertPerct > ssPerct, alertPerct, ssPerct)
                End If
                ' Both indexes at or below alarm limit
                If Mdls(ii).AlertPV <= Mdls(ii).AlertAlmLmt And Mdls(ii).SsIndex <= Mdls(ii).SSAlmLmt Then
                    ' When both indexes are at or below their alarm limits, level 2 is replaced by
                    ' level 1 with zero percent.
                    Mdls(ii).RiskLevel = 1
                    Mdls(ii).RiskPerct = 0
                End If
                ' Model status
                If Mdls(ii).MdlSts = 3 Then
                    ' Status 3 from the engine file overrides every level computed above.
                    Mdls(ii).RiskLevel = 0
                    Mdls(ii).RiskPerct = 0
                End If
            Next ii
        Catch ex As Exception
            msgStr = msgStr & "Error: global statistic function exception error." & vbCrLf & "Application name: " & Mdls(ii).NameMdl & ". risk level, risk percent= " & Mdls(ii).RiskLevel & " , " & Mdls(ii).RiskPerct & vbCrLf
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 unless AlertAlmSts is 2. Otherwise it returns a quadrant number offset by 4 per
    ''' view: view 0 gives 1 to 4, view 1 gives 5 to 8, view 2 gives 9 to 12.
    ''' </summary>
    Function SetLocationFiveStar(ByVal Num As Integer) As Integer
        ' The Return before the Err label keeps the normal path from running into the handler.
        On Error GoTo Err
        Dim tmpX As Double
        Dim tmpY As Double
        Dim retn As Integer = 0

        If Mdls(Num).AlertAlmSts = 2 Then
            ' Each view picks a pair of axes: 0 is X and Y, 1 is X and Z, 2 is Y and Z. For any
            ' other view, tmpX and tmpY stay 0.
            Select Case Mdls(Num).AngleOfView
                Case 0
                    tmpX = Mdls(Num).PMCoordinate(0)
                    tmpY = Mdls(Num).PMCoordinate(1)
                Case 1
                    tmpX = Mdls(Num).PMCoordinate(0)
                    tmpY = Mdls(Num).PMCoordinate(2)
                Case 2
                    tmpX = Mdls(Num).PMCoordinate(1)
                    tmpY = Mdls(Num).PMCoordinate(2)
            End Select
            
            ' Quadrants are numbered counter-clockwise: 1 is (+,+), 2 is (-,+), 3 is (-,-), 4 is
            ' (+,-). A coordinate of exactly 0 counts as negative, so (0,0) gives 3 plus the
            ' offset.
            If tmpX > 0 Then
                If tmpY > 0 Then
                    retn = 1 + Mdls(Num).AngleOfView * 4
                Else
                    retn = 4 + Mdls(Num).AngleOfView * 4
                End If
            Else
                If tmpY > 0 Then
                    retn = 2 + Mdls(Num).AngleOfView * 4
                Else
                    retn = 3 + Mdls(Num).AngleOfView * 4
                End If
            End If
        End If

        ' The result is stored on the model and also returned.
        Mdls(Num).LocationFiveStar = retn
        Return retn
Err:    msgStr = msgStr + "Error: SetLocationFiveStar function exception error." + vbCrLf
        Return retn
    End Function
    ''' <summary>
    ''' Optimum index, from 100 at the optimum point down to 0 at the maximum distance. It is
    ''' smoothed with the previous value. Filter 0 means no smoothing and Filter 1 freezes the index
    ''' at LastIndx.
    ''' </summary>
    Function OPT_Index(ByVal AxisX As Double, ByVal AxisY As Double, ByVal AxisZ As Double, ByVal CurntX As Double, ByVal CurntY As Double, ByVal CurntZ As Double, ByVal OptX As Double, ByVal OptY As Double, ByVal OptZ As Double, ByVal LastIndx As Double, ByVal Filter As Double, ByVal Compst As Double, ByVal DB As Double) As Double
        Dim tmpDst As Double
        ' The maximum distance is twice the largest axis, scaled by Compst. The small constant
        ' keeps the divisions below away from zero when every axis is 0.
        Dim tmpDstMax As Double = (2 * FindMax(AxisX, AxisY, AxisZ).Retn1) * Compst + 0.000001
        Dim tmpDstUSL As Double
        Dim tmpDstLSL As Double

        On Error GoTo Err
        ' On any error the previous index is returned unchanged.
        Dim Retn As Double = LastIndx
        ' Compute the zero point
        If (System.Math.Abs(OptX) < 0.01) And (System.Math.Abs(OptY) < 0.01) And (System.Math.Abs(OptZ) < 0.01) Then
            ' An optimum point within 0.01 of the origin on all three axes counts as unset, and
            ' the raw index is then fixed at 100.
            tmpDstLSL = 100
        Else
            ' Compute the distance
            If AxisZ > 0.001 Then
                ' Three-dimensional distance is used only when the Z axis is configured above
                ' 0.001. Otherwise Z is ignored.
                tmpDst = ((CurntX - OptX) ^ 2 + (CurntY - OptY) ^ 2 + (CurntZ - OptZ) ^ 2) ^ 0.5
            Else
                tmpDst = ((CurntX - OptX) ^ 2 + (CurntY - OptY) ^ 2) ^ 0.5
            End If

            ' compute the index
            tmpDstLSL = 100 * (tmpDst / tmpDstMax)  ' distance to max dist percentage
            ' Dead band: distances up to DB percent of the maximum count as 0, and larger
            ' distances are reduced by that amount. Example: axes 2, 1, 1 with Compst 1 give a
            ' maximum near 4. Distance 1 is 25%. With DB 10 it becomes 1 - 0.4 = 0.6.
            tmpDst = IIf(tmpDstLSL <= DB, 0, tmpDst - ((DB * tmpDstMax) / 100)) ' Calc distance of exceeding DB
            ' Continuing the example, 100 * (4 - 0.6) / 4 = 85.
            tmpDstUSL = 100 * ((tmpDstMax - tmpDst) / tmpDstMax) ' Compute the index
            ' A distance beyond the maximum would give a negative index, so it is clamped to 0.
            tmpDstLSL = IIf((tmpDstUSL < 0), 0, tmpDstUSL)
        End If
        ' Update filter output
        Retn = LastIndx * Filter + (1 - Filter) * tmpDstLSL
        ' Example of the smoothing: LastIndx 90, Filter 0.8 and raw index 85 give 90 * 0.8 + 0.2 *
        ' 85 = 89.
        Return Retn

Err:    Retn = LastIndx
        msgStr = msgStr + "Error: OPT_Index function exception error." + vbCrLf
        Return Retn
    End Function

    ''' <summary>
    ''' Returns True only when a *.tmp file in the model's Output folder was created after
    ''' DataFileDate. It then stores that file's date and full path on the model.
    ''' </summary>
    Function FindLatestDataFile(ByVal Num As Integer) As Boolean
        On Error GoTo Err
        Dim RetnCls As ObjectModel.ReadOnlyCollection(Of String)
        Dim tmpFileList() As System.IO.FileInfo
        Dim FileCount As Integer
        Dim FileIdx As Integer
        Dim LatestDate As Date
        Dim RetFlag As Boolean = False

        ' Only the top level of the folder is searched.
        RetnCls = My.Computer.FileSystem.GetFiles( _
            Mdls(Num).PathOutput & "\", Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.tmp")
        FileCount = RetnCls.Count
        ' This array holds FileCount + 1 slots. Only the first FileCount are filled.
        ReDim tmpFileList(FileCount)

        ' get the creation time of those files
        For ii = 0 To FileCount - 1
            tmpFileList(ii) = My.Computer.FileSystem.GetFileInfo(RetnCls(ii))
        Next
        ' find the latest one
        FileIdx = FileCount - 1
        ' The search starts with the last file and compares it against the others. If two files
        ' share the latest time, the one found first in the loop wins.
        LatestDate = tmpFileList(FileIdx).CreationTime
        For ii = 0 To FileCount - 2
            ' With no files, FileIdx is -1 and this indexing throws. The Err handler then clears
            ' DataFileName and returns False.
            If LatestDate < tmpFileList(ii).CreationTime Then
                FileIdx = ii
                LatestDate = tmpFileList(ii).CreationTime
            End If
        Next
        ' if the latest one is newer than this model latest record
        If tmpFileList(FileIdx).CreationTime > Mdls(Num).DataFileDate Then
            ' Recording the date means the same file is not reported again on the next call.
            Mdls(Num).DataFileDate = tmpFileList(FileIdx).CreationTime
            Mdls(Num).DataFileName = tmpFileList(FileIdx).FullName ' get the latest file full path name
            Return True
        End If

        ' An empty DataFileName means there is no newer file to import.
        Mdls(Num).DataFileName = ""   ' it is already newest which imported from DB
        Return RetFlag
Err:    Mdls(Num).DataFileName = ""
        PMDll.WriteMsgFile(MsgFileName, "Error: find latest data file of App : " & Mdls(Num).NameMdl)
        Return RetFlag
    End Function

    ''' <summary>
    ''' Resets every model's indices to 100 and its prediction time to PredMaxTime. ReadMdlCfg must
    ''' have run first, because it creates the coordinate arrays used here.
    ''' </summary>
    Function PtnInit() As Boolean
        On Error GoTo Err
        Dim ii As Integer
        Dim jj As Integer
        Dim kk As Integer
        Dim tmpTime As Date
        PtnInit = False

        For ii = 0 To NumApp - 1
            Mdls(ii).AlertPV = 100
            Mdls(ii).PredTime = Mdls(ii).PredMaxTime
            Mdls(ii).SsIndex = 100
            Mdls(ii).OptIndex = 100
            Mdls(ii).LastAlert = 100
            Mdls(ii).LastPredTime = Mdls(ii).PredMaxTime
            Mdls(ii).LastSS = 100
            Mdls(ii).LastOpt = 100
            ' With all three indexes at 100, the starting pattern index is also 100.
            Mdls(ii).PtnIndex = (Mdls(ii).AlertPV + Mdls(ii).SsIndex + Mdls(ii).OptIndex) / 3
            For jj = 0 To 2
                ' kk runs from 0 to NumInterval4SS. This fits the LastPMCoord array that
                ' ReadMdlCfg sizes to NumInterval4SS + 1.
                For kk = 0 To NumInterval4SS
                    Mdls(ii).PMCoordinate(jj) = 0
                    Mdls(ii).LastPMCoord(jj, kk) = Mdls(ii).PMCoordinate(jj)   ' initial last coordinate last data
                Next
            Next
            Mdls(ii).AngleOfView = 0
            Mdls(ii).LastUnchangedAlert = Mdls(ii).LastAlert
            Mdls(ii).LastUnchangedTime = Now
            msgStr = msgStr + "Initialize lastunchangedtime of App: " + Mdls(ii).NameMdl + "   Date: " + Mdls(ii).LastUnchangedTime + vbCrLf
            ' Setting the time 24 hours back makes the first elapsed time in Pred_Time 24 hours,
            ' capped at PredMaxTime.
            Mdls(ii).LastUnchangedTime = Mdls(ii).LastUnchangedTime.AddHours(-24)
            msgStr = msgStr + "Initialize lastunchangedtime-24hrs of App: " + Mdls(ii).NameMdl + "   Date: " + Mdls(ii).LastUnchangedTime + vbCrLf
        Next

        ' tmpTime is only written to the log.
        tmpTime = Now
        tmpTime = tmpTime.AddHours(-24)
        msgStr = msgStr + "Initialize datetime test -24hrs: " + tmpTime + vbCrLf

        Return True
err:    msgStr = msgStr + "Error: PtnInit function exception error." + vbCrLf
        Return False
    End Function

    ''' <summary>
    ''' Returns True only after a changed file has been fully loaded and accepted. An unchanged file
    ''' returns False, the same as a failure.
    ''' </summary>
    Function ReadCfg() As Boolean  ' Reading configuration from a file
        On Error GoTo Err
        Dim ReadCfgErstFile As Boolean = False
        Dim ii As Integer               ' Column index
        Dim CfgFileTime As System.IO.FileInfo ' record times in cfg file
        Dim jj As Integer               ' Row index
        Dim tmpName As String
        Dim CfgArr() As Integer
        Dim tmpMatrixStr As String
        Dim tmpRowStr() As String
        Dim tmpColStr() As String
        Dim rowIdx As Integer

        'Check file date
        CfgFileTime = My.Computer.FileSystem.GetFileInfo(CfgFileName)
        ' The file is parsed again only when its last-write time differs from the one stored after
        ' the last accepted load.
        If CfgFileTime.LastWriteTime = CfgFileDate Then Return ReadCfgErstFile ' OK, Cfg is OK()
        ' re-load new Cfg file data
        tmpMatrixStr = My.Computer.FileSystem.ReadAllText(CfgFileName, System.Text.Encoding.UTF8)
        ' Rows 0 to 5 hold "name=value" pairs: licence name, remote IP, remote port, local IP,
        ' local port and number of units.
        tmpRowStr = Split(tmpMatrixStr, vbCrLf)
        tmpColStr = Split(tmpRowStr(0), "=")
        tmpName = tmpColStr(1) ' License company
        tmpColStr = Split(tmpRowStr(1), "=")
        RemoteSvrIP = tmpColStr(1) ' Connect host IP
        tmpColStr = Split(tmpRowStr(2), "=")
        RemoteSvrPort = CLng(tmpColStr(1)) ' Connect host port
        tmpColStr = Split(tmpRowStr(3), "=")
        LocalIP = tmpColStr(1) ' Connect host IP
        tmpColStr = Split(tmpRowStr(4), "=")
        LocalPort = CLng(tmpColStr(1)) ' Connect host port
        tmpColStr = Split(tmpRowStr(5), "=")
        NumUnits = CInt(tmpColStr(1)) ' Total number of plant
        ' judge the debug show flag
        If tmpRowStr(6) = "" Then
            ' A blank row 6 means the layout has no debug flag, and the unit blocks start at row
            ' 8. Otherwise row 6 holds the flag and they start at row 9.
            debugShowMsg = "N"
            rowIdx = 8
            msgStr = msgStr & "Expert Version is ver. 5.5 and below" & vbCrLf & "debug show flag = " & debugShowMsg & vbCrLf
        Else
            tmpColStr = Split(tmpRowStr(6), "=")
            debugShowMsg = tmpColStr(1)
            rowIdx = 9
            msgStr = msgStr & "Expert Version is ver. 5.6 and above" & vbCrLf & "debug show flag = " & debugShowMsg & vbCrLf
        End If
        ' Redimensioning without Preserve discards every model's state from earlier cycles,
        ' including last indices and coordinates.
        ReDim Units(NumUnits + 1)
        ReDim CfgArr(NumUnits + 1)
        ' The array holds MaxMdlNum + 2 models. If the file lists more than that, indexing throws
        ' and the Err handler returns False before the limit check below.
        ReDim Mdls(CustomerInfo.MaxMdlNum + 1) ' size from customer info
        
        CfgArr(0) = 0
        ii = 0
        NumApp = 0
        For jj = 0 To NumUnits - 1
            ' Each unit block holds a name row, a count row and one row per model, followed by two
            ' more rows. Example: with rowIdx 9, a unit with 3 models uses rows 9 to 13, and the
            ' next unit starts at row 16.
            tmpColStr = Split(tmpRowStr(rowIdx + ii), "=")
            Units(jj).UnitName = tmpColStr(1)
            tmpColStr = Split(tmpRowStr(rowIdx + 1 + ii), "=")
            Units(jj).NumMdls = CInt(tmpColStr(1))
            ' Start to read model names
            For kk = 0 To Units(jj).NumMdls - 1
                tmpColStr = Split(tmpRowStr(kk + rowIdx + 2 + ii), "=")
                Mdls(kk + NumApp).NameMdl = tmpColStr(1)
                ' A date ten years back will not match the file's write time, so ReadMdlCfg parses
                ' the model file instead of skipping it.
                Mdls(kk + NumApp).CfgDate = Now.AddYears(-10)
                msgStr = msgStr & "Model CFG file date/time is initialized by " & Mdls(kk + NumApp).CfgDate & vbCrLf
                ReadMdlCfg(kk + NumApp)
                Mdls(kk + NumApp).UnitNo = jj + 1
            Next
            NumApp = NumApp + Units(jj).NumMdls
            ' The 4 rows per unit are the name and count rows plus the two rows after the model
            ' lines.
            CfgArr(jj + 1) = 4 + Units(jj).NumMdls
            ii = ii + CfgArr(jj + 1)
        Next
        msgStr = msgStr & "The total number of apps is " & NumApp & vbCrLf

        ' A rejected file does not update CfgFileDate, so it is parsed again on every call until
        ' it is accepted.
        If RemoteSvrIP <> CustomerInfo.LicenseIP Or tmpName <> CustomerInfo.LicenseName Then
            msgStr = msgStr & "Warning: The license is only for GALLENEX end-user！" & vbCrLf & "警告:本授权仅供APM使用！其它用户请合法获取您的授权。" & vbCrLf
            Return ReadCfgErstFile
        End If
        ' This check runs only after every model has been loaded.
        If NumApp > CustomerInfo.MaxMdlNum Then
            msgStr = msgStr & "Warning: Total number of applications is over limit (" & CustomerInfo.MaxMdlNum & ")." & vbCrLf & "警告:在线应用已经超过授权数量(" & CustomerInfo.MaxMdlNum & ")。" & vbCrLf
            Return ReadCfgErstFile
        End If
        ' store what the cfg file time
        CfgFileDate = CfgFileTime.LastWriteTime
        ' CfgFileDate is already set at this point, so a failure here is not retried until the
        ' file changes again.
        If Not CreateTagList4WriteBufferFile() Then
            msgStr = msgStr & "Error: Create tag list for Write-Buffer File failed. " & vbCrLf
            Return ReadCfgErstFile
        End If
        ' The next successful CreateWritebufferFile sends the limit values once.
        firstCreateWritebufferFileFlag = True
        msgStr = msgStr & "Write(Once)-buffer file/ Dbl tag list: " & vbCrLf & tagList4WriteBufferOnce(0) & vbCrLf
        msgStr = msgStr & "Write(Once)-buffer file/ String tag list: " & vbCrLf & tagList4WriteBufferOnce(1) & vbCrLf
        msgStr = msgStr & "Write(EachCycle)-buffer/ file Dbl tag list: " & vbCrLf & tagList4WriteBufferEachcycle(0) & vbCrLf
        msgStr = msgStr & "Write(EachCycle)-buffer file/ String tag list: " & vbCrLf & tagList4WriteBufferEachcycle(1) & vbCrLf
        ReadCfgErstFile = True

        msgStr = msgStr & "Load expert cfg file successfully: " & CfgFileName & " " & CfgFileDate & vbCrLf
        Return ReadCfgErstFile
Err:    msgStr = msgStr + "Error: ReadCfg function exception error." + vbCrLf
        Return ReadCfgErstFile
    End Function


    ''' <summary>
    ''' Predicted time, in hours, until the alert index reaches zero, limited to 0 to MaxPredTime.
    ''' LastUnchangedIndx and LastTime are passed ByRef and are updated for the caller.
    ''' </summary>
    Function Pred_Time(ByVal CurntIndx As Double, ByRef LastUnchangedIndx As Double, ByRef LastTime As Date, ByVal LastPredT As Double, ByVal Filter As Double, ByVal MaxPredTime As Double, ByVal DeadBand As Double) As Double
        ' Update the new pattern prediction time
        ' 1.  Compute the delta time between successive invocations
        ' 2.  COMPUTE the slope of the  Alert Index versus time plot over the prediction frame
        ' 3.  Scale PtnIndx so we slide from 0 - 100 between AlarmLMT and PredtimeLMT
        ' 4.  Define the success and equipment fail limits
        ' 5.  Apply the filter as defined by filt_lag.
        ' 6.  Check for out of bounds results

        Dim deltime As Double                  ' delta time to the prior `invocation
        ' Despite its name, deltime below holds the rate of change of the index per hour.
        Dim limDeltime As Double               ' limited delta time to the maximum time for prediction
        Dim Predictr As Double                 ' slope of the prediction line
        Dim frcst_time As Double               ' rate of change of indx with time, using the last indx
        Dim MinIdx As Double
        Dim Retn As Double
        On Error GoTo Err
        Retn = LastPredT

        ' Get elapsed time since last index change
        Dim elapsedTime As Double
        ' Elapsed time is measured from the old LastTime before the dead-band logic may reset it.
        ' It is converted from seconds to hours and capped at MaxPredTime.
        elapsedTime = DateDiff(Microsoft.VisualBasic.DateInterval.Second, LastTime, Now)
        elapsedtime = elapsedTime / 3600
        elapsedTime = IIf(elapsedTime > MaxPredTime, MaxPredTime, elapsedTime)
        ' checking the index deadband
        If Math.Abs(CurntIndx - LastUnchangedIndx) < DeadBand Then ' try following
            ' A small change on an index above twice the dead band keeps the baseline and its
            ' time, so slow drifts add up. Setting MinIdx to the current value makes the rate
            ' zero.
            If CurntIndx > (2 * DeadBand) Then
                MinIdx = CurntIndx
            Else
                MinIdx = LastUnchangedIndx
                 LastUnchangedIndx = CurntIndx
                LastTime = Now
            End If
        Else
            ' A change of at least the dead band becomes the new baseline, and the time restarts
            ' from now.
            MinIdx = LastUnchangedIndx
            LastUnchangedIndx = CurntIndx
            LastTime = Now
        End If

        ' Compute deltime as the difference between the system clock and the prior invocation
        deltime =(CurntIndx -minIdx) / (elapsedTime + 0.0001) ' rate of change of index from current point

        ' A rising index adds a fixed increment to the previous prediction.
        If deltime > 0 Then
            frcst_time = LastPredT + 0.050001000000000004 ' adding the time interval for last index
        Else
            If deltime < 0 Then
                ' A falling index projects to zero: the index divided by the fall rate. Example:
                ' index 50 with the baseline at 60 two hours ago gives a rate of -5 per hour and a
                ' prediction of about 10 hours.
                frcst_time = (CurntIndx - 0) / (Math.Abs(deltime) + 0.0001) ' run thru current point to zero line
            Else ' Delta time equals zero then report
                If CurntIndx <= 0 Then ' check the special case of both current and prior index at zero
                    ' An index at or below zero that is not changing means zero time remains.
                    frcst_time = 0
                Else
                    ' A flat positive index adds a smaller fixed increment.
                    frcst_time = LastPredT + 0.016667
                End If
            End If
        End If

        ' Checking the limit of eclipsed time and predict time
        frcst_time = IIf(frcst_time <= 0, 0, _
          IIf(frcst_time > MaxPredTime, MaxPredTime, frcst_time))
        ' Apply the filter
        frcst_time = LastPredT * Filter + (1 - Filter) * frcst_time
        ' The result is clamped again after filtering, so the caller always gets a value from 0 to
        ' MaxPredTime.
        Retn = IIf(frcst_time > MaxPredTime, MaxPredTime, _
            IIf(frcst_time < 0, 0, frcst_time))
        Return Retn

Err:    Retn = LastPredT
        msgStr = msgStr + "Error: Pred_Time function exception error." + vbCrLf
        Return Retn
    End Function

    Function Alert_Index(ByVal AxisX As Double, _
        ByVal AxisY As Double, _
        ByVal AxisZ As Double, _
        ByVal CurntX As Double, _
        ByVal CurntY As Double, _
        ByVal CurntZ As Double, _
        ByVal LastIndx As Double, _
        ByVal Filter As Double, _
        ByVal Compst As Double, _
        ByVal ZeroPoint As Double) As PMLib32.PMLib.PMReturn_Struct
        ' Update the new location of a PMod in three- or two-dimesional space,using three projections
        ' 1.  Compute the zero point
        ' 2.  Compute the angles in spherical coordinates
        ' 3.  Compute the distance from the center to the best circle in three s(two) dimensional space
        ' 4.  Find X', Y', Z' that form the back circle
        ' 5.  Compute the distance between the back circle to the center in each projection
        ' 6.  Compute the index
        ' 7.  Put the top point or take the minimum of all three projections as the PMod index
        ' 8.  Apply the filter as defined by filt_lag.

        Dim XYRadius As Double
        ' Each radius below is an index from 0 to 100 for one projection plane. Theta is
        ' overwritten by every CoordinateCalc call and is not read.
        Dim XZRadius As Double
        Dim YZRadius As Double
        Dim OutboundO As Double
        Dim Theta As Double
        Dim BkCirX As Double
        Dim BkCirY As Double
        Dim BkCirZ As Double
        Dim MinIdx As Double
        Dim tmpClsa As PMLib32.PMLib.PMReturn_Struct
        Dim Retn As PMLib32.PMLib.PMReturn_Struct

        On Error GoTo Err
        ' This default is returned if an error happens.
        Retn.Retn1 = LastIndx   ' default return value
        Retn.RetnSts = 0

        ' Find XY radius
        If Not CoordinateCalc(AxisX, AxisY, CurntX, CurntY, Theta, BkCirX, BkCirY) Then
            ' A projection that fails takes the previous index, so it does not pull the minimum
            ' down.
            XYRadius = LastIndx
            msgStr = msgStr + "Can't get location on circle borderline on XY!" + vbCrLf
        Else
            ' This is the squared distance of the point from the origin, as a percentage of the
            ' squared distance of the ellipse boundary along the same direction, divided by
            ' Compst. Example: a point halfway to the boundary with Compst 1 gives 25.
            OutboundO = (100 * (CurntX ^ 2 + CurntY ^ 2)) / (((BkCirX ^ 2) + (BkCirY ^ 2) + 0.000001) * Compst)
            ' ZeroPoint rescales the result so that 100 stays at the centre. Example: 25 with
            ' ZeroPoint 0 gives about 75. With ZeroPoint 50 it gives 150, which is clamped to 100.
            OutboundO = (100 * (100 - OutboundO)) / (100.0001 - ZeroPoint)
            XYRadius = IIf(OutboundO < 0, 0, IIf(OutboundO > 100, 100, OutboundO))
        End If

        If Not CoordinateCalc(AxisX, AxisZ, CurntX, CurntZ, Theta, BkCirX, BkCirZ) Then
            XZRadius = LastIndx
            msgStr = msgStr + "Can't get location on circle borderline on XZ!" + vbCrLf
        Else
            OutboundO = (100 * (CurntX ^ 2 + CurntZ ^ 2)) / (((BkCirX ^ 2) + (BkCirZ ^ 2) + 0.000001) * Compst)
            OutboundO = (100 * (100 - OutboundO)) / (100.0001 - ZeroPoint)
            XZRadius = IIf(OutboundO < 0, 0, IIf(OutboundO > 100, 100, OutboundO))
        End If

        If Not CoordinateCalc(AxisY, AxisZ, CurntY, CurntZ, Theta, BkCirY, BkCirZ) Then
            YZRadius = LastIndx
            msgStr = msgStr + "Can't get location on circle borderline on YZ!" + vbCrLf
        Else
            OutboundO = (100 * (CurntY ^ 2 + CurntZ ^ 2)) / (((BkCirY ^ 2) + (BkCirZ ^ 2) + 0.000001) * Compst)
            OutboundO = (100 * (100 - OutboundO)) / (100.0001 - ZeroPoint)
            YZRadius = IIf(OutboundO < 0, 0, IIf(OutboundO > 100, 100, OutboundO))
        End If

        ' Without a Z axis only the XY plane counts. RetnSts 1 then turns into 0 below.
        If AxisZ > 0.001 Then
            tmpClsa = FindMin(XYRadius, XZRadius, YZRadius)
        Else
            tmpClsa.Retn1 = XYRadius
            tmpClsa.RetnSts = 1
        End If
        ' FindMin takes the first of any equal minima, so XY wins a tie over XZ, and XZ over YZ.
        MinIdx = tmpClsa.Retn1
        ' Smoothing works as in OPT_Index: Filter 0 uses the new minimum only.
        Retn.Retn1 = (LastIndx * Filter) + ((1 - Filter) * MinIdx)
        Retn.RetnSts = tmpClsa.RetnSts - 1  ' 0 means xy, 1 means xz, 2 means yz
        Return Retn
Err:    Retn.Retn1 = LastIndx
        Retn.RetnSts = 0
        msgStr = msgStr + "Error: Alert_Index function exception error." + vbCrLf
        Return Retn
    End Function

    ' Coordinate calculation
    Function CoordinateCalc(ByVal MajorAxis As Double, ByVal MinorAxis As Double, ByVal X As Double, ByVal Y As Double, ByRef Angle As Double, ByRef CorX As Double, ByRef CorY As Double) As Boolean
        ' Finds where the ray from the origin through (X, Y) meets the ellipse with semi-axis
        ' MajorAxis along X and MinorAxis along Y. It returns False only through the error path.
        On Error GoTo Err
        Dim Hypotenuse As Double
        CoordinateCalc = False
        Angle = 0
        CorX = MajorAxis
        CorY = 0

        ' Check denomenator = 0
        If Math.Abs(X) < 0.0001 Then
            ' Replacing a near-zero X keeps Atan2 and Tan away from the exact vertical. A point on
            ' the Y axis therefore falls into the first case below.
            X = 0.0001
            If Y > 0 Then
                CorY = MinorAxis
            ElseIf Y < 0 Then
                CorY = -MinorAxis
            Else
                CorY = MinorAxis
            End If
        End If

        ' Get angle 
        Hypotenuse = Math.Atan2(Y, X)
        ' Atan2 returns values from -pi to pi. Shifting negative values gives an angle from 0 up
        ' to, but not including, 2 pi.
        Angle = IIf(Hypotenuse < 0, Hypotenuse + 2 * Math.PI, Hypotenuse)

        Select Case True
            ' Compute the back circle intersection as [x', y', z']  X' = abcosw/[(b)^2+(atanq)^2]^0.5
            ' and y'=x'tanq in 3-d coordinates 
            ' The between line through [x',y',z'] and the origin and the best circle is the shortest distance

            Case (Angle > 0 And Angle < 0.5 * Math.PI) Or (Angle > 1.5 * Math.PI And Angle < 2 * Math.PI)
                ' Intersection with x^2/a^2 + y^2/b^2 = 1 along slope tan(angle) is at x = ab /
                ' sqrt(b^2 + a^2 tan^2). Example: a = 2, b = 1 at 45 degrees gives x = y = 2 /
                ' sqrt(5), about 0.894.
                Hypotenuse = ((MinorAxis ^ 2) + (((MajorAxis * Math.Tan(Angle)) ^ 2))) ^ 0.5
                CorX = (MajorAxis * MinorAxis) / Hypotenuse
                CorY = CorX * Math.Tan(Angle)

            Case (Angle > (0.5 * Math.PI) And Angle < (1.5 * Math.PI))   ' cos w < 0
                Hypotenuse = (((MinorAxis ^ 2) + ((MajorAxis * Math.Tan(Angle)) ^ 2))) ^ 0.5
                ' The same formula with x negative covers the left half. An angle of exactly pi
                ' gives (-MajorAxis, 0).
                CorX = -(MajorAxis * MinorAxis) / Hypotenuse
                CorY = CorX * Math.Tan(Angle)

            Case Angle = 0.5 * Math.PI   ' At positive Y axis
                ' These two cases apply only at exactly pi/2 and 3pi/2, because X is never exactly
                ' zero after the adjustment above.
                CorX = 0
                CorY = MinorAxis

            Case Angle = (1.5 * Math.PI)   ' At negative Y axis
                CorX = 0
                CorY = -MinorAxis

            Case True
                ' Reached when the angle is exactly 0, which means a point on the positive X axis
                ' or at the origin.
                CorX = MajorAxis
                CorY = 0
                Angle = 0
        End Select

        CoordinateCalc = True
        Return CoordinateCalc
Err:    Angle = 0
        CorX = MajorAxis
        CorY = 0
        msgStr = msgStr + "Error: CoordinateCalc function exception error." + vbCrLf
        Return CoordinateCalc
    End Function
    ''' <summary>
    ''' RetnSts is 1, 2 or 3 for whichever of X, Y or Z is largest. A tie keeps the earlier
    ''' argument.
    ''' </summary>
    Function FindMax(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As PMLib32.PMLib.PMReturn_Struct
        Dim Max As Double
        Dim Retn As PMLib32.PMLib.PMReturn_Struct
        Retn.Retn1 = X
        Retn.RetnSts = 1
        Max = X
        If Max < Y Then
            Max = Y
            Retn.RetnSts = 2
        End If
        If Max < Z Then
            Max = Z
            Retn.RetnSts = 3
        End If
        Retn.Retn1 = Max
        Return Retn
    End Function
    ''' <summary>
    ''' RetnSts is 1, 2 or 3 for whichever of X, Y or Z is smallest. A tie keeps the earlier
    ''' argument.
    ''' </summary>
    Function FindMin(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As PMLib32.PMLib.PMReturn_Struct

        Dim Min As Double
        Dim Retn As PMLib32.PMLib.PMReturn_Struct

        Retn.Retn1 = X
        Retn.RetnSts = 1
        Min = X
        If Min > Y Then
            Min = Y
            Retn.RetnSts = 2
        End If
        If Min > Z Then
            Min = Z
            Retn.RetnSts = 3
        End If
        Retn.Retn1 = Min
        Return Retn

    End Function
    ''' <summary>
    ''' Steady-state index, built like OPT_Index but measuring the distance from the last
    ''' coordinates the caller passes in. No movement gives 100.
    ''' </summary>
    Function SS_Index(ByVal AxisX As Double, _
        ByVal AxisY As Double, _
        ByVal AxisZ As Double, _
        ByVal CurntX As Double, _
        ByVal CurntY As Double, _
        ByVal CurntZ As Double, _
        ByVal LastX As Double, _
        ByVal LastY As Double, _
        ByVal LastZ As Double, _
        ByVal LastIndx As Double, _
        ByVal Filter As Double, _
        ByVal Compst As Double, _
        ByVal DB As Double) As Double

        Dim tmpDatum As Double
        ' The maximum movement is twice the largest axis times Compst. The small constant prevents
        ' division by zero.
        Dim tmpDatumMax As Double = (2 * FindMax(AxisX, AxisY, AxisZ).Retn1) * Compst + 0.000001
        Dim tmpDatumLSL As Double
        Dim tmpDatumUSL As Double
        Dim Retn As Double

        On Error GoTo Err
        ' On any error the previous index is returned unchanged.
        Retn = LastIndx
        ' Compute the datum
        If AxisZ > 0.001 Then
            ' Z is included only when the Z axis is configured above 0.001.
            tmpDatum = ((CurntX - LastX) ^ 2 + (CurntY - LastY) ^ 2 + (CurntZ - LastZ) ^ 2) ^ 0.5
        Else
            tmpDatum = ((CurntX - LastX) ^ 2 + (CurntY - LastY) ^ 2) ^ 0.5
        End If

        ' compute the index
        tmpDatumLSL = (100 * (tmpDatum / tmpDatumMax))  ' distance to max dist percentage
        ' Movement within DB percent of the maximum counts as none. Larger movement is reduced by
        ' that amount, as in the OPT_Index example.
        tmpDatum = IIf(tmpDatumLSL <= DB, 0, tmpDatum - ((DB * tmpDatumMax) / 100)) ' Calc distance of exceeding DB
        ' Movement beyond the maximum gives a negative value, which the next line clamps to 0.
        tmpDatumUSL = (100 * ((tmpDatumMax - tmpDatum) / tmpDatumMax)) ' Compute the index
        tmpDatumLSL = IIf((tmpDatumUSL < 0), 0, tmpDatumUSL)


        ' Update filter output
        Retn = LastIndx * Filter + (1 - Filter) * tmpDatumLSL
        ' Smoothing works as in OPT_Index: Filter 1 keeps LastIndx.
        Return Retn

Err:    Retn = LastIndx
        msgStr = msgStr + "Error: SS_Index function exception error." + vbCrLf
        Return Retn
    End Function

    ''' <summary>
    ''' EFC21ConnectCount counts consecutive checks that found no connection. It is reset to 0 as
    ''' soon as a check finds one.
    ''' </summary>
    Sub CheckEFC21Connect()
        On Error GoTo Err
        If Not EFC21Dll.EFC21_GetConnectStatus Then
            PMDll.WriteMsgFile(MsgFileName, "Error:EforceCon Svr is not connected. Try times=" & EFC21ConnectCount)
            ' The stale session is closed before the new connection attempt.
            EFC21Dll.EFC21_Disconnect()
            If EFC21Dll.EFC21_Connect(RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun, TimerCounter) > 0 Then
                PMDll.WriteMsgFile(MsgFileName, "Found EforceCon Svr and connecting.")
            Else
                PMDll.WriteMsgFile(MsgFileName, "Error: Connect to EforceCon Svr failed: " + RemoteSvrIP)
            End If
            ' The count rises whether or not the new connection attempt succeeded.
            EFC21ConnectCount = EFC21ConnectCount + 1
        Else
            If EnableDebug Then PMDll.WriteMsgFile(MsgFileName, vbCrLf + "EforceCon Svr connect status is good.")
            EFC21ConnectCount = 0
        End If
        Exit Sub
Err:    If EnableDebug Then PMDll.WriteMsgFile(MsgFileName, "Error: sub CheckEFC21Connect failed.")
    End Sub
    Sub ReadMdlCfg(ByVal MdlNumber As Integer)
        On Error GoTo Err
        Dim MdlCfgFile As IO.FileInfo
        Dim MdlCfgName As String
        Dim tmpMatrixStr As String
        Dim tmpRowStr() As String
        Dim tmpColStr() As String
        Dim jj As Integer

        ' All model folders come from RootPath and the model name.
        Mdls(MdlNumber).PathDataSrc = RootPath + "APP\" + Mdls(MdlNumber).NameMdl + "\DataSrc\"
        Mdls(MdlNumber).PathMdl = RootPath + "APP\" + Mdls(MdlNumber).NameMdl + "\MDL\"
        Mdls(MdlNumber).PathOutput = RootPath + "APP\" + Mdls(MdlNumber).NameMdl + "\Output\"

        MdlCfgName = Mdls(MdlNumber).PathMdl + Mdls(MdlNumber).NameMdl + ".expt"
        MdlCfgFile = My.Computer.FileSystem.GetFileInfo(MdlCfgName)
        ' An unchanged .expt file leaves the model as it is, including its tag names and arrays,
        ' and the routine exits.
        If MdlCfgFile.LastWriteTime = Mdls(MdlNumber).CfgDate Then
            Exit Sub
        Else
            tmpMatrixStr = My.Computer.FileSystem.ReadAllText(MdlCfgName, System.Text.Encoding.UTF8)
            ' Rows 0 to 23 each hold "label,value" with the value in column 1, in the fixed order
            ' assigned below. CDbl uses the current culture's number format.
            tmpRowStr = Split(tmpMatrixStr, vbCrLf)
            tmpColStr = Split(tmpRowStr(0), ",") ' extract Pred time
            Mdls(MdlNumber).PredMaxTime = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(1), ",")
            Mdls(MdlNumber).PredFilter = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(2), ",")
            Mdls(MdlNumber).PredDB = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(3), ",")
            Mdls(MdlNumber).PredTAlmLmt = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(4), ",")
            Mdls(MdlNumber).PredTPreAlmLmt = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(5), ",")
            Mdls(MdlNumber).AlertZero = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(6), ",")
            Mdls(MdlNumber).AlertFilter = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(7), ",")
            Mdls(MdlNumber).AlertComp = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(8), ",")
            Mdls(MdlNumber).AlertAlmLmt = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(9), ",")
            Mdls(MdlNumber).AlertPreAlmLmt = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(10), ",")
            Mdls(MdlNumber).SSFilter = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(11), ",")
            Mdls(MdlNumber).SSComp = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(12), ",")
            Mdls(MdlNumber).SSDb = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(13), ",")
            Mdls(MdlNumber).SSAlmLmt = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(14), ",")
            Mdls(MdlNumber).SSPreAlmLmt = CDbl(tmpColStr(1))

            tmpColStr = Split(tmpRowStr(15), ",")
            Mdls(MdlNumber).OPTFilter = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(16), ",")
            Mdls(MdlNumber).OPTComp = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(17), ",")
            Mdls(MdlNumber).OPTDb = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(18), ",")
            Mdls(MdlNumber).OPT_X = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(19), ",")
            Mdls(MdlNumber).OPT_Y = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(20), ",")
            Mdls(MdlNumber).OPT_Z = CDbl(tmpColStr(1))

            tmpColStr = Split(tmpRowStr(21), ",")
            Mdls(MdlNumber).X_Length = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(22), ",")
            Mdls(MdlNumber).Y_Length = CDbl(tmpColStr(1))
            tmpColStr = Split(tmpRowStr(23), ",")
            Mdls(MdlNumber).Z_Length = CDbl(tmpColStr(1))
            ' The date is stored only after all 24 rows have been parsed. A failure leaves the old
            ' date, so the file is read again next time.
            Mdls(MdlNumber).CfgDate = MdlCfgFile.LastWriteTime
        End If
        ' Create tag list
        ReDim Mdls(MdlNumber).TagPC(3)
        ' The model name must contain "_". Its first two parts form the tag prefix, and any
        ' further parts are ignored. Example: "U1_M1" gives "U1\M1_PC1.PV".
        tmpColStr = Split(Mdls(MdlNumber).NameMdl, "_")
        For jj = 0 To 2
            ' Each tag ends with "_" plus a suffix that identifies it, so the names below are
            ' unique only within one model.
            Mdls(MdlNumber).TagPC(jj) = tmpColStr(0) + "\" + tmpColStr(1) + "_PC" + CStr(jj + 1) + ".PV"
        Next

        Mdls(MdlNumber).TagMdlSts = tmpColStr(0) + "\" + tmpColStr(1) + "_STATUS.PV"
        ' Alarm Status
        Mdls(MdlNumber).TagLocationFiveStar = tmpColStr(0) + "\" + tmpColStr(1) + "_STATUS.H3"
        Mdls(MdlNumber).TagAngleOfView = tmpColStr(0) + "\" + tmpColStr(1) + "_STATUS.H4"
        Mdls(MdlNumber).TagPredTAlmSts = tmpColStr(0) + "\" + tmpColStr(1) + "_STATUS.H5"
        Mdls(MdlNumber).TagSSAlmSts = tmpColStr(0) + "\" + tmpColStr(1) + "_STATUS.L3"
        Mdls(MdlNumber).TagAlertAlmSts = tmpColStr(0) + "\" + tmpColStr(1) + "_STATUS.L4"
        ' Alarm Index
        Mdls(MdlNumber).TagOPT = tmpColStr(0) + "\" + tmpColStr(1) + "_ALMIND.H3"
        Mdls(MdlNumber).TagSS = tmpColStr(0) + "\" + tmpColStr(1) + "_ALMIND.H4"
        Mdls(MdlNumber).TagAlert = tmpColStr(0) + "\" + tmpColStr(1) + "_ALMIND.H5"
        Mdls(MdlNumber).TagPredT = tmpColStr(0) + "\" + tmpColStr(1) + "_ALMIND.PV"
        ' New model added new items
        Mdls(MdlNumber).TagPtnIndex = tmpColStr(0) + "\" + tmpColStr(1) + "_PC1.HH"
        Mdls(MdlNumber).TagRiskLevel = tmpColStr(0) + "\" + tmpColStr(1) + "_X1.H3"
        Mdls(MdlNumber).TagRiskPerct = tmpColStr(0) + "\" + tmpColStr(1) + "_X1.HH"

        Mdls(MdlNumber).TagInitElapesdTime = tmpColStr(0) + "\" + tmpColStr(1) + "_ALMIND.HH"
        Mdls(MdlNumber).TagAxisXDirect1 = tmpColStr(0) + "\" + tmpColStr(1) + "_X1.PV"
        Mdls(MdlNumber).TagAxisYDirect1 = tmpColStr(0) + "\" + tmpColStr(1) + "_Y1.PV"
        Mdls(MdlNumber).TagAxisZDirect1 = tmpColStr(0) + "\" + tmpColStr(1) + "_Z1.PV"
        Mdls(MdlNumber).TagAxisXDirect2 = tmpColStr(0) + "\" + tmpColStr(1) + "_X2.PV"
        Mdls(MdlNumber).TagAxisYDirect2 = tmpColStr(0) + "\" + tmpColStr(1) + "_Y2.PV"
        Mdls(MdlNumber).TagAxisZDirect2 = tmpColStr(0) + "\" + tmpColStr(1) + "_Z2.PV"
        ' Alarm Parameters
        Mdls(MdlNumber).TagAlertAlmLmt = tmpColStr(0) + "\" + tmpColStr(1) + "_PC1.L5"
        Mdls(MdlNumber).TagAlertPreAlmLmt = tmpColStr(0) + "\" + tmpColStr(1) + "_PC1.L4"
        Mdls(MdlNumber).TagSSAlmLmt = tmpColStr(0) + "\" + tmpColStr(1) + "_PC1.L3"
        Mdls(MdlNumber).TagSSPreAlmLmt = tmpColStr(0) + "\" + tmpColStr(1) + "_PC1.H5"
        Mdls(MdlNumber).TagPredTAlmLmt = tmpColStr(0) + "\" + tmpColStr(1) + "_PC1.H4"
        Mdls(MdlNumber).TagPredTPreAlmLmt = tmpColStr(0) + "\" + tmpColStr(1) + "_PC1.H3"
        ReDim Mdls(MdlNumber).PMCoordinate(3)  ' Set range for most volatile SS
        ' This resets the steady-state history whenever the model file is reloaded.
        ReDim Mdls(MdlNumber).LastPMCoord(3, NumInterval4SS + 1) ' Create a array for last SS ***

        msgStr = msgStr & "Model cfg updating completed: " & MdlCfgName & vbCrLf
        Exit Sub
Err:    msgStr = msgStr & "Error: ReadMdlCfg function exception error: " & MdlCfgName & vbCrLf
    End Sub
End Module
