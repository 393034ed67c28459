Option Strict Off
Option Explicit On

Imports System.Threading
Imports unvell.ReoGrid
Imports unvell.ReoGrid.IO
Imports unvell.ReoGrid.IO.OpenXML.Schema

Partial Module PMMngeModule

#Region "Common Parameters Define begins"
    Public Const SafeBaseLoading As Double = 0.2  ' Base Loading can not be 0, so a safe base loading is used for base loading
#End Region

#Region "Circulation Parameters begins"

#End Region

    '==================================================================CODE BEGINS==============================

#Region "operation_subs define begins"

    Public Sub AddUnit()

        Try

            NumUnit = NumUnit + 1
            ActNum = ActNum + 1
            ActUnit(NumUnit - 1) = ActNum - 1
            ' The new unit always takes the last slot of Units, at ActNum - 1, not NumUnit - 1.
            ' ActUnit is not resized here, so it must already hold at least NumUnit entries.
            ReDim Preserve Units(ActNum - 1)
            Dim newName As String = "NewUnit" & CStr(ActNum)
            ' Each clash appends ActNum and restarts the check. With ActNum = 3,
            ' "NewUnit3" becomes "NewUnit33". Every unit is then compared again
            ' against the extended name.
            For i As Integer = 0 To ActNum - 2
                If newName = Units(i).UnitName Then
                    newName = newName & CStr(ActNum)
                    i = -1
                End If
            Next
            Units(ActNum - 1).UnitName = newName                'Unit Name
            Units(ActNum - 1).UnitDesc = "Unit Desc" & CStr(ActNum) 'Unit Description
            ' Starts at 0 because AddApp below raises it to 1, so every new unit begins with one
            ' model.
            Units(ActNum - 1).NumMdl = 0                        'Number of Modules in this unit
            ' AddApp recomputes these two assessment fields through CalcNumMdlAssessed.
            Units(ActNum - 1).NumMdlAssessed = 1                'Number of Modules assessed (RMSE) 
            ReDim Units(ActNum - 1).AssessedMdlNo(0)
            Units(ActNum - 1).AssessedMdlNo(0) = 0
            Units(ActNum - 1).NumPosition = 1                   'Number of Positions in this unit
            ReDim Units(ActNum - 1).PositionName(0)
            Units(ActNum - 1).PositionName(0) = "PositionName"  'Position Name
            ' Each count here matches the upper bound of its array. NumGrp = 2 goes with
            ' GrpName(1), and NumShiftPerDay = 2 goes with ShiftLength(1).
            Units(ActNum - 1).NumGrp = 2                        'Number of Group (Shift Team) in this unit
            ReDim Units(ActNum - 1).GrpName(1)
            Units(ActNum - 1).GrpName(0) = "Grp1"               'Group Name (Shift Team) in this unit
            Units(ActNum - 1).GrpName(1) = "Grp2"
            Units(ActNum - 1).NumShiftPerDay = 2                'Number of Shifts Per Day
            ReDim Units(ActNum - 1).ShiftLength(1)
            ' The two 12-hour shifts add up to 24 hours.
            Units(ActNum - 1).ShiftLength(0) = 12               'Shift Length (hrs)
            Units(ActNum - 1).ShiftLength(1) = 12
            ReDim Units(ActNum - 1).ShiftTable(1)
            Units(ActNum - 1).ShiftTable(0) = 1                 'Shift Table
            Units(ActNum - 1).ShiftTable(1) = 2
            ' ShiftTableDesc follows ShiftTable entry by entry: 1 with "Grp1" and 2 with "Grp2".
            ReDim Units(ActNum - 1).ShiftTableDesc(1)
            Units(ActNum - 1).ShiftTableDesc(0) = "Grp1"        'Shift Table Description (Shift Team)
            Units(ActNum - 1).ShiftTableDesc(1) = "Grp2"
            Units(ActNum - 1).ShiftStartDate = Now              'Shift Table Starting Date 
            ' Unit report flags are the strings "T"/"F", while model flags use "Y"/"N".
            Units(ActNum - 1).EnableShiftRpt = "F"              'Report flag
            Units(ActNum - 1).EnableDailyRpt = "T"              'Report flag
            Units(ActNum - 1).EnableWeeklyRpt = "F"             'Report flag
            Units(ActNum - 1).EnableMonthlyRpt = "F"            'Report flag
            Units(ActNum - 1).EnableQuarterlyRpt = "F"          'Report flag
            Units(ActNum - 1).EnableAnnualRpt = "F"             'Report flag
            Units(ActNum - 1).ToEmail = "monitor.alerts@plant.example"
            Units(ActNum - 1).CcEmail = "None"                  'CC Email
            Units(ActNum - 1).SignatureEmail = "这是自动邮件，无需回复。如有问题，请联系技术支持部门。///联系人：王明  / 电话：10000000000 / 邮箱：support@plant.example"

            Call AddApp(ActNum - 1)
       
        Catch exc As Exception
        End Try
    End Sub
    ''' <summary>
    ''' AssessedMdlNo must already hold at least NumMdl entries. Models with PositionNo &gt;= 1 are
    ''' packed at the front, and the slots after NumMdlAssessed are left at 0. With PositionNo = 1,
    ''' 0, 2 the result is NumMdlAssessed = 2 and AssessedMdlNo = {0, 2, 0}.
    ''' </summary>
    Public Sub CalcNumMdlAssessed(ByVal unitNo As Integer)
        Dim i As Integer

        Units(unitNo).NumMdlAssessed = 0
        For i = 0 To Units(unitNo).NumMdl - 1
            Units(unitNo).AssessedMdlNo(i) = 0
            If Units(unitNo).MdlPara(i).PositionNo >= 1 Then
                Units(unitNo).NumMdlAssessed = Units(unitNo).NumMdlAssessed + 1
                ' The write index NumMdlAssessed - 1 is never greater than i, so the later zeroing
                ' of slot i + 1 and beyond cannot wipe out an entry already recorded.
                Units(unitNo).AssessedMdlNo(Units(unitNo).NumMdlAssessed - 1) = i
            End If
        Next i
    End Sub
    Public Sub AddApp(ByVal unitNo As Integer)

        Dim i As Integer
        Dim newName As String

        Units(unitNo).NumMdl = Units(unitNo).NumMdl + 1
        ' Both arrays grow before the With block so the new model's index, NumMdl - 1, already
        ' exists.
        ReDim Preserve Units(unitNo).AssessedMdlNo(Units(unitNo).NumMdl - 1)
        ReDim Preserve Units(unitNo).MdlPara(Units(unitNo).NumMdl - 1)

        With Units(unitNo).MdlPara(Units(unitNo).NumMdl - 1)

            .NumInput = 1               'Number of Inputs (include interactive var) by default
            .NumPC = 3                  'Number of PCs, by default
            .EnableRun = "STOP"         'By default, don't enable the optimizer
            .processType = "C"          '(continuous/batch)
            .EnableOPT = "N"            'Enable the optimizer
            .existOptCtrller = "N"
            .EnableAlmEmail = "N"
            .EnablePreAltEmail = "N"


            .EnableSSAlmEmail = "N"
            .EnableSSPreAltEmail = "N"


            .newPara4 = "Spare Parameter"
            .newPara5 = "Spare Parameter"
            .newPara6 = "Spare Parameter"
            .newPara7 = "Spare Parameter"
            .newPara8 = "Spare Parameter"
            .newPara9 = "Spare Parameter"
            .newPara10 = "Spare Parameter"
            .newPara11 = "Spare Parameter"
            .newPara12 = "Spare Parameter"
            .newPara13 = "Spare Parameter"
            .newPara14 = "Spare Parameter"
            .newPara15 = "Spare Parameter"
            .newPara16 = "Spare Parameter"
            .newPara17 = "Spare Parameter"
            .newPara18 = "Spare Parameter"
            .newPara19 = "Spare Parameter"

            .InitLength = 0                     'Initiation Length
            .TriggerNo = 1                      'Optimization Trigger TAG Number (in output tags)
            .TriggerVal = -1                    'Trigger Value is a value that is normally determined by operators (CR)
            .EnableOPT = "N"                    'Enable the optimizer
            .Desc = "App Desc"                  'Neural Model Description
            .PositionNo = 1                     'Number of Positions attached to this model (by defualt, 1=first position)
            ' 60 + 30 + 10 = 100, which equals UnitWeight.
            ReDim .PositionWeight(2)
            .PositionWeight(0) = 60             'Position Weight (relative to unit weight)
            .PositionWeight(1) = 30
            .PositionWeight(2) = 10
            .UnitWeight = 100                   'Number of Positions weight (relative to unit weight)
            ReDim .TagIn(0)
            .TagIn(0) = "Preprocessing Tag Name"            'Input Tag Name
            ReDim .Means(0)
            ' Keeps the input mean non-zero, as SafeMean requires.
            .Means(0) = SafeMean                               'Input Mean
            ReDim .Weights(0)
            .Weights(0) = 1                                       'Input Weight for inputs
            ' PC has one row per PC (NumPC = 3, rows 0 to 2) and one column per input (NumInput =
            ' 1, column 0).
            ReDim .PC(2, 0)
            .PC(0, 0) = 0                                         'Input eigenvectors g_LMB, PC direction 1
            .PC(1, 0) = 0                                         'Input eigenvectors g_LMB, PC direction 1
            .PC(2, 0) = 0                                         'Input eigenvectors g_LMB, PC direction 1

        End With

        ' This uses the same suffix rule as unit names, restarting the check after each clash. In
        ' unit "U1" with NumMdl = 2, "U1_NewApp2" becomes "U1_NewApp22" on a clash.
        newName = Units(unitNo).UnitName & "_NewApp" & CStr(Units(unitNo).NumMdl)
        For i = 0 To Units(unitNo).NumMdl - 2
            If newName = Units(unitNo).MdlPara(i).NameMdl Then
                newName = newName & CStr(Units(unitNo).NumMdl)
                i = -1
            End If
        Next

        With Units(unitNo).MdlPara(Units(unitNo).NumMdl - 1)
            .NameMdl = newName                  'Name of Neural Model
            .NumOut = 1                         'Number of Output Tags
            .ScanRate = 6                       'Model Evaluation Rate
            .ScanOffset = 0                     'Model Scan Offset
            ' All of these per-tag arrays are sized for the single default tag at index 0. They
            ' must be resized together if the counts change.
            ReDim .EnableROC(0)
            ReDim .EnableOprLmt(0)
            ReDim .EnableStandardization(0)
            ReDim .RocUpLmt(0)
            ReDim .RocDwnLmt(0)
            ReDim .RocDuration(0)
            ReDim .EngHiLmt(0)
            ReDim .EngLoLmt(0)
            ReDim .OprHiLmt(0)
            ReDim .OprLoLmt(0)
            ReDim .DelayTime(0)
            ReDim .AlfaLP(0)
            ReDim .AlfaHP(0)
            ReDim .WmaTime(0)
            ReDim .MaxWmaWeight(0)
            ReDim .MinWmaWeight(0)
            ReDim .AlmHigh(0)
            ReDim .AlmLow(0)
            ReDim .AlmHiEffective(0)
            ReDim .AlmLowEffective(0)
            ReDim .PreAlmHigh(0)
            ReDim .PreAlmLow(0)
            ReDim .sparePara1(0)
            ReDim .sparePara2(0)
            ReDim .sparePara3(0)
            ReDim .sparePara4(0)
            ReDim .sparePara5(0)
            ReDim .sparePara6(0)
            ReDim .sparePara7(0)
            ReDim .sparePara8(0)
            ReDim .sparePara9(0)
            .EnableROC(0) = "F"
            .EnableOprLmt(0) = "F"
            .EnableStandardization(0) = "N"
            .RocUpLmt(0) = 999999                              'ROC Up Limit
            .RocDwnLmt(0) = -999999                            'ROC Down Limit
            .RocDuration(0) = 2
            .EngHiLmt(0) = 999999
            .EngLoLmt(0) = -999999
            .OprHiLmt(0) = 999999                              'Operational High Limit
            .OprLoLmt(0) = -999999                             'Operational Low Limit
            .DelayTime(0) = 0                                  'Delay Time (Scan Durations) for Input Tag#1
            .AlfaLP(0) = 0
            .AlfaHP(0) = 0
            .WmaTime(0) = 0
            .MaxWmaWeight(0) = 1
            .MinWmaWeight(0) = 1
            .AlmHigh(0) = 0.001                                  'System Alarm High Limit
            .AlmLow(0) = -0.001
            .AlmHiEffective(0) = 0
            .AlmLowEffective(0) = 0
            ' Kept after AlmHigh and AlmLow are set and after PreAlmHigh and PreAlmLow are sized,
            ' so index 0 of each already exists when this runs.
            Call PreAlmLimitCalc(unitNo, Units(unitNo).NumMdl - 1, 0)

            .sparePara1(0) = 0
            .sparePara2(0) = 0
            .sparePara3(0) = 0
            .sparePara4(0) = 0
            .sparePara5(0) = 0
            .sparePara6(0) = 0
            .sparePara7(0) = 0
            .sparePara8(0) = 0
            .sparePara9(0) = 0

            ReDim .TagOut(0)
            ReDim .NameVar(0)
            ReDim .OptVal(0)
            ReDim .OptAllowance(0)
            ReDim .TagDesc(0)
            ReDim .Operation(0)
            ' OptPC has one entry per PC, matching NumPC = 3.
            ReDim .OptPC(2)
            .TagOut(0) = "Preprocessing Tag Name"               'Output Tag Name
            .NameVar(0) = "Tag Name"
            .OptVal(0) = 0
            .OptAllowance(0) = 0
            .TagDesc(0) = "Tag Desc"
            .Operation(0) = "Guide"
            .OptPC(0) = 0
            .OptPC(1) = 0
            .OptPC(2) = 0

            .PredMaxTime = 12                                  'Scan Durations
            .PredFilter = 0.5
            .PredDB = 10
            .PredTAlmLmt = 0.05
            ' The pre-alarm limit defaults to SafeBaseLoading, which is 0.2.
            .PredTPreAlmLmt = SafeBaseLoading

            .AlertZero = 0                                      'Alert Reset Level
            .AlertFilter = 0.1
            .AlertComp = 0.5
            .AlertAlmLmt = 0.01

            .AlertAlmPreLmt = 0.5
            .SSFilter = 0.1
            .SSComp = 0.5
            .SSDB = 0.1
            .SSAlmLmt = 10
            .SSPreAlmLmt = 20
            .OPTFilter = 0.1
            .OPTComp = 0.5
            .OPTDB = 0.1
            ReDim .BoxBorder(2)
            .BoxBorder(0) = 100             'Box border size for X axis
            .BoxBorder(1) = 100
            .BoxBorder(2) = 100
            .TopViewSpinAngle = 45          'The Spin Angle for 3D Top View

            'For std spd generation
            .stdSpdFactor = 1
            ReDim .SimuAmp(0)
            ReDim .SimuPeriod(0)
            ReDim .SimuPhase(0)
            ReDim .SimuNoise(0)
            ReDim .SimuAmpLo(0)

            .SimuAmp(0) = 100
            .SimuPeriod(0) = 120
            .SimuPhase(0) = 0
            .SimuNoise(0) = 10
            .SimuAmpLo(0) = 0

        End With

        ' The new model has PositionNo = 1, so this count includes it.
        Call CalcNumMdlAssessed(unitNo)

        ' NumApp counts models across all units, not per unit.
        NumApp = NumApp + 1

    End Sub
#End Region

End Module
