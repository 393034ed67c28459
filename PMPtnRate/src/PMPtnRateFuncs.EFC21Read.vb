' Option Strict Off lets this code assign text to Date fields and index the Object returned by
' GetData with TempObj(0), both resolved at run time. The functions move data for one entry of the
' module-level Units array between that array and the tag database through EFC21Dll, using the
' shared connection fields RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun and
' TimerCounter. Reads stage values and tag names in parallel arrays, call EFC21_GetData, and copy
' results back only when the returned count equals the requested count. EFC21_ReadRpt turns a
' "date,recipient" description tag into a report time window and an HTML file name under HtmPath,
' and EFC21_WriteSetting pushes model and shift settings back one tag at a time. Each failure is
' logged to MsgFileName and returns False.
Option Strict Off
Option Explicit On
Imports System.Configuration
Imports System.IO
Imports PMPtnRate.EFC21Dll
Imports PMLib32
Imports PMPtnRate.PMPtnRateFuncs
Imports System.Data.OleDb

Partial Module PMPtnRateFuncs


    '======================================================================
    'PM lib definition
    '======================================================================

    '======================================================================
    'EFC21 dll definition
    '======================================================================

    '======================================================================
    'define HTM directory
    '======================================================================

    '======================================================================
    'first run and timer no.
    '======================================================================




    '======================================================================
    'Process data in Unit
    '======================================================================

    '======================================================================
    'EFC21 connection information
    '======================================================================

    '======================================================================
    '------------------------- Read one value from DB ---------------------
    '======================================================================
    Public Function EFC21_ReadOne(ByVal TagName As String, ByRef Val As Double) As Boolean

        ' A runtime error anywhere below jumps to Line1, which logs the tag and leaves the result
        ' False.
        On Error GoTo Line1
        EFC21_ReadOne = False
        Dim Ret As Integer
        Dim RetVal(1) As Double
        Dim TagNames(1) As String


        ' Only slot 0 is used and the count passed is 1; the second slot of each array stays
        ' empty.
        RetVal(0) = Val
        TagNames(0) = TagName
        ' EFC21_GetData returns how many tags it read, so a single-tag request succeeds only when
        ' it returns 1.
        Ret = EFC21Dll.EFC21_GetData(TagNames, 1, RetVal, RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun, TimerCounter)

        ' On a short read Val is left as the caller passed it, so callers must check the Boolean
        ' result before trusting Val.
        If Ret <> 1 Then
            PMDll.WriteMsgFile(MsgFileName, "Error: Read value from DB : " & TagName)
            Exit Function
        Else
            Val = RetVal(0)
        End If

        EFC21_ReadOne = True
        Exit Function
Line1:
        PMDll.WriteMsgFile(MsgFileName, "Error: Read value from DB : " & TagName)
        Exit Function
    End Function


    '======================================================================
    '--------------------- Read Rpt from DB -------------------------------
    '======================================================================
    Public Function EFC21_ReadRpt(ByVal Num As Integer) As Boolean

        On Error GoTo Line1
        EFC21_ReadRpt = False
        Dim stemp As String, TempObj As Object, tempDbl As Double
        Dim Ret As Integer, i As Integer, j As Integer
        Dim RetVal(100) As Double
        Dim TagNames(100) As String

        Dim aryTemp() As String

        Dim RptDate As Date
        Dim strRptDateMo As String, strRptDateEnd As String, strTemp() As String

        '------------------------------------------------
        '1) Read flag and setting and period from PI
        '------------------------------------------------
        PMDll.WriteMsgFile(MsgFileName, "EFC21_ReadRpt 1")
        ' The three report settings sit at indices 0 to 2 and are pre-filled with the unit's
        ' current values before the read.
        RetVal(0) = Units(Num).Rpts.Type
        TagNames(0) = Units(Num).Rpts.TypeTag

        RetVal(1) = Units(Num).Rpts.EmailRequest
        TagNames(1) = Units(Num).Rpts.EmailRequestTag

        RetVal(2) = Units(Num).Rpts.Type6Period
        TagNames(2) = Units(Num).Rpts.Type6PeriodTag

        Ret = EFC21Dll.EFC21_GetData(TagNames, 3, RetVal, RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun, TimerCounter)

        ' The report can only be built if all three settings were read; on a shortfall each
        ' requested tag name is logged, numbered from 1.
        If Ret <> 3 Then
            PMDll.WriteMsgFile(MsgFileName, "Error: Read value from DB for APP /number of var/Actual read var number : " & Units(Num).NameUnit & " / " & 3 & " / " & Ret)
            For i = 0 To 2
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function. Tag No. " & i + 1 & " = " & TagNames(i))
            Next
            Exit Function
        Else
            Units(Num).Rpts.Type = RetVal(0)
            Units(Num).Rpts.EmailRequest = RetVal(1)
            Units(Num).Rpts.Type6Period = RetVal(2)
        End If

        '------------------------------------------------
        '2) Read desc from DB if exist
        '   The desc is the report date
        '------------------------------------------------
        PMDll.WriteMsgFile(MsgFileName, "EFC21_ReadRpt 2")

        strRptDateMo = ""
        strRptDateEnd = ""

        PMDll.WriteMsgFile(MsgFileName, "EFC21_ReadRpt 2.1 : Units(Num).Rpts.DescTag= " & Units(Num).Rpts.DescTag)

        ' The description is read separately through DbCommOcxFC7 because it is text rather than a
        ' number; Nothing means the read failed.
        TempObj = EFC21Dll.DbCommOcxFC7.GetData(Units(Num).Rpts.DescTag)

        PMDll.WriteMsgFile(MsgFileName, "EFC21_ReadRpt 2.2")

        If TempObj Is Nothing Then
            PMDll.WriteMsgFile(MsgFileName, "Error: EFC ReadRpt function read tag failed. DescTag: " & Units(Num).Rpts.DescTag)
            Exit Function
        End If

        stemp = TempObj(0).ToString

        PMDll.WriteMsgFile(MsgFileName, "EFC21_ReadRpt 3 : TempObj= " & TempObj(0).ToString)
        If stemp = "" Then
            PMDll.WriteMsgFile(MsgFileName, "Error: Read rpt setting(Desc) from DB for report of: " & Units(Num).NameUnit)
            Exit Function
        Else
            ' The description is split on commas. The first field is the report date text and the
            ' second is the mail recipient. Any further fields are ignored.
            aryTemp = Split(stemp, ",")
            ' With no comma, or with e-mail not requested, Send2Mail is cleared so no recipient
            ' from an earlier run is kept.
            If UBound(aryTemp) = 0 Or Units(Num).Rpts.EmailRequest = 0 Then
                Units(Num).Rpts.Send2Mail = ""
            Else
                Units(Num).Rpts.Send2Mail = aryTemp(1)
            End If
        End If

        '------------------------------------------------
        '3) Parse Desc setting
        '------------------------------------------------
        PMDll.WriteMsgFile(MsgFileName, "EFC21_ReadRpt 3.1")
        ' Type picks the window: 0 shift, 1 day, 2 week, 3 month, 4 quarter, 5 year, 6 custom
        ' number of hours. Any other value fails.
        Select Case Units(Num).Rpts.Type
            Case 0
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function step 4 case 0: " & Units(Num).NameUnit)
                ' Text that cannot be converted to a Date raises an error here and ends up at
                ' Line1.
                RptDate = aryTemp(0)
                ' DateDiff by hours counts whole elapsed hours. With now at 10:30, a start of
                ' 11:40 gives 1 and is rejected, while 11:20 gives 0 and is accepted.
                If DateDiff(DateInterval.Hour, Now(), RptDate) > 0 Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: Rpt start time is behind now: " & Units(Num).NameUnit)
                    Exit Function
                End If
                ' The group number in effect at the report time is taken from the history of
                ' CurrentGrpNoTag over a five-second window starting there. The first returned
                ' value becomes ShiftNo.
                TempObj = DbCom.GetHisData(RptDate, RptDate.AddSeconds(5), 10, Units(Num).CurrentGrpNoTag)
                If TempObj Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: EFC ReadRpt function read tag failed: CurrentGrpNoTag: " & RptDate & "/" & RptDate.AddSeconds(5) & "/" & Units(Num).CurrentGrpNoTag)
                    Exit Function
                Else
                    Units(Num).Rpts.ShiftNo = TempObj(0)
                End If
                ' The report time is turned into fractional hours, so 14:30 becomes 14.5, for
                ' comparison with ShiftTimes.
                tempDbl = RptDate.Hour + RptDate.Minute / 60

                'caculate the shift no.
                strTemp = Split(aryTemp(0), " ")
                ' The time part is dropped and the date is reset to one second past midnight, the
                ' base to which shift start hours are added.
                RptDate = strTemp(0) & " 0:0:1"

                ' The scan keeps the last shift whose start is not after the report time. With
                ' ShiftTimes 0, 8, 16 and a time of 14.5 it picks index 1. A time before the first
                ' start (3.0 against a first start of 6) leaves i at -1 and fails.
                i = -1
                For j = 0 To Units(Num).NumShiftsPerDay - 1
                    If tempDbl >= Units(Num).ShiftTimes(j) Then
                        i = j
                    End If
                Next
                If i = -1 Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: can't locate shift time: " & Units(Num).NameUnit & " / " & tempDbl)
                    Exit Function
                Else
                    ' A shift starting at 8 with a period of 8 gives 08:00:01 to 16:00:00, because
                    ' one second is added at the base and one is taken off the end.
                    Units(Num).Rpts.StartDate = RptDate.AddHours(Units(Num).ShiftTimes(i))
                    Units(Num).Rpts.EndDate = Units(Num).Rpts.StartDate.AddHours(Units(Num).ShiftPeriod(i))
                    Units(Num).Rpts.EndDate = Units(Num).Rpts.EndDate.AddSeconds(-1)
                End If

                ' Year, month, day and hour of the entered time are joined without zero padding,
                ' so every hour gets its own file name.
                Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Shift_" & CType(CType(aryTemp(0), Date).Year, String) & "_" & CType(CType(aryTemp(0), Date).Month, String) & "_" & CType(CType(aryTemp(0), Date).Day, String) & "_" & CType(CType(aryTemp(0), Date).Hour, String) & ".htm"

            Case 1   '==============================================day ===
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function step 4 case 1: " & Units(Num).NameUnit)
                strTemp = Split(aryTemp(0), " ")
                ' A daily report covers 00:00:01 to 23:59:59 of the entered date, and the date
                ' text is converted implicitly on assignment.
                Units(Num).Rpts.StartDate = strTemp(0) & " 0:0:1"
                Units(Num).Rpts.EndDate = strTemp(0) & " 23:59:59"
                Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Daily_" & CType(CType(aryTemp(0), Date).Year, String) & "_" & CType(CType(aryTemp(0), Date).Month, String) & "_" & CType(CType(aryTemp(0), Date).Day, String) & ".htm"

            Case 2   '==============================================week ===
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function step 4 case 2: " & Units(Num).NameUnit)
                RptDate = aryTemp(0)
                ' DayOfWeek counts Sunday as 0. Subtracting 1 makes Monday 0 and Sunday -1, which
                ' is remapped to 6. A Wednesday therefore gives i = 2 and steps back two days to
                ' Monday.
                i = RptDate.DayOfWeek - 1
                If i < 0 Then i = 6
                RptDate = RptDate.AddDays(-i)   'back to week start day(monday)
                ' The shifted date is turned back into text and cut at the first space so that
                ' only its date part is kept.
                strTemp = Split(CType(RptDate, String), " ")
                Units(Num).Rpts.StartDate = strTemp(0) & " 0:0:1"
                ' Six days after the Monday is the Sunday that closes the week.
                RptDate = RptDate.AddDays(6)       'forward search to week end day(sunday)
                strTemp = Split(CType(RptDate, String), " ")
                Units(Num).Rpts.EndDate = strTemp(0) & " 23:59:59"
                Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Weekly_" & CType(CType(aryTemp(0), Date).Year, String) & "_" & CType(CType(aryTemp(0), Date).Month, String) & "_" & CType(CType(aryTemp(0), Date).Day, String) & ".htm"

            Case 3  '==============================================month ===
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function step 4 case 3: " & Units(Num).NameUnit)
                ' The month number is kept as text because it is reused both to choose the last
                ' day and to rebuild the start and end dates.
                strRptDateMo = CType(aryTemp(0), Date).Month  'the date of input month
                Select Case CType(strRptDateMo, Integer)
                    Case 1, 3, 5, 7, 8, 10, 12
                        strRptDateEnd = "/31 23:59:59"
                    Case 4, 6, 9, 11
                        strRptDateEnd = "/30 23:59:59"
                    Case 2
                        strRptDateEnd = "/28 23:59:59"
                        ' February ends on day 28, or on day 29 when the entered year is a leap
                        ' year.
                        If Date.IsLeapYear(CType(aryTemp(0), Date).Year) Then strRptDateEnd = "/29 23:59:59"
                End Select
                ' The part before the first slash is used as the year, so this requires date text
                ' in year/month/day order.
                strTemp = Split(aryTemp(0), "/")
                Units(Num).Rpts.StartDate = CType(strTemp(0) & "/" & strRptDateMo & "/1 0:0:1", Date)
                Units(Num).Rpts.EndDate = CType(strTemp(0) & "/" & strRptDateMo & strRptDateEnd, Date)
                Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Monthly_" & CType(CType(aryTemp(0), Date).Year, String) & "_" & CType(CType(aryTemp(0), Date).Month, String) & ".htm"

            Case 4   '==============================================quarter ===
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function step 4 case 4: " & Units(Num).NameUnit)
                ' The entered month selects its quarter; month 5, for example, gives the
                ' April-to-June window.
                Select Case CType(aryTemp(0), Date).Month
                    Case 1, 2, 3
                        strRptDateMo = "1/1 0:0:1"
                        strRptDateEnd = "3/31 23:59:59"
                    Case 4, 5, 6
                        strRptDateMo = "4/1 0:0:1"
                        strRptDateEnd = "6/30 23:59:59"
                    Case 7, 8, 9
                        strRptDateMo = "7/1 0:0:1"
                        strRptDateEnd = "9/30 23:59:59"
                    Case 10, 11, 12
                        strRptDateMo = "10/1 0:0:1"
                        strRptDateEnd = "12/31 23:59:59"
                End Select

                strTemp = Split(aryTemp(0), "/")
                Units(Num).Rpts.StartDate = CType(strTemp(0) & "/" & strRptDateMo, Date)
                Units(Num).Rpts.EndDate = CType(strTemp(0) & "/" & strRptDateEnd, Date)
                ' The file name carries the entered month, not the first month of the quarter.
                Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Quarterly_" & CType(CType(aryTemp(0), Date).Year, String) & "_" & CType(CType(aryTemp(0), Date).Month, String) & ".htm"

            Case 5   '==============================================year ===
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function step 4 case 5: " & Units(Num).NameUnit)
                ' Annual reports take the year from the text before the first slash and cover the
                ' whole calendar year.
                strTemp = Split(aryTemp(0), "/")
                Units(Num).Rpts.StartDate = CType(strTemp(0) & "/1/1 0:0:1", Date)
                Units(Num).Rpts.EndDate = CType(strTemp(0) & "/12/31 23:59:59", Date)
                Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Annual_" & strTemp(0) & ".htm"

            Case 6   '==============================================custom ===
                PMDll.WriteMsgFile(MsgFileName, "ReadRpt function step 4 case 6: " & Units(Num).NameUnit)
                Units(Num).Rpts.StartDate = aryTemp(0)
                ' The custom window runs Type6Period hours from the entered time; 12 gives a
                ' window ending 12 hours later. No second is taken off the end here.
                Units(Num).Rpts.EndDate = Units(Num).Rpts.StartDate.AddHours(Units(Num).Rpts.Type6Period)
                Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Custom_" & CType(CType(aryTemp(0), Date).Year, String) & "_" & CType(CType(aryTemp(0), Date).Month, String) & "_" & CType(CType(aryTemp(0), Date).Day, String) & "_" & Units(Num).Rpts.Type6Period.ToString & ".htm"

            Case Else
                PMDll.WriteMsgFile(MsgFileName, "Error: Rpt type is wrong: " & Units(Num).NameUnit & " / " & CType(Units(Num).Rpts.Type, String))
                Exit Function
        End Select

        ' This check is repeated for every type after the window is built, so a computed start an
        ' hour or more ahead of now fails.
        If DateDiff(DateInterval.Hour, Now(), Units(Num).Rpts.StartDate) > 0 Then
            PMDll.WriteMsgFile(MsgFileName, "Error: Rpt start time is behind now: " & Units(Num).NameUnit)
            Exit Function
        End If

        ' An end still an hour or more in the future is cut to now. A daily report run at 10:00
        ' therefore ends at 10:00 rather than 23:59:59.
        If DateDiff(DateInterval.Hour, Now(), Units(Num).Rpts.EndDate) > 0 Then
            Units(Num).Rpts.EndDate = Now()
        End If

        EFC21_ReadRpt = True
        Exit Function
' Runtime errors such as bad date text or a failed conversion land here, and the report settings
' keep whatever was assigned before the error.
Line1:
        PMDll.WriteMsgFile(MsgFileName, "Error: Read rpt setting from DB for report of: " & Units(Num).NameUnit)
        Exit Function
    End Function

    '======================================================================
    '--------------------- EFC21_Read data from DB ------------------------
    '======================================================================
    Public Function EFC21_Read(ByVal UnitNum As Integer) As Boolean

        ' Runtime errors jump to Line1 and the function returns False.
        On Error GoTo Line1
        EFC21_Read = False

        Dim Ret As Integer, i As Integer
        Dim RetVal(1000) As Double, TagNames(1000) As String

        ' The nine fields of each model are stored in blocks of NumMdls: field k of model i sits
        ' at i + k*NumMdls. With NumMdls 3, ScoreSafe of model 1 is at 1 + 12 = 13. More than 111
        ' models overruns the 1001 slots and raises an error.
        For i = 0 To Units(UnitNum).NumMdls - 1
            RetVal(i) = Units(UnitNum).Mdls(i).SourceSafe
            TagNames(i) = Units(UnitNum).Mdls(i).SourceSafeTag

            RetVal(i + Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceSS
            TagNames(i + Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceSSTag

            RetVal(i + 2 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceOpt
            TagNames(i + 2 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceOptTag

            RetVal(i + 3 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceSafeSts
            TagNames(i + 3 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceSafeStsTag

            RetVal(i + 4 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreSafe
            TagNames(i + 4 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreSafeTag

            RetVal(i + 5 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreSS
            TagNames(i + 5 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreSSTag

            RetVal(i + 6 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreOpt
            TagNames(i + 6 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).ScoreOptTag

            RetVal(i + 7 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceSSsts
            TagNames(i + 7 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).SourceSSstsTag

            RetVal(i + 8 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).NumInputs
            TagNames(i + 8 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).NumInputsTag

        Next i


        ' All nine fields of every model are requested in one call with count 9*NumMdls.
        Ret = EFC21Dll.EFC21_GetData(TagNames, 9 * Units(UnitNum).NumMdls, RetVal, RemoteSvrIP, RemoteSvrPort, LocalIP, LocalPort, FirstRun, TimerCounter)

        ' Models are updated only if every tag was read. Otherwise each tag is logged with the
        ' value its slot holds at that point, and no model field is changed.
        If Ret <> 9 * Units(UnitNum).NumMdls Then
            PMDll.WriteMsgFile(MsgFileName, "Error: Read value from DB for APP /number of var/Actual read var number : " & Units(UnitNum).NameUnit & "/" & 7 * Units(UnitNum).NumMdls & "/" & Ret)
            For i = 0 To 9 * Units(UnitNum).NumMdls - 1
                PMDll.WriteMsgFile(MsgFileName, TagNames(i) & "=" & RetVal(i))
            Next i
            Exit Function
        Else
            ' The unpacking offsets must match the staging layout above exactly, or values land in
            ' the wrong fields.
            For i = 0 To Units(UnitNum).NumMdls - 1
                Units(UnitNum).Mdls(i).SourceSafe = RetVal(i)

                Units(UnitNum).Mdls(i).SourceSS = RetVal(i + Units(UnitNum).NumMdls)
                Units(UnitNum).Mdls(i).SourceOpt = RetVal(i + 2 * Units(UnitNum).NumMdls)

                Units(UnitNum).Mdls(i).SourceSafeSts = RetVal(i + 3 * Units(UnitNum).NumMdls)
                Units(UnitNum).Mdls(i).ScoreSafe = RetVal(i + 4 * Units(UnitNum).NumMdls)
                Units(UnitNum).Mdls(i).ScoreSS = RetVal(i + 5 * Units(UnitNum).NumMdls)
                Units(UnitNum).Mdls(i).ScoreOpt = RetVal(i + 6 * Units(UnitNum).NumMdls)
                Units(UnitNum).Mdls(i).SourceSSsts = RetVal(i + 7 * Units(UnitNum).NumMdls)
                Units(UnitNum).Mdls(i).NumInputs = RetVal(i + 8 * Units(UnitNum).NumMdls)
            Next i

            ' Returning here skips the Line1 handler, which is reached only through a runtime
            ' error.
            Return True
        End If

' Array overruns and conversion errors from the loops above end here with a False result.
Line1:
        PMDll.WriteMsgFile(MsgFileName, "Error: Read value from DB for APP /number of var/Actual read var number : " & Units(UnitNum).NameUnit & "/" & 8 & "/" & Ret)
        Exit Function
    End Function

    '======================================================================
    '----------------------- Write Setting to DB --------------------------
    '======================================================================
    Public Function EFC21_WriteSetting(ByVal UnitNum As Integer) As Boolean

        Dim InputNum As Integer, Ret As Integer, i As Integer, j As Integer
        Dim RetVal(1000) As Double, TagNames(1000) As String

        On Error GoTo Line1
        EFC21_WriteSetting = False
        ' j is used as the write index, so the handler can report which tag failed; it stays 0 if
        ' the error happens while staging.
        j = 0
        ' Five fields per model are staged in NumMdls-sized blocks, like the layout used in
        ' EFC21_Read.
        For i = 0 To Units(UnitNum).NumMdls - 1
            RetVal(i) = Units(UnitNum).Mdls(i).Proportion
            TagNames(i) = Units(UnitNum).Mdls(i).ProportionTag

            RetVal(i + Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).Proportion4Safe
            TagNames(i + Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).Proportion4SafeTag

            RetVal(i + 2 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).Proportion4SS
            TagNames(i + 2 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).Proportion4SSTag

            RetVal(i + 3 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).Proportion4Opt
            TagNames(i + 3 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).Proportion4OptTag

            RetVal(i + 4 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).PositionNo
            TagNames(i + 4 * Units(UnitNum).NumMdls) = Units(UnitNum).Mdls(i).PositionNoTag
        Next i
        ' Unit counts follow the model blocks. With NumMdls 2, models fill 0 to 9, the counts fill
        ' 10 to 12 and the shift times fill 13 to 16, for 17 writes.
        InputNum = 5 * Units(UnitNum).NumMdls
        RetVal(InputNum) = Units(UnitNum).NumGrps
        TagNames(InputNum) = Units(UnitNum).NumGrpsTag
        RetVal(1 + InputNum) = Units(UnitNum).NumShiftsPerDay
        TagNames(1 + InputNum) = Units(UnitNum).NumShiftsPerDayTag
        RetVal(2 + InputNum) = Units(UnitNum).NumPositions
        TagNames(2 + InputNum) = Units(UnitNum).NumPositionsTag
        InputNum = InputNum + 3
        ' Exactly four shift times are written whatever NumShiftsPerDay holds, so ShiftTimes and
        ' ShiftTimesTag need at least four entries.
        For i = 0 To 3
            RetVal(i + InputNum) = Units(UnitNum).ShiftTimes(i)
            TagNames(i + InputNum) = Units(UnitNum).ShiftTimesTag(i)
        Next i

        InputNum = InputNum + 4
        For j = 0 To InputNum - 1
            ' Each tag is written separately and SetData's return value is ignored, so only a
            ' raised error makes this function return False.
            EFC21Dll.DbCommOcxFC7.SetData(TagNames(j), RetVal(j))
        Next j

        ' True means every SetData call ran without raising, not that each value was confirmed
        ' stored.
        EFC21_WriteSetting = True
        Exit Function
Line1:
        ' j and TagNames(j) identify the write that raised the error; tags before it have already
        ' been written.
        PMDll.WriteMsgFile(MsgFileName, "Error: Write EFC21 setting number/tag:  " & j & "/" & TagNames(j))
        Exit Function
    End Function


End Module
