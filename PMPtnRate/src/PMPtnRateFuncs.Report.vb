' Builds the periodic and on-request HTML reports for each unit, trims old report files, and
' computes the running pattern scores that those reports draw on. CreateRpt checks the clock
' against each report period and fills Units(Num).Rpts with a file name and time span. It then
' calls GenerateHtmFile, sets status tags, and can mail the file; when no scheduled report is due,
' it serves a client request instead. PtnScoreCalc must first run SetCurrentShift and EFC21_Read,
' then uses AveCalc to fold the new source values into per-model averages, rolls them up to
' position and unit scores, and writes them back. All three share the Units array, HtmPath and
' MsgFileName.
Imports System.IO
Imports System.IO.Ports
Imports System
Partial Module PMPtnRateFuncs
    ''' <summary>
    ''' Returns True only when RptFile already exists; otherwise it prunes this unit's
    ''' "Report_&lt;UnitNm&gt;_*.htm" files in HtmPath and returns False, which is also the result
    ''' after any error.
    ''' </summary>
    Function SearchRptFile(ByVal UnitNm As String, ByVal RptFile As String) As Boolean
        On Error GoTo ErrHandler
        Dim info As IO.FileInfo()
        Dim tmNow As System.DateTime
        Dim i As Integer
        Dim ival As Integer

        SearchRptFile = False

        ' The listing is taken before the existence check, but it is only used for age pruning
        ' when RptFile is absent.
        Dim Files = My.Computer.FileSystem.GetFiles(HtmPath, FileIO.SearchOption.SearchTopLevelOnly, "Report_" & UnitNm & "_*.htm")
        ival = Files.Count
        ' ReDim gives indices 0 to ival, one more than needed; only 0 to ival-1 are filled below.
        ReDim info(ival)
        'if sub file exist return true
        If My.Computer.FileSystem.FileExists(RptFile) Then
            Return True
        End If

        'Delete files 90days earlier from current time 
        tmNow = Now
        For i = 0 To ival - 1
            info(i) = My.Computer.FileSystem.GetFileInfo(Files(i))
            ' Age is judged by creation time, not last write; a file must be more than 90 days old
            ' to be deleted.
            If DateDiff(DateInterval.Day, info(i).CreationTime, tmNow) > 90 Then
                My.Computer.FileSystem.DeleteFile(Files(i))
            End If
        Next
        Files = Nothing

        'Delete files side by side while file number is above 500
        Files = My.Computer.FileSystem.GetFiles(HtmPath, FileIO.SearchOption.SearchTopLevelOnly, "Report_" & UnitNm & "_*.htm")
        ival = Files.Count
        If ival < 500 Then Exit Function
        ' Deletes the first ival-499 entries in listing order, with no sorting by age. For
        ' example, 520 files deletes indices 0 to 20, leaving 499; exactly 500 deletes one.
        For i = 0 To ival - 500
            My.Computer.FileSystem.DeleteFile(Files(i))
        Next

        Exit Function
ErrHandler:
        ' Any failure, such as a locked file, stops the remaining deletions and the function
        ' returns False.
        PMDll.WriteMsgFile(MsgFileName, "Error: Search report file function! " & UnitNm)
        Exit Function
    End Function
    ''' <summary>
    ''' Tries the periods in the order annual, quarterly, monthly, weekly, daily, then shift. The
    ''' first one that is due fills Rpts and jumps to CreateRptHtm, so at most one scheduled report
    ''' is made per call. Each NewRptSts flag is a latch, set when its report is made and cleared
    ''' outside its window. Because of this, a year start produces annual, quarterly, monthly,
    ''' (weekly), then daily reports on successive calls. Returns True only when a report file was
    ''' produced.
    ''' </summary>
    Function CreateRpt(ByVal Num As Integer) As Boolean
        On Error GoTo ErrHandler
        Dim tm As Date
        Dim tmLast As Date
        Dim Year, Month, Day, Hour, Minute As Integer
        Dim YearLast, MonthLast, DayLast, HourLast As Integer
        Dim ShiftHour(5) As Integer
        Dim ShiftMin(5) As Integer
        Dim shift_hours As Integer

        Dim secs As Long
        Dim i As Integer
        Dim tmNow As Date
        Dim str1 As String = ""
        ' Clearing these lets CreateRptHtm tell whether a scheduled report was chosen or a client
        ' request should be checked.
        Units(Num).Rpts.FileName = ""
        Units(Num).Rpts.Regular = False
        tmNow = Now
        Year = tmNow.Year
        Month = tmNow.Month
        Day = tmNow.Day
        Hour = tmNow.Hour
        Minute = tmNow.Minute
        'Annual Report
        If Month = 1 And Day = 1 And Hour = 0 Then
            tm = CDate(Year & "/1/1" & " 0:0:1")
            secs = DateDiff(DateInterval.Second, tm, tmNow)
            ' secs > 0 excludes the exact instant 00:00:01, since tm is set one second past
            ' midnight.
            If secs > 0 And secs < 3 * 60 * 60 Then 'in 3 hours after yearly shift interval
                If Not Units(Num).Rpts.NewRptSts(5) Then
                    ' The name uses Year - 1 because the report covers the year that just ended.
                    Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & _
                                                "_Annual_" & Year - 1 & ".htm"
                    Units(Num).Rpts.StartDate = tm.AddYears(-1)
                    ' EndDate is tm minus two seconds, that is 23:59:59 of the previous day, so
                    ' consecutive spans do not overlap.
                    Units(Num).Rpts.EndDate = tm.AddSeconds(-2)
                    Units(Num).Rpts.Type = RptType.Yearly
                    Units(Num).Rpts.Regular = True
                    Units(Num).Rpts.NewRptSts(5) = True
                    GoTo CreateRptHtm
                End If
            Else
                ' Clearing the latch outside the window re-arms the annual report for the next
                ' year start.
                Units(Num).Rpts.NewRptSts(5) = False
            End If
        Else
            Units(Num).Rpts.NewRptSts(5) = False
        End If

        'Quarterly Report
        If (Month = 1 Or Month = 4 Or Month = 7 Or Month = 10) And Day = 1 And Hour = 0 Then
            tm = CDate(Year & "/" & Month & "/1" & " 0:0:1")
            secs = DateDiff(DateInterval.Second, tm, tmNow)
            If secs > 0 And secs < 3 * 60 * 60 Then 'in 3 hours after quarterly shift interval
                If Not Units(Num).Rpts.NewRptSts(4) Then
                    ' Going back three months gives the first month of the quarter just ended:
                    ' month 4 gives month 1 of the same year, and month 1 gives month 10 of the
                    ' previous year.
                    tmLast = tm.AddMonths(-3)
                    YearLast = tmLast.Year
                    MonthLast = tmLast.Month
                    Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Quarterly_" & YearLast & "_" _
                                        & MonthLast & ".htm"
                    Units(Num).Rpts.StartDate = tmLast
                    Units(Num).Rpts.EndDate = tm.AddSeconds(-2)
                    Units(Num).Rpts.Type = RptType.Quarterly
                    Units(Num).Rpts.Regular = True
                    Units(Num).Rpts.NewRptSts(4) = True
                    GoTo CreateRptHtm
                End If
            Else
                Units(Num).Rpts.NewRptSts(4) = False
            End If
        Else
            Units(Num).Rpts.NewRptSts(4) = False
        End If

        'Monthly Report
        If Day = 1 And Hour = 0 Then
            tm = CDate(Year & "/" & Month & "/1" & " 0:0:1")
            secs = DateDiff(DateInterval.Second, tm, tmNow)
            If secs > 0 And secs < 3 * 60 * 60 Then 'in 3 hours after monthly shift interval
                If Not Units(Num).Rpts.NewRptSts(3) Then
                    ' The span runs from the first of the previous month at 00:00:01 up to
                    ' 23:59:59 on the last day of that month.
                    tmLast = tm.AddMonths(-1)
                    YearLast = tmLast.Year
                    MonthLast = tmLast.Month
                    Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Monthly_" & YearLast & "_" _
                                        & MonthLast & ".htm"
                    Units(Num).Rpts.StartDate = tmLast
                    Units(Num).Rpts.EndDate = tm.AddSeconds(-2)
                    Units(Num).Rpts.Type = RptType.Monthly
                    Units(Num).Rpts.Regular = True
                    Units(Num).Rpts.NewRptSts(3) = True
                    GoTo CreateRptHtm
                End If
            Else
                Units(Num).Rpts.NewRptSts(3) = False
            End If
        Else
            Units(Num).Rpts.NewRptSts(3) = False
        End If

        'Weekly Report
        If tmNow.DayOfWeek = DayOfWeek.Monday And Hour = 0 Then
            tm = CDate(Year & "/" & Month & "/" & Day & " 0:0:1")
            secs = DateDiff(DateInterval.Second, tm, tmNow)
            If secs > 0 And secs < 3 * 60 * 60 Then 'in 3 hours after weekly shift interval
                If Not Units(Num).Rpts.NewRptSts(2) Then
                    tmLast = tm.AddDays(-7)
                    YearLast = tmLast.Year
                    MonthLast = tmLast.Month
                    DayLast = tmLast.Day
                    Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Weekly_" & YearLast & "_" _
                                        & MonthLast & "_" & DayLast & ".htm"
                    Units(Num).Rpts.StartDate = tmLast
                    Units(Num).Rpts.EndDate = tm.AddSeconds(-2)
                    Units(Num).Rpts.Type = RptType.Weekly
                    Units(Num).Rpts.Regular = True
                    Units(Num).Rpts.NewRptSts(2) = True
                    GoTo CreateRptHtm
                End If
            Else
                Units(Num).Rpts.NewRptSts(2) = False
            End If
        Else
            Units(Num).Rpts.NewRptSts(2) = False
        End If

        'Daily Report
        If Hour = 0 Then
            tm = CDate(Year & "/" & Month & "/" & Day & " 0:0:1")
            secs = DateDiff(DateInterval.Second, tm, tmNow)
            If secs > 0 And secs < 3 * 60 * 60 Then 'in 3 hours after daily shift interval
                If Not Units(Num).Rpts.NewRptSts(1) Then
                    tmLast = tm.AddDays(-1)
                    YearLast = tmLast.Year
                    MonthLast = tmLast.Month
                    DayLast = tmLast.Day
                    Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Daily_" & YearLast & "_" _
                                        & MonthLast & "_" & DayLast & ".htm"
                    Units(Num).Rpts.StartDate = tmLast
                    Units(Num).Rpts.EndDate = tm.AddSeconds(-2)
                    Units(Num).Rpts.Type = RptType.Daily
                    Units(Num).Rpts.Regular = True
                    Units(Num).Rpts.NewRptSts(1) = True
                    GoTo CreateRptHtm
                End If
            Else
                Units(Num).Rpts.NewRptSts(1) = False
            End If
        Else
            Units(Num).Rpts.NewRptSts(1) = False
        End If

        'Shift Report  ******************
        For i = 0 To Units(Num).NumShiftsPerDay - 1
            ' ShiftTimes are fractional hours: 6.5 gives hour 6 and minute 30.
            ShiftHour(i) = Int(Units(Num).ShiftTimes(i))
            ShiftMin(i) = Int((Units(Num).ShiftTimes(i) - ShiftHour(i)) * 60)
            ' Only the first shift whose start hour equals the current hour is examined, and the
            ' loop then exits.
            If Hour = ShiftHour(i) Then
                tm = CDate(Year & "/" & Month & "/" & Day & " " & Hour & ":" & ShiftMin(i) & ":1")
                secs = DateDiff(DateInterval.Second, tm, tmNow)
                ' tm includes the shift's start minute, so earlier minutes in the same hour give a
                ' negative secs and are not yet due.
                If secs > 0 And secs < 3 * 60 * 60 Then 'in 3 hours after daily shift interval
                    If Not Units(Num).Rpts.NewRptSts(0) Then
                        ' The report covers the shift that just ended, so its length is taken from
                        ' the preceding shift, wrapping from shift 0 to the last one. With three
                        ' shifts, i = 0 uses ShiftPeriod(2).
                        If i = 0 Then
                            shift_hours = Units(Num).ShiftPeriod(Units(Num).NumShiftsPerDay - 1)
                        Else
                            shift_hours = Units(Num).ShiftPeriod(i - 1)
                        End If
                        tmLast = tm.AddHours(-shift_hours)
                        YearLast = tmLast.Year
                        MonthLast = tmLast.Month
                        DayLast = tmLast.Day
                        HourLast = tmLast.Hour
                        Units(Num).Rpts.FileName = HtmPath & "Report_" & Units(Num).NameUnit & "_Shift_" & YearLast & "_" _
                                            & MonthLast & "_" & DayLast & "_" & HourLast & ".htm"
                        Units(Num).Rpts.StartDate = tmLast
                        Units(Num).Rpts.EndDate = tm.AddSeconds(-2)
                        Units(Num).Rpts.Type = RptType.Shift
                        Units(Num).Rpts.Regular = True
                        Units(Num).Rpts.NewRptSts(0) = True
                        ' The shift case has no jump because CreateRptHtm follows directly.
                        Units(Num).Rpts.ShiftNo = Units(Num).LastGrpNo
                    End If
                Else
                    Units(Num).Rpts.NewRptSts(0) = False
                End If
                Exit For
            End If
        Next
        ' When no shift hour matched, the loop ends with i equal to NumShiftsPerDay; after Exit
        ' For, i is smaller, so only the no-match case clears the shift latch.
        If i = Units(Num).NumShiftsPerDay Then Units(Num).Rpts.NewRptSts(0) = False

CreateRptHtm:
        ' Regular path: if generation succeeds, StsTag gets "1" followed by the report type's
        ' text. Mail is sent only if that type is enabled, and a mail failure does not change the
        ' True result.
        If Units(Num).Rpts.Regular = True Then
            If GenerateHtmFile(Num) Then
                PMDll.WriteMsgFile(MsgFileName, "Regular report htm file done: " & Units(Num).Rpts.FileName)
                EFC21Dll.DbCommOcxFC7.SetData(Units(Num).Rpts.StsTag, "1" & Units(Num).Rpts.Type.ToString)
                If Units(Num).WBmail.MailRptSendEnable(Units(Num).Rpts.Type) = True Then
                    Units(Num).WBmail.Attachment(1) = Units(Num).Rpts.FileName
                    If SendMail(Num, False) Then
                        PMDll.WriteMsgFile(MsgFileName, "Email sent out: " & Units(Num).WBmail.Subject & " / " _
                                 & Units(Num).Rpts.FileName)
                    End If
                End If

            Else 'Failed
                PMDll.WriteMsgFile(MsgFileName, "Error: Regular report htm creation failed: " & Units(Num).Rpts.FileName)
                ' On failure StsTag is set to 0 and the function returns False. The latch stays
                ' set, so this report is not retried within the same window.
                EFC21Dll.DbCommOcxFC7.SetData(Units(Num).Rpts.StsTag, 0)
                Exit Function
            End If
        Else
            'Client requesting for rpt
            If EFC21_ReadOne(Units(Num).Rpts.RequestTag, Units(Num).Rpts.Request) Then
                If Units(Num).Rpts.Request = 1 Then
                    ' EFC21_ReadRpt must succeed before generation. On failure the request tag is
                    ' cleared so the same request is not retried.
                    If EFC21_ReadRpt(Num) = False Then
                        PMDll.WriteMsgFile(MsgFileName, "Error: Read rpt setting info failed. " & Units(Num).NameUnit)
                        EFC21Dll.DbCommOcxFC7.SetData(Units(Num).Rpts.RequestTag, 0)
                        Exit Function
                    End If
                    If GenerateHtmFile(Num) Then
                        PMDll.WriteMsgFile(MsgFileName, "Client report htm file done: " & Units(Num).Rpts.FileName)
                        ' ReadyStsTag is 1 on success and -1 on failure. RequestTag is reset to 0
                        ' in both cases so the request is handled once.
                        EFC21Dll.DbCommOcxFC7.SetData(Units(Num).Rpts.ReadyStsTag, 1)
                        EFC21Dll.DbCommOcxFC7.SetData(Units(Num).Rpts.RequestTag, 0)
                        If Units(Num).Rpts.EmailRequest Then
                            Units(Num).WBmail.Attachment(1) = Units(Num).Rpts.FileName
                            If SendMail(Num, True) Then
                                PMDll.WriteMsgFile(MsgFileName, "Email sent out: " & Units(Num).WBmail.Subject _
                                         & " / " & Units(Num).Rpts.FileName)
                            End If
                        End If
                    Else 'Failed
                        PMDll.WriteMsgFile(MsgFileName, "Error: Client report htm creation failed: " & Units(Num).Rpts.FileName)
                        EFC21Dll.DbCommOcxFC7.SetData(Units(Num).Rpts.ReadyStsTag, -1)
                        EFC21Dll.DbCommOcxFC7.SetData(Units(Num).Rpts.RequestTag, 0)
                        Exit Function
                    End If
                Else
                    Exit Function
                End If
            Else
                Exit Function
            End If
        End If

        CreateRpt = True
        Exit Function
ErrHandler:
        ' Any runtime error leaves the result False and logs the unit name.
        PMDll.WriteMsgFile(MsgFileName, "Error: Create report function! " & Units(Num).NameUnit)
        Exit Function
    End Function
    ''' <summary>
    ''' Incremental mean: ICounter is the number of samples already averaged. For example, counter
    ''' 3, average 80 and new value 100 give (240+100)/4 = 85, and counter 0 returns NewVal. On a
    ''' runtime error the previous average is returned unchanged.
    ''' </summary>
    Function AveCalc(ByVal ICounter As Long, ByVal Ave As Double, ByVal NewVal As Double) As Double
        Dim dtmp As Double

        On Error GoTo ErrHandler
        dtmp = Ave
        AveCalc = (ICounter * Ave + NewVal) / (ICounter + 1)
        Exit Function
ErrHandler:
        AveCalc = dtmp
        Exit Function
    End Function
    ''' <summary>
    ''' Uses Grps(NumGrps) as the working totals slot: it is zeroed, built up over all models, and
    ''' then copied into Grps(CurrentGrpNo - 1). Model scores in Mdls persist between calls as
    ''' running averages weighted by CurrentGrpCounter. Returns True only when the rate write
    ''' succeeds.
    ''' </summary>
    Function PtnScoreCalc(ByVal UnitNum As Integer) As Boolean
        Dim mNum As Integer
        Dim statu As Integer
        Dim dtmp As Double

        On Error GoTo ErrHandler
        PtnScoreCalc = False
        ' The shift must be resolved and the inputs read, in this order, before anything is
        ' scored; either failure returns False.
        If SetCurrentShift(UnitNum) = False Then
            Exit Function
        End If
        If EFC21_Read(UnitNum) = False Then Exit Function
        ' The result of writing settings is not checked, so scoring continues even if it fails.
        EFC21_WriteSetting(UnitNum)
        For mNum = 0 To Units(UnitNum).NumPositions - 1
            Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScorePosition(mNum) = 0
        Next
        Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSafe = 0
        Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSS = 0
        Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreOpt = 0
        Units(UnitNum).Grps(Units(UnitNum).NumGrps).Score = 0
        'Find the averages of the scores
        For mNum = 0 To Units(UnitNum).NumMdls - 1
            '****************************'
            'Calculating Safe Score basing on safe source
            '****************************'
            dtmp = Units(UnitNum).Mdls(mNum).SourceSafe
            statu = Units(UnitNum).Mdls(mNum).SourceSafeSts
            ' The safe source counts only when its status is 1 or 2; any other status substitutes
            ' 100.
            dtmp = IIf(statu = 1 Or statu = 2, dtmp, 100)
            Units(UnitNum).Mdls(mNum).ScoreSafe = AveCalc(Units(UnitNum).CurrentGrpCounter, Units(UnitNum).Mdls(mNum).ScoreSafe, dtmp)
            '****************************'
            'Calculating SS Score basing on SS source
            '****************************'
            dtmp = Units(UnitNum).Mdls(mNum).SourceSS
            statu = Units(UnitNum).Mdls(mNum).SourceSafeSts
            ' The SS and Opt sources are also gated by SourceSafeSts; here only status 3
            ' substitutes 100.
            dtmp = If(statu <> 3, dtmp, 100)
            Units(UnitNum).Mdls(mNum).ScoreSS = AveCalc(Units(UnitNum).CurrentGrpCounter, Units(UnitNum).Mdls(mNum).ScoreSS, dtmp)
            '****************************'
            'Calculating Opt Score basing on Opt source
            '****************************'
            dtmp = Units(UnitNum).Mdls(mNum).SourceOpt
            statu = Units(UnitNum).Mdls(mNum).SourceSafeSts
            dtmp = IIf(statu <> 3, dtmp, 100)
            Units(UnitNum).Mdls(mNum).ScoreOpt = AveCalc(Units(UnitNum).CurrentGrpCounter, Units(UnitNum).Mdls(mNum).ScoreOpt, dtmp)
            '****************************'
            'Calculating Score for Position
            '****************************'
            dtmp = Units(UnitNum).Mdls(mNum).Proportion4Safe * Units(UnitNum).Mdls(mNum).ScoreSafe * _
                                Units(UnitNum).Mdls(mNum).Proportion / 100
            dtmp += Units(UnitNum).Mdls(mNum).Proportion4SS * Units(UnitNum).Mdls(mNum).ScoreSS * _
                                Units(UnitNum).Mdls(mNum).Proportion / 100
            dtmp += Units(UnitNum).Mdls(mNum).Proportion4Opt * Units(UnitNum).Mdls(mNum).ScoreOpt * _
                                Units(UnitNum).Mdls(mNum).Proportion / 100
            dtmp /= Units(UnitNum).WTsumProp4Pos(Units(UnitNum).Mdls(mNum).PositionNo - 1)
            Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScorePosition(Units(UnitNum).Mdls(mNum).PositionNo - 1) _
                       = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScorePosition(Units(UnitNum).Mdls(mNum).PositionNo - 1) + dtmp
            '****************************'
            'Calculating Safe Score for Unit (prop. to Models)
            '****************************'
            If System.Math.Abs(Units(UnitNum).WTsumProp4UnitSafe) < 0.01 Then
                Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSafe = 100
            Else
                Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSafe += _
                         Units(UnitNum).Mdls(mNum).ScoreSafe * Units(UnitNum).Mdls(mNum).Proportion * _
                            IIf(Units(UnitNum).Mdls(mNum).PositionCalcFL = False, 100, Units(UnitNum).Mdls(mNum).Proportion4Safe) / _
                                100 / Units(UnitNum).WTsumProp4UnitSafe
            End If

            '****************************'
            'Calculating SS Score for Unit (prop. to Models)
            '****************************'
            If System.Math.Abs(Units(UnitNum).WTsumProp4UnitSS) < 0.01 Then
                Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSS = 100
            Else
                Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSS += _
                     Units(UnitNum).Mdls(mNum).ScoreSS * Units(UnitNum).Mdls(mNum).Proportion * _
                        IIf(Units(UnitNum).Mdls(mNum).PositionCalcFL = False, 100, Units(UnitNum).Mdls(mNum).Proportion4SS) / _
                            100 / Units(UnitNum).WTsumProp4UnitSS
            End If
            '****************************'
            'Calculating Opt Score for Unit (prop. to Models)
            '****************************'
            If System.Math.Abs(Units(UnitNum).WTsumProp4UnitOPT) < 0.01 Then
                Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreOpt = 100
            Else
                Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreOpt += _
               Units(UnitNum).Mdls(mNum).ScoreOpt * Units(UnitNum).Mdls(mNum).Proportion * _
                IIf(Units(UnitNum).Mdls(mNum).PositionCalcFL = False, 100, Units(UnitNum).Mdls(mNum).Proportion4Opt) / _
                    100 / Units(UnitNum).WTsumProp4UnitOPT
            End If

        Next
        'Calculate Score 
        Units(UnitNum).Grps(Units(UnitNum).NumGrps).Score = _
                         (Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSafe * Units(UnitNum).WTsumProp4UnitSafe _
                         + Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSS * Units(UnitNum).WTsumProp4UnitSS _
                         + Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreOpt * Units(UnitNum).WTsumProp4UnitOPT) / _
                         Units(UnitNum).WTsumProp4Unit
        ' CurrentGrpNo is 1-based, hence the -1 when copying the working totals into the current
        ' group's slot.
        Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).Score = Units(UnitNum).Grps(Units(UnitNum).NumGrps).Score
        Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreSafe = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSafe
        Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreSS = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreSS
        Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScoreOpt = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScoreOpt
        For mNum = 0 To Units(UnitNum).NumPositions - 1
            Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ScorePosition(mNum) = _
                                Units(UnitNum).Grps(Units(UnitNum).NumGrps).ScorePosition(mNum)
        Next
        ' ShiftDate is not set here; it is carried over from whatever the working slot already
        ' holds.
        Units(UnitNum).Grps(Units(UnitNum).CurrentGrpNo - 1).ShiftDate = Units(UnitNum).Grps(Units(UnitNum).NumGrps).ShiftDate
        ' A failed rate write returns False even though the in-memory scores were already updated.
        If EFC21_WriteRate(UnitNum) = False Then Exit Function

        PtnScoreCalc = True

        Exit Function
ErrHandler:
        PMDll.WriteMsgFile(MsgFileName, "Error: Pattern rating function failed.  " & Units(UnitNum).NameUnit)
        Exit Function
    End Function
End Module
