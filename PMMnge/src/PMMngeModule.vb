' Holds the program-wide state shared by the manager: label arrays for the parameter editors,
' project and connection settings, the Units table, tag name buffers and tree-selection indexes.
' Three routines work on Units(...).MdlPara(...) in place and report problems through
' Form1.ShowMsg. PreAlmLimitCalc derives one input's pre-alarm thresholds from its alarm limits
' and effectiveness percentages. CreateSafeMdl overwrites a model's means, weights, optimum values
' and PC loading matrix with a fixed synthetic pattern. SetEmul gathers a base value for each
' output tag from one of three sources, widens it into a high/low band, and writes that band into
' every model output carrying the same tag.
Imports System.Threading
Imports System.Math
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports System.Text

Partial Module PMMngeModule
    ''' <summary>
    ''' CreateSafeMdl writes these three constants into every input of the model it rebuilds, so all
    ''' inputs end up identical: mean 50, weight 1, optimum 55.
    ''' </summary>
    Public Const SafeMean As Double = 50
    Public Const SafeWeight As Double = 1
    Public Const SafeOptVal As Double = 55

    Public DeveloperMode As Boolean = False

    ''' <summary>
    ''' Maps a loop position to a slot in Units; SetEmul walks positions 0 to NumUnit-1 and reads
    ''' Units(ActUnit(position)), so entries past NumUnit-1 are ignored there. The array has 101
    ''' slots (0 to 100).
    ''' </summary>
    Public ActUnit(100) As Integer                  ' List the active unit to work
    Public ActNum As Integer                        ' Number of active units in the project 
    Public SelectedUnitIndex As Integer  '#### index of panel for the selected unit (listBox1)

    ''' <summary>
    ''' NumRtTag and NumHisTag start at zero, as do the Act* counterparts, and AllRtTag/AllHisTag
    ''' are fixed buffers; nothing in this module updates them.
    ''' </summary>
    Public NumRtTag As Long = 0             ' Number of setting dynamic tags
    Public NumHisTag As Long = 0             ' Number of setting historic tags
    Public ActNumRtTag As Long = 0          ' Actual number of setting dynamic tags
    Public ActNumHisTag As Long = 0             'Actual number of setting historic tags
    ''' <summary>
    ''' VB array bounds are inclusive, so each buffer has 50001 slots (0 to 50000).
    ''' </summary>
    Public AllRtTag(50000) As String   ' All setting dynamic tags name in the current project 
    Public AllHisTag(50000) As String  '　All setting historic tags name in the current project 

    Public SelectedInputNo As Integer = 0 ' Selected Input/Output number for tag import
    Public FirstRun As Boolean = True ' Check if PM manager running first time ?
    Public theLastNode As TreeNode
    ''' <summary>
    ''' These four indexes start at -1, which lies outside every 0-based array index used here.
    ''' </summary>
    Public UnitCopied As Integer = -1
    Public AppCopied As Integer = -1
    Public UnitPastedTo As Integer = -1
    Public AppPastedTo As Integer = -1

    ''' <summary>
    ''' Label text for the editors; the ranges in brackets are only text, and none of the routines
    ''' in this module check them.
    ''' </summary>
    Public SimuDesc() As String = {"Simulation tag No. ", _
                                "Max Amplitude of sine", _
                                "Period (minute)", _
                                "Phase angle (0-360)", _
                                "White noise (>=0)", _
                                "Min Amplitude"}

    Public PatternDesc() As String = {"Application name", _
                                "Pattern idx. zero(0-100)", _
                                "Filter for PTN idx.(0-1)", _
                                "Comp. factor of PTN idx.(>0)", _
                                "Alarm limit of PTN idx.(0-100)", _
                                "Early warning limit of PTN idx.(0-100)", _
                                "Filter for STB idx.(0-1)", _
                                "Comp. factor of STB idx.(>0)", _
       "DB of STB idx.(0-100)", _
                                "Alarm limit of STB idx.(0-100)", _
                                "Early warning limit of STB idx.(0-100)", _
                                "Filter for OPT idx.(0-1)", _
                                "Comp. factor of OPT idx.(>0)", _
                                "DB of OPT idx.(0-100)", _
                                "Filter for predictive time(0-1)", _
                                "DB of predictive time(0-100)", _
        "Alarm limit of predictive time(minute)", _
        "Early warning limit of predictive time(minute)", _
                                "Predictable time zone(hrs)", _
                                "Standard Spd Factor (0-1)", _
                                "Spare parameter", _
                                "Spare parameter"}

    Public MdlDesc() As String = {"No.", _
                                "NAME", _
                                "Means", _
                                "Weights", _
                                "X-Parameters", _
                                "Y-Parameters", _
                                "Z-Parameters", _
                                "Opt values", _
                                "Allowance", _
                                "Tag", _
                                "Description", _
                                "Operation"}

    Public AppDesc() As String = {"Application name", _
                                    "Application description(no comma)", _
                                    "Position No.", _
                                    "Enable 'RUN'/'STOP'", _
                                    "Exec. period(interval=10s)", _
                                    "Exec. offset(interval=10s)", _
                                    "Initialization time zone(minute)", _
                                    "Box border(x,y,z)", _
                                    "Opt center(x,y,z)", _
                                    "Enable Optimization('Y'/'N')", _
                                    "Starting condition('Tag No.,Value')", _
                                    "Enable alarm msg email('Y'/'N')", _
                                    "Enable pre-alert msg email('Y'/'N')", _
                                    "Enable SS alarm msg email('Y'/'N')", _
                                    "Enable SS pre-alert msg email('Y'/'N')", _
                                    "Process type ('C'ontinue / 'B'atch)", _
                                    "Enable RTO controller function ('Y'/'N')", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Number of variables", _
                                    "Name of tag no. "}    ' Model parameters Name

    ''' <summary>
    ''' Read once, when the module's fields are initialized.
    ''' </summary>
    Public StartupPath As String = Application.StartupPath        ' Path of EXE file
    Public NumUnit As Integer = 1           ' Number of Units in a project 
    Public NumUnitAssessed As Integer = 1           ' Number of Units assessed in a project 
    Public PrjPath As String              ' Project path 
    Public PMDataCollectCfgName As String = "PMDataCollect.cfg"
    Public PMPtnEngineCfgName As String = "PMPtnEngine.cfg"
    Public PMPtnExpertCfgName As String = "PMPtnExpert.cfg"
    Public PMPtnRateCfgName As String = "PMPtnRate.cfg"
    Public PMPtnSimuCfgName As String = "PMPtnSimu.cfg"

#If False Then
    ''' <summary>
    ''' This block sits inside #If False, so the compiler skips it and these declarations have no
    ''' effect; the Units array below takes its element type from the compiled Unit_Str.
    ''' </summary>
    Public Structure Unit_Str   ' Structure for unit
        Dim NumMdl As Integer                   ' Number of models 
        Dim NumMdlAssessed As Integer   ' Number of models assessed 
        Dim NameUnit As String           ' Name of the unit
        Dim DescUnit As String             '　Description of the unit
        Dim Shifts As Integer       ' Number of shifts per day
        Dim SftDuration As Double '　Shift dutation hour 
        Dim SftTable() As Integer    ' Shift schedule
        Dim Grps As Integer          '　Number of groups 
        Dim NameGrp() As String     ' Group name
        Dim NewData As Boolean    ' If there is new data to be updated
        Dim StartDate As Date   ' Start date of SftTable
        Dim EnTdyRep As Boolean 'Enable or disable send daily report email
        Dim EnWkyRep As Boolean 'Enable or disable send weekly report email
        Dim EnMtlyRep As Boolean 'Enable or disable send monthly report email
        Dim EnQuatlyRep As Boolean 'Enable or disable send quarterly report email
        Dim EnAnulRep As Boolean 'Enable or disable send annualy report email
        Dim SftRep As Boolean
        Dim emlTo As String
        Dim emlCc As String
        Dim emlSet As String
        Dim NumPos As Integer
        Dim PosNo() As Integer
        Dim PosName() As String
        Dim PosSafeWt() As Double
        Dim PosStbWt() As Double
        Dim PosOptWt() As Double
        Dim UnitStat() As Boolean
        Dim UnitWt() As Double

        Dim MdlPara() As MdlStr ' Structure for model models parameter
    End Structure
#End If
    ''' <summary>
    ''' 101 unit slots (0 to 100); every routine below indexes it directly, so an out-of-range unit
    ''' number raises an exception that lands in that routine's Catch.
    ''' </summary>
    Public Units(100) As Unit_Str
    Public UnitDesc() As String = {"Unit name", _
        "Unit Desc (no comma)", _
                                        "Number of Apps in the unit", _
                                        "Number of grps:names", _
                                        "Number of shifts/day:hrs", _
                                        "Shift table (one recycle period)", _
                                        "Start Date of the table(y/m/d hh:mm:ss)", _
                                        "Enable shift report('Y'/'N')", _
                                        "Enable daily report('Y'/'N')", _
                                        "Enable weekly report('Y'/'N')", _
                                        "Enable monthly report('Y'/'N')", _
                                        "Enable quarterly report('Y'/'N')", _
                                        "Enable annual report('Y'/'N')", _
                                        "Report To email address", _
                                        "Report Cc email address", _
                                        "Email Signature", _
                                        "Number of applications assessed", _
                                        "'s unit-wt", _
                                        "Number of position:names", _
                                        "Position No. ", _
                                        "'s position-wt of 'Safe,STB,Opt'"}

    Public LabelDesc() As String = {"Model", "Data Source", _
                                "Pattern", "Simulation"}
    Public DataCollectionDesc() As String = {"Preprocessing tag No. ", _
                                             "Enable ROC detection ('Y'/'N')", _
                                             "Up lim of ROC(+change/min)", _
                                             "Down lim of ROC(-change/min)", _
                                             "Duration of ROC(exec. period)", _
                                             "Engineering high limit", _
                                             "Engineering low limit", _
                                             "Enable OPR lims detection ('Y'/'N')", _
                                             "Operation high limit", _
                                             "Operation low limit", _
                                             "Transform 'L'inear/Nonlin'E'ar/Nonlinear wo 'S'TD/'N'ull", _
                                             "Delay time(minute)", _
                                             "Low pass filer (0~1)", _
                                             "High pass filter (0~1)", _
                                             "WMA duration(minute)", _
                                             "Max WMA coefficient", _
                                             "Min WMA coefficient", _
                                             "Alarm high limit", _
                                             "Effectiveness of PreAlarm of high limit (0-100%)", _
                                             "PreAlarm value of alarm high limit", _
                                             "Alarm low limit", _
                                             "Effectiveness of PreAlarm of low limit (0-100%)", _
                                             "PreAlarm value of alarm low limit", _
                                             "Spare parameter1", _
                                             "Spare parameter2", _
                                             "Spare parameter3", _
                                             "Spare parameter4", _
                                             "Spare parameter5", _
                                             "Spare parameter6", _
                                             "Spare parameter7", _
                                             "Spare parameter8", _
                                             "Spare parameter9"}
    Public MainDesc() As String = {"Project name", _
                                    "GALLENEX server IP4", _
                                    "GALLENEX server port", _
                                    "OPC DA program ID", _
                                    "Refresh configuration rate(minute)", _
                                    "Mode: 'A'ctual/'E'mulational", _
                                    "Number of applications", _
                                    "Number of inputs", _
                                    "Number of units", _
                                    "Number of applications assessed", _
                                    "GALLENEX web service server port", _
                                    "Web service connection speed factor (>0 and max=1)", _
                                    "Web service scan period (1~60 Seconds)", _
                                    "Select connection mode: 0-web service, 1-API, 2-OPC", _
                                    "Web service R/W sleep factor (>0)", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Spare parameter", _
                                    "Total number of units", _
                                    "Debug switch. (Y or N)"}

    ' Project basic setting parameters
    Public gallenexWebServiceSvrPort As Integer = 8080   ' gallenex web service server communication port 
    Public dataBlockSizeFactor As Double = 1.0      ' data block size factor for web service , max = 1
    Public webServiceScanFactor As Integer = 5      ' Web service scan period (Second)
    Public connectionMode As Integer = 0    ' Connection mode between APMnge and GALLENEXWeb. 0-web service, 1-API, 2-OPC
    Public webServiceRW_WaitCoe As Double = 1.0 ' web service read/write sleep factor 
    Public sparePara16 As String = "spare par 16"
    Public sparePara17 As String = "spare par 17"
    Public sparePara18 As String = "spare par 18"
    Public sparePara19 As String = "spare par 19"
    Public sparePara20 As String = "spare par 20"
    Public sparePara21 As String = "spare par 21"
    Public sparePara22 As String = "spare par 22"
    Public sparePara23 As String = "spare par 23"
    Public sparePara24 As String = "spare par 24"
    Public sparePara25 As String = "spare par 25"
    Public sparePara26 As String = "spare par 26"
    Public sparePara27 As String = "spare par 27"
    Public sparePara28 As String = "spare par 28"
    Public debugDataCollect As String     ' debug data collection switch 

    Public GALLENEXSvrIP As String = "1.1.1.1"   ' IP address of GALLENEX server 
    Public GALLENEXSvrPort As Integer = 2006     ' Port of GALLENEX Server 
    Public LocalSvrIP As String = "1.1.1.1" ' IP of GALLENEX server 
    Public LocalSvrPort As Integer = 2006     ' Port of GALLENEX server 
    Public OPCProgID As String = "Null" '　Program ID of the RTDB(OPC server)
    Public UpdateRateDC As Integer = 1      ' mins
    Public DebugDC As String = "F"          'In debug mode or Not. (T or F)
    Public NumApp As Integer = 0             ' Total number of applications in the project.
    Public NumAppAssessed As Integer = 0
    Public NumInput As Integer = 0              ' Total number of inputs in the project.
    Public PrjName As String = "NewPrj"     ' Project name 
    Public PrjCfgName As String = "NewPrj.PMprj"   ' File name for the project
    ''' <summary>
    ''' Module fields initialize in textual order, so this copies PrjPath before anything assigns it
    ''' (it is still Nothing). The next two lines copy "NewPrj" and "NewPrj.PMprj". Later changes to
    ''' the originals do not carry over.
    ''' </summary>
    Public newPrjPath As String = PrjPath   ' Project path
    Public newPrjName As String = PrjName   ' New project name
    Public newPrjCfgName As String = PrjCfgName  ' New project file name 
    Public SelectedTreeLvl As Integer       ' 0-root 1- Unit 2-Application 3-name of the function
    Public SelectedRoot As Boolean      ' Selected treeview root
    Public SelectedUnit As Integer      ' Selected Unit
    Public SelectedApp As Integer       ' Selected Application
    Public SelectedChildFolder As Integer       ' Selected childfolder
    Public SelectedTreeIndex As Integer '# Tree Index where is selected 
    Public SelectedParentIndex As Integer '# Tree index for parent node of the selected node 

    ''' <summary>
    ''' Sets PreAlmHigh and PreAlmLow for one input of one model from AlmHigh/AlmLow and the
    ''' effectiveness percentages. Returns True on success. On any exception it shows a warning and
    ''' returns False, and any pre-alarm value already written stays in place.
    ''' </summary>
    Public Function PreAlmLimitCalc(ByVal uNo As Integer, ByVal aNo As Integer, _
                                    ByVal inputNo As Integer) As Boolean

        Dim PreAlmHi As Double    ' % of Safe bandwidth. 
        Dim PreAlmLo As Double    ' % of Safe bandwidth. 
        Dim highLimit As Double, lowLimit As Double
        Dim rangeWid As Double
        Dim result As Boolean = False
        Try
            PreAlmHi = Units(uNo).MdlPara(aNo).AlmHiEffective(inputNo)
            PreAlmLo = Units(uNo).MdlPara(aNo).AlmLowEffective(inputNo)
            highLimit = Units(uNo).MdlPara(aNo).AlmHigh(inputNo)
            lowLimit = Units(uNo).MdlPara(aNo).AlmLow(inputNo)
            ' The four Ifs cover every combination of "high limit at most 888888" and "low limit
            ' at least -888888", so exactly one branch runs. In this first branch both limits are
            ' within those bounds. Example: high 100, low 0, AlmHiEffective 10, AlmLowEffective 20
            ' give a width of 100, PreAlmHigh 100-10=90 and PreAlmLow 0+20=20.
            If (highLimit <= 888888 And lowLimit >= -888888) Then
                rangeWid = highLimit - lowLimit
                ' A width floor of 0.1 keeps the offsets non-zero when the limits are equal or
                ' reversed. Example: high = low = 5 with 10% gives PreAlmHigh 5-0.01 = 4.99.
                If (rangeWid < 0.1) Then rangeWid = 0.1
                Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo) = highLimit - PreAlmHi * rangeWid / 100
                Units(uNo).MdlPara(aNo).PreAlmLow(inputNo) = lowLimit + PreAlmLo * rangeWid / 100
            End If
            ' Both limits lie past the bounds, so the pre-alarm values simply copy the alarm
            ' limits and the percentages are not used.
            If (highLimit > 888888 And lowLimit < -888888) Then
                Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo) = highLimit
                Units(uNo).MdlPara(aNo).PreAlmLow(inputNo) = lowLimit
            End If
            ' Only the high limit is inside the bound, so its own magnitude serves as the width.
            ' Example: high 50, low -999999, 10% gives PreAlmHigh 45, and PreAlmLow stays -999999.
            If (highLimit <= 888888 And lowLimit < -888888) Then
                rangeWid = Abs(highLimit)
                If (rangeWid < 0.1) Then rangeWid = 0.1
                Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo) = highLimit - PreAlmHi * rangeWid / 100
                Units(uNo).MdlPara(aNo).PreAlmLow(inputNo) = lowLimit
            End If
            ' Mirror of the previous branch: |low| is the width. Example: low -20 with 25% gives
            ' PreAlmLow -20 + 5 = -15, and PreAlmHigh copies the high limit.
            If (highLimit > 888888 And lowLimit >= -888888) Then
                rangeWid = Math.Abs(lowLimit)
                If (rangeWid < 0.1) Then rangeWid = 0.1
                Units(uNo).MdlPara(aNo).PreAlmLow(inputNo) = lowLimit + PreAlmLo * rangeWid / 100
                Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo) = highLimit
            End If
            ' Large percentages can make the pre-alarm values cross. Example: width 100, high 100,
            ' low 0, with 60% on each side gives 40 and 60. Here PreAlmHigh is raised to
            ' PreAlmLow, so both end at 60 and high is never below low afterwards.
            If (Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo) < Units(uNo).MdlPara(aNo).PreAlmLow(inputNo)) Then
                Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo) = Units(uNo).MdlPara(aNo).PreAlmLow(inputNo)
            End If
            If (Units(uNo).MdlPara(aNo).PreAlmLow(inputNo) > Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo)) Then
                Units(uNo).MdlPara(aNo).PreAlmLow(inputNo) = Units(uNo).MdlPara(aNo).PreAlmHigh(inputNo)
            End If
            result = True

        Catch ex As Exception
            ' The message indexes Units(uNo).MdlPara(aNo) again to name the model and tag.
            Form1.ShowMsg(vbCrLf & "Warning: Check settings for PRE-ALARM VALUE !" _
                          & Units(uNo).MdlPara(aNo).NameMdl _
                          & " / " & Units(uNo).MdlPara(aNo).TagIn(inputNo))

        End Try
        Return (result)
    End Function

    ''' <summary>
    ''' Rebuilds model Num of unit unitNo as a fixed synthetic model, with no data involved. Returns
    ''' True when done and False after an exception, shown through ShowMsg. Means, Weights, OptVal
    ''' and PC must already be sized for NumInput inputs, and PC must have at least 3 rows.
    ''' </summary>
    Public Function CreateSafeMdl(ByVal unitNo As Integer, _
                                  ByVal Num As Integer) As Boolean
        Dim W As Double, Wx As Double, Wz As Double
        Dim i As Integer
        Dim Nx As Integer, Ny As Integer, Nz As Integer
        CreateSafeMdl = False
        Try
            ' Set weight and mean for substituti use (strategy model)
            ' To create a Safe model for Strategy to substitute.
            For i = 0 To Units(unitNo).MdlPara(Num).NumInput - 1
                Units(unitNo).MdlPara(Num).Means(i) = SafeMean
                Units(unitNo).MdlPara(Num).Weights(i) = SafeWeight
                Units(unitNo).MdlPara(Num).OptVal(i) = SafeOptVal
            Next i

            ' Splits the inputs into three groups X, Y and Z. CInt rounds to the nearest integer,
            ' with halves going to even. Example: 7 inputs give 2.33 → Nx=Ny=2, Nz=3; 5 inputs
            ' give 1.67 → Nx=Ny=2, Nz=1; 1 input gives Nx=Ny=0, Nz=1.
            Nx = CInt(Units(unitNo).MdlPara(Num).NumInput / 3)
            Ny = Nx
            Nz = Units(unitNo).MdlPara(Num).NumInput - Nx - Ny
            ' Each angular step divides a full circle by the size of the two groups that share a
            ' PC row. With 6 inputs, Nx=Ny=Nz=2, so all steps are π/2. A zero group total yields a
            ' Double infinity, not an exception, and in that case the loops using that step run
            ' zero times. So 0 inputs still returns True.
            W = 2 * PI / (Nx + Ny)
            Wx = 2 * PI / (Nx + Nz)
            Wz = 2 * PI / (Ny + Nz)

            ' Row 0 places X and then Y inputs around one circle of radius SafeBaseLoading. Row 1
            ' places X and then Z inputs on a second circle. Row 2 places Y and then Z inputs on a
            ' third. Each group is zero in the one row it does not share. Column index equals
            ' input index.
            For i = 0 To Nx - 1
                Units(unitNo).MdlPara(Num).PC(0, i) = SafeBaseLoading * Cos(W * i)
                Units(unitNo).MdlPara(Num).PC(1, i) = SafeBaseLoading * Sin(Wx * i)
                Units(unitNo).MdlPara(Num).PC(2, i) = 0
            Next i
            ' Y columns follow the X columns in row 0, continuing from angle W*Nx. With 6 inputs,
            ' row 0 becomes cos 0, cos π/2, cos π, cos 3π/2 = 1, 0, -1, 0.
            For i = 0 To Ny - 1
                Units(unitNo).MdlPara(Num).PC(0, i + Nx) = SafeBaseLoading * Cos(W * (Nx + i))
                Units(unitNo).MdlPara(Num).PC(1, i + Nx) = 0
                Units(unitNo).MdlPara(Num).PC(2, i + Nx) = SafeBaseLoading * Sin(Wz * i)
            Next i
            ' Z columns start at Nx+Ny. Row 1 continues X's sine circle from Wx*Nx, and row 2
            ' continues Y's circle from Wz*Ny, using cosine instead of sine.
            For i = 0 To Nz - 1
                Units(unitNo).MdlPara(Num).PC(0, i + Nx + Ny) = 0
                Units(unitNo).MdlPara(Num).PC(1, i + Nx + Ny) = SafeBaseLoading * Sin(Wx * (Nx + i))
                Units(unitNo).MdlPara(Num).PC(2, i + Nx + Ny) = SafeBaseLoading * Cos(Wz * (Ny + i))
            Next i

            CreateSafeMdl = True

        Catch ex As Exception
            Form1.ShowMsg("  CreateSafeMdl function setting FAILED ! ")
        End Try
    End Function

    ''' <summary>
    ''' Sets the emulation band of every output tag. InitSource picks where the base values come
    ''' from: 0 reads the live RTDB, 1 takes limit midpoints, 2 reads NormalValue.data. AmpPerct
    ''' sets the band width as a percentage of each base value. Any exception, including more output
    ''' tags than the temporary arrays hold, ends the run with a FAILED message. Model changes made
    ''' before the failure are kept.
    ''' </summary>
    Public Sub SetEmul(ByVal InitSource As Integer, _
                       ByVal AmpPerct As Double)
        ' These arrays have NumInput+1 slots and are filled one per output tag across all active
        ' units (or one per valid file line). That total must fit, or the index error goes to the
        ' Catch.
        Dim RunValue(NumInput) As Double
        Dim MaxAmp(NumInput) As Double
        Dim MinAmp(NumInput) As Double
        Dim i As Integer, Unit As Integer, j As Integer, k As Integer
        Dim Total As Integer
        Dim window As Object
        Dim oneline As String
        Dim line() As String, parts() As String
        Dim tempTag(NumInput) As String
        Try
            Select Case InitSource
                Case 0 ' From current from RTDB at emulation initiation
                    Form1.ShowMsg(" Set emulation from current PV")
                    Form1.ShowMsg("  Connecting RTDB ...")
                    ' If the connection fails, the routine returns before touching any model, so
                    ' the previous emulation settings stay.
                    If MngrCCP.ConnectDBok(GALLENEXSvrIP, GALLENEXSvrPort) = False Then
                        Form1.ShowMsg("  Can't connect to RTDB ")
                        Exit Sub
                    End If
                    Form1.ShowMsg("  Reading current value ... ")
                    Total = 0
                    For Unit = 0 To NumUnit - 1
                        For i = 0 To Units(ActUnit(Unit)).NumMdl - 1
                            For j = 0 To Units(ActUnit(Unit)).MdlPara(i).NumOut - 1
                                tempTag(Total) = Units(ActUnit(Unit)).MdlPara(i).TagOut(j)
                                ' GetData returns an array whose first element is taken as the
                                ' value; a Nothing result is stored as 0, so that tag's band
                                ' becomes 0 to 0.
                                window = MngrCCP.AxDbCommOcxFC71.GetData(tempTag(Total))
                                If window Is Nothing Then
                                    RunValue(Total) = 0
                                Else
                                    RunValue(Total) = window(0)
                                End If
                                Total = Total + 1
                                ' Reads are paced at 200 ms per tag, and DoEvents keeps the window
                                ' responsive during the long loop. With 300 tags the read phase
                                ' takes at least a minute.
                                Thread.Sleep(200)
                                Application.DoEvents()
                            Next
                        Next
                        ' Progress is the completed unit count over NumUnit, cut to four
                        ' characters. Example: 1 of 3 units gives 33.333… shown as "33.3".
                        Form1.ShowMsg("  Completed " + Left((100 * (Unit + 1) / NumUnit).ToString, 4) + "% ... ")
                    Next
                    Form1.ShowMsg("  Total number of initial data in the project: " & Total)
                    If MsgBox("Overwrite NormalValue.data file ?", _
                              MsgBoxStyle.YesNo, "GALLENEX emulation setting") _
                              = MsgBoxResult.Yes Then
                        ' Writes the same two-column layout that case 2 reads. The header's second
                        ' field is not numeric, so case 2 skips it on reload. Declining the prompt
                        ' still applies the values that were read.
                        oneline = "Tagname,NormalValue" & vbCrLf
                        For Unit = 0 To Total - 1
                            oneline = oneline & tempTag(Unit) & "," & RunValue(Unit) & vbCrLf
                        Next
                        My.Computer.FileSystem.WriteAllText(PrjPath & "\NormalValue.data", oneline, False)
                        Form1.ShowMsg("  New NormalValue.data file overwrite. ")
                        ' Shows the saved file for review.
                        Form1.ShowMsg(oneline)
                    End If
                Case 1 'From average of interval between high and low limits at initiation
                    Form1.ShowMsg(" Set emulation from average of high and low limits")
                    Total = 0
                    For Unit = 0 To NumUnit - 1
                        For i = 0 To Units(ActUnit(Unit)).NumMdl - 1
                            For j = 0 To Units(ActUnit(Unit)).MdlPara(i).NumOut - 1
                                tempTag(Total) = Units(ActUnit(Unit)).MdlPara(i).TagOut(j)
                                ' The base value is the midpoint of the operation limits. Example:
                                ' OprHiLmt 80 and OprLoLmt 20 give 50.
                                RunValue(Total) = (Units(ActUnit(Unit)).MdlPara(i).OprHiLmt(j) + Units(ActUnit(Unit)).MdlPara(i).OprLoLmt(j)) / 2
                                Total = Total + 1
                            Next
                        Next
                    Next
                    Form1.ShowMsg("  Total number of initial data in the project: " & Total)
                Case 2 'From setting value from NormalValue.data
                    Form1.ShowMsg(" Set emulation from data file NormalValue.data")
                    ' A missing file returns before any model is changed.
                    If My.Computer.FileSystem.FileExists(PrjPath & "\NormalValue.data") = False Then
                        Form1.ShowMsg(vbCrLf & "  Data file " & PrjPath & "\NormalValue.data dose NOT exist !")
                        Exit Sub
                    End If
                    Form1.ShowMsg("  Loading data file ...")
                    oneline = My.Computer.FileSystem.ReadAllText( _
                                                                  PrjPath & "\NormalValue.data", _
                                                                  System.Text.Encoding.UTF8)
                    ' Lines are split on CR+LF only. A line is accepted only with exactly two
                    ' comma-separated fields and a numeric second field, so headers, blank lines
                    ' and lines with extra commas are skipped. A file using bare LF line ends
                    ' arrives as one line and is rejected.
                    line = Split(oneline, vbCrLf) ' split by end of line
                    Total = 0
                    For Each oneline In line ' Loop over line array
                        parts = Split(oneline, ",")
                        If UBound(parts) = 1 Then
                            If IsNumeric(parts(1)) Then
                                tempTag(Total) = parts(0)
                                RunValue(Total) = CDbl(parts(1))
                                Total = Total + 1
                            End If
                        End If
                    Next
                    Form1.ShowMsg("  Total number of valid data in the file " _
                                  & PrjPath & "\NormalValue.data is : " & Total.ToString)
                ' Any other source number returns without changing anything.
                Case Else
                    Exit Sub
            End Select

            For i = 0 To Total - 1
                ' Abs keeps the maximum above the minimum for negative values. Example: AmpPerct
                ' 10 with a value of 200 gives 220 and 180; with -50 it gives -45 and -55; a value
                ' of 0 gives a zero-width band.
                MaxAmp(i) = RunValue(i) + Abs(RunValue(i)) * AmpPerct / 100
                MinAmp(i) = RunValue(i) - Abs(RunValue(i)) * AmpPerct / 100
            Next
            Dim counter As Integer = 0
            ' Each collected tag is compared with every output of every active unit, so cost grows
            ' with the tag count times the output count. Tags not found in the project are
            ' ignored, and when the file repeats a tag, its later line wins.
            For k = 0 To Total - 1
                For Unit = 0 To NumUnit - 1
                    For i = 0 To Units(ActUnit(Unit)).NumMdl - 1
                        For j = 0 To Units(ActUnit(Unit)).MdlPara(i).NumOut - 1
                            If tempTag(k) = Units(ActUnit(Unit)).MdlPara(i).TagOut(j) Then
                                Units(ActUnit(Unit)).MdlPara(i).SimuAmp(j) = MaxAmp(k)
                                Units(ActUnit(Unit)).MdlPara(i).SimuAmpLo(j) = MinAmp(k)
                                ' Counts matched outputs, not distinct tags: a tag used by three
                                ' models adds 3.
                                counter += 1
                            End If
                        Next
                    Next
                Next
            Next
            Form1.ShowMsg("  Number of tags found in current project is : " & counter.ToString)
            Form1.ShowMsg("  Emulation function setting done. " & vbCrLf)
        Catch ex As Exception          'Exception types: ArgumentException,ArithmeticException, 
            'DivideByZeroException,OverflowException
            Form1.ShowMsg("  Emulation function setting FAILED ! ")
            Exit Sub
        End Try
    End Sub

End Module
