' Holds the data model of the rating service and two routines that move it to and from the EFC21
' link. Each unit in the module-level Units array owns its models, groups, positions and report
' state, and most numeric fields pair with a Tag string that names where the value is written.
' EFC21_WriteRate packs a unit's model, group and position scores and its group numbers into
' parallel tag and value arrays, then sends each pair through EFC21Dll.DbCommOcxFC7.SetData.
' CheckEFC21Connect tests the link, reconnects when it is down, and keeps EFC21ConnectCount as a
' run of failed checks. Both log through PMDll.WriteMsgFile to MsgFileName.
Option Strict Off
Option Explicit On

Partial Module PMPtnRateFuncs

    ' Report types, as read from REPORT_STS.L5 and as MailReportEnable's (shift,D,W,M,S,Y) slots.
    Public Enum RptType
        ''' <summary>
        ''' The values run 0 to 5, so a member can serve directly as a zero-based slot index.
        ''' </summary>
        Shift = 0
        Daily = 1
        Weekly = 2
        Monthly = 3
        Quarterly = 4
        Yearly = 5
    End Enum

    ''' <summary>
    ''' One rating model of a unit, read by EFC21_WriteRate through Units(UnitNum).Mdls(i) for i
    ''' from 0 to NumMdls - 1. Each value field X has a matching XTag string that names the
    ''' destination for that value.
    ''' </summary>
    Public Structure Mdl_Struct
        Public EnableAlmEmail As String     'Enable or disable sending alarm message function of this model.
        Public EnablePreAltEmail As String  'Enable or disable sending prealert message function of this model.
        Public EnableSSalmEmail As String   'Enable or disable sending system status alarm message function of this model.
        Public EnableSSpreAltEmail As String    'Enable of disable sending system status pre-alert message function of this model.

        Public newPara4 As Object
        Public newPara5 As Object
        Public newPara6 As Object
        Public newPara7 As Object
        Public newPara8 As Object
        Public newPara9 As Object
        Public newPara10 As Object
        Public newPara11 As Object
        Public newPara12 As Object
        Public newPara13 As Object
        Public newPara14 As Object
        Public newPara15 As Object
        Public newPara16 As Object
        Public newPara17 As Object
        Public newPara18 As Object
        Public newPara19 As Object

        Public MdlName As String            'Model name

        Public Proportion As Double
        Public ProportionTag As String
        Public PositionCalcFL As Boolean

        Public Proportion4Safe As Double
        Public Proportion4SafeTag As String
        Public Proportion4SS As Double
        Public Proportion4SSTag As String
        Public Proportion4Opt As Double
        Public Proportion4OptTag As String

        Public PositionNo As Integer
        Public PositionNoTag As String

        Public ScoreSafe As Double
        Public ScoreSafeTag As String
        Public SourceSafe As Double
        Public SourceSafeTag As String
        Public SourceSafeSts As Integer
        Public SourceSafeStsTag As String

        Public ScoreSS As Double
        Public ScoreSSTag As String
        Public SourceSS As Double
        Public SourceSSTag As String
        Public SourceSSsts As Integer
        Public SourceSSstsTag As String

        Public ScoreOpt As Double
        Public ScoreOptTag As String
        Public SourceOpt As Double
        Public SourceOptTag As String

        Public MdlSts As Integer
        Public MdlStsTag As String
        Public Name4Rpt As String
        Public Counter4Recovery As Long
        Public MsgLevel As Integer

        Public SafeAlarmLimitTag As String
        Public SafeAlertLimitTag As String
        Public SsAlarmLimitTag As String
        Public SsAlertLimitTag As String

        Public NumInputs As Integer
        Public NumInputsTag As String

    End Structure

    ''' <summary>
    ''' One shift group of a unit. EFC21_WriteRate reads Grps(NumGrps) and Grps(CurrentGrpNo - 1),
    ''' so Grps must hold at least NumGrps + 1 entries.
    ''' </summary>
    Public Structure Grp_Struct
        Public Score As Double
        Public ScoreTag As String
        Public ScoreSafe As Double
        Public ScoreSafeTag As String
        Public ScoreSS As Double
        Public ScoreSSTag As String
        Public ScoreOpt As Double
        Public ScoreOptTag As String
        ''' <summary>
        ''' Indexed 0 to NumPositions - 1 and parallel with ScorePositionTag, so both arrays need at
        ''' least NumPositions entries.
        ''' </summary>
        Public ScorePosition() As Double
        Public ScorePositionTag() As String
        ''' <summary>
        ''' Kept as a string, so EFC21_WriteRate sends it in its own SetData call rather than
        ''' through the Double value array.
        ''' </summary>
        Public ShiftDate As String
        Public ShiftDateTag As String
    End Structure

    Public Structure Mail_Struct
        Public Subject As String
        Public Priority As String
        Public IsBodyHtml As Boolean
        Public Body As String
        Public ToEmail As String
        Public CcEmail As String
        Public Attachment() As String
        Public Encoding As String
        Public EmailSignature As String
        Public MailRptSendEnable() As Boolean
        Public MailAlertSendEnable As Boolean
        Public ClientToEmail As String
    End Structure

    Public Structure Rpt_Strct
        Public UnitNameDisplay As String
        Public Sts As Integer
        Public Regular As Boolean
        Public FileName As String
        Public NewRptSts() As Boolean
        Public Type As Integer
        Public EmailRequest As Integer
        Public Type6Period As Double
        Public Request As Integer
        Public ReadySts As Integer
        Public StartDate As Date
        Public EndDate As Date
        Public Send2Mail As String
        Public ShiftNo As Integer
        Public StsTag As String
        Public TypeTag As String
        Public EmailRequestTag As String
        Public Type6PeriodTag As String
        Public RequestTag As String
        Public ReadyStsTag As String
        Public DescTag As String
        Public SamplePeriod As Integer
        Public PositionScore(,) As Double
        Public Total() As Double
        Public AlmNum As Long
        Public AltType() As Integer
        Public AltCategory() As Integer
        Public AltStartT() As Date
        Public AltEndT() As Date
        Public AltPosition() As String
        Public AltMdl() As String
        Public MinSafe() As Double
        Public MinSS() As Double
        Public Analytics() As String
        Public ContribtTag(,) As String
        Public ContribtDesc(,) As String
        Public Contribt(,) As Double
        Public InputMax(,) As Double
        Public InputMin(,) As Double
        Public InputStdPerct(,) As Double
        Public MdlNo() As Integer
        Public ContribtFullTag(,) As String
        Public MdlScore(,) As Double
    End Structure

    ''' <summary>
    ''' One monitored unit. NumMdls, NumPositions and NumGrps set the loop bounds and array offsets
    ''' that EFC21_WriteRate uses when it flattens this structure.
    ''' </summary>
    Public Structure Unit_Struct
        Public NameUnit As String
        Public NumPositions As Integer
        Public NumMdls As Integer
        Public NumPositionsTag As String
        Public Mdls() As Mdl_Struct
        Public NumGrps As Integer
        Public NumGrpsTag As String
        Public ShiftGrpNameMap() As String
        Public NumShiftsPerDay As Integer
        Public NumShiftsPerDayTag As String
        Public ShiftTimes() As Double
        Public ShiftTimesTag() As String
        Public FirstShiftTime As Date
        Public ShiftTable() As Integer
        Public ShiftTableMap() As String
        Public ShiftTableTime() As Double
        Public ShiftPeriod() As Double
        Public TableSize As Integer
        ''' <summary>
        ''' Treated as 1-based: group number g is stored at Grps(g - 1).
        ''' </summary>
        Public CurrentGrpNo As Integer
        Public CurrentGrpLocation As Integer
        Public LastGrpNo As Integer
        Public NextGrpNo As Integer
        Public CurrentGrpCounter As Long
        Public CurrentGrpNoTag As String
        Public LastGrpNoTag As String
        Public NextGrpNoTag As String
        ''' <summary>
        ''' Indices 0 to NumGrps - 1 hold the numbered groups. Index NumGrps is one further entry
        ''' that EFC21_WriteRate always writes alongside the current group.
        ''' </summary>
        Public Grps() As Grp_Struct
        Public WTsumProp4Pos() As Double
        Public WTsumProp4PosSafe() As Double
        Public WTsumProp4PosSS() As Double
        Public WTsumProp4PosOPT() As Double
        Public WTsumProp4Unit As Double
        Public WTsumProp4UnitSafe As Double
        Public WTsumProp4UnitSS As Double
        Public WTsumProp4UnitOPT As Double
        Public Rpts As Rpt_Strct
        Public NamePosition() As String
        Public WBmail As Mail_Struct
        Public GlobalUnitType As Integer
        Public TagCompanyNameGlb As String
        Public CompanyNameGlb As String
    End Structure

    ''' <summary>
    ''' Fills slots in this order: 3N model scores, where N is NumMdls; 6 group scores; 2P position
    ''' scores, where P is NumPositions; 2 overall scores; and 3 group numbers, for 3N + 2P + 11
    ''' slots. For example, N=10 and P=4 give 30 + 6 + 8 + 2 + 3 = 49 slots, so indices 0 to 48 are
    ''' sent. The arrays hold 1001 entries, so a larger total raises an index error that ends at
    ''' errHandler with False.
    ''' </summary>
    Public Function EFC21_WriteRate(ByVal UnitNum As Integer) As Boolean                            'Write data to EFC21

        ' Any failure, whether during packing or sending, jumps to errHandler. SetData calls made
        ' before the failure have already gone out.
        On Error GoTo errHandler

        Dim DataLen As Integer
        Dim myresult As Boolean
        Dim myCounter As Integer
        Dim i As Integer
        Dim EFC21Val(1000) As Double
        Dim EFC21Tag(1000) As String

        ' Stays 0 while the arrays are being filled, so an error raised before the send loop is
        ' logged as index 0.
        myCounter = 0

        '-------------------------------------------------------------------------------------

        'Save Unit, models and group rating score
        For i = 0 To Units(UnitNum).NumMdls - 1
            ' Model i goes to three blocks: safe scores at i, SS scores at N + i and Opt scores at
            ' 2N + i. For N=10, model 2 lands at slots 2, 12 and 22.
            EFC21Val(i) = Units(UnitNum).Mdls(i).ScoreSafe
            EFC21Tag(i) = Units(UnitNum).Mdls(i).ScoreSafeTag
            EFC21Val(i + Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreSS
            EFC21Tag(i + Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreSSTag
            EFC21Val(i + 2 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreOpt
            EFC21Tag(i + 2 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreOptTag
        Next i
        ' DataLen is now the next free slot, 3N.
        DataLen = 3 * Units(UnitNum).NumMdls

        '------------------------------

        EFC21Val(DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSafe
        ' Slots 3N to 3N + 2 take the three scores of the extra entry Grps(NumGrps).
        EFC21Tag(DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSafeTag
        EFC21Val(1 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSS
        EFC21Tag(1 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSSTag
        EFC21Val(2 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreOpt
        EFC21Tag(2 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreOptTag

        ' Slots 3N + 3 to 3N + 5 take the same three scores for the current group, which sits at
        ' CurrentGrpNo - 1 because group numbers start at 1.
        EFC21Val(3 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreSafe
        EFC21Tag(3 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreSafeTag
        EFC21Val(4 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreSS
        EFC21Tag(4 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreSSTag
        EFC21Val(5 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreOpt
        EFC21Tag(5 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreOptTag

        DataLen = DataLen + 6
        '----------------------------------

        For i = 0 To Units(UnitNum).NumPositions - 1
            ' Writes two blocks of P slots: the first for Grps(NumGrps), the second for the
            ' current group. With DataLen 36 and P=4, these are slots 36 to 39 and 40 to 43.
            EFC21Val(i + DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScorePosition(i)
            EFC21Tag(i + DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScorePositionTag(i)
            EFC21Val(i + Units(UnitNum).NumPositions + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScorePosition(i)
            EFC21Tag(i + Units(UnitNum).NumPositions + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScorePositionTag(i)
        Next


        '---------------------------------------
        DataLen = DataLen + 2 * Units(UnitNum).NumPositions
        ' Overall scores: the extra entry goes first, then the current group.
        EFC21Val(DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).Score
        EFC21Tag(DataLen) = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreTag
        EFC21Val(1 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).Score
        EFC21Tag(1 + DataLen) = Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreTag
        '------------------------------------------------------------------------------
        DataLen = DataLen + 2

        ' The group numbers are Integers, widened to Double to fit the shared value array.
        EFC21Val(DataLen) = Units(UnitNum).CurrentGrpNo
        EFC21Tag(DataLen) = Units(UnitNum).CurrentGrpNoTag
        EFC21Val(1 + DataLen) = Units(UnitNum).LastGrpNo
        EFC21Tag(1 + DataLen) = Units(UnitNum).LastGrpNoTag
        EFC21Val(2 + DataLen) = Units(UnitNum).NextGrpNo
        EFC21Tag(2 + DataLen) = Units(UnitNum).NextGrpNoTag

        ' DataLen now equals the number of filled slots, so the send loop covers exactly indices 0
        ' to DataLen - 1.
        DataLen = DataLen + 3
        '-----------------------------------------------

        For myCounter = 0 To DataLen - 1
            ' Pairs go out in slot order. If one fails, myCounter still names the failing slot for
            ' the error log.
            EFC21Dll.DbCommOcxFC7.SetData(EFC21Tag(myCounter), EFC21Val(myCounter))

        Next
        ' The two shift dates are sent last, after every numeric value, for the extra entry and
        ' then for the current group.
        EFC21Dll.DbCommOcxFC7.SetData(Units(UnitNum).Grps(Units(UnitNum).NumGrps).ShiftDateTag, Units(UnitNum).Grps(Units(UnitNum).NumGrps).ShiftDate)
        EFC21Dll.DbCommOcxFC7.SetData(Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ShiftDateTag, Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ShiftDate)
        Return True

errHandler:
        ' Logs the slot index and tag reached when the error struck. Before the send loop this is
        ' slot 0.
        PMDll.WriteMsgFile(MsgFileName, "Error: Write EFC21 rating number/tag:  " & myCounter & "/" & EFC21Tag(myCounter))
        Return False

    End Function

    ''' <summary>
    ''' Meant to be called repeatedly. While the status call reports a lost link, each call
    ''' disconnects, tries to reconnect and increases EFC21ConnectCount. A good status resets the
    ''' count to 0.
    ''' </summary>
    Public Sub CheckEFC21Connect()

        On Error GoTo errHandler

        If EFC21Dll.EFC21_GetConnectStatus() = False Then    'Check connection status

            ' The logged count is the value before this call's increment. The first failed check
            ' logs 0.
            PMDll.WriteMsgFile(MsgFileName, "Error: Check Connection. EforceCon Svr is not connected. Try times=" & EFC21ConnectCount)
            ' Every reconnect attempt is preceded by a Disconnect call.
            EFC21Dll.EFC21_Disconnect()

            ' A return value above 0 counts as success. Zero or a negative value is logged as a
            ' failure.
            If EFC21Dll.EFC21_Connect(RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun, TimerCounter) > 0 Then
                PMDll.WriteMsgFile(MsgFileName, "Found EforceCon Svr and connecting.")
            Else
                PMDll.WriteMsgFile(MsgFileName, "Error: Connect to EforceCon Svr failed: " & RemoteSvrIP)
            End If

            ' Increments even when the reconnect reported success. Only a later check that finds
            ' the link up sets the count back to 0.
            EFC21ConnectCount = EFC21ConnectCount + 1
        Else
            If EnableDebug = True Then PMDll.WriteMsgFile(MsgFileName, vbNewLine & "EforceCon Svr connect status is good.")
            ' Counts only consecutive failed checks, so one good status clears the run.
            EFC21ConnectCount = 0
        End If

        Exit Sub
errHandler:
        ' Errors are written to the log only when EnableDebug is True. Otherwise the sub returns
        ' without any trace.
        If EnableDebug = True Then PMDll.WriteMsgFile(MsgFileName, "Error: sub CheckEFC21Connect failed.")

    End Sub


End Module
