' Builds one unit's period report from historian data and fills Units(Num).Rpts in place,
' returning True only when every read succeeds. For each model it averages score tags over the
' window and maps the safe and SS status tags to one level per sample. Each run of a nonzero level
' is added as an alert or alarm record to one shared list, together with the model's top-ranked
' inputs at the run's start. A second pass reads the window around each record to get source
' minima and contributor spread. A last pass counts records per position and combines model and
' group averages into position and unit scores.
Option Strict Off
Option Explicit On
Partial Module PMPtnRateFuncs

    ''' <summary>
    ''' Num indexes Units. The function reads Rpts.StartDate, EndDate, SamplePeriod and Type plus
    ''' each model's tag names, and writes only into Units(Num).Rpts. Any runtime error goes to the
    ''' handler at L0 and returns False, for example an index out of range or a description without
    ''' "(".
    ''' </summary>
    Public Function EFC21_ReadRptHisData(ByVal Num As Integer) As Boolean
        '''This function extracts rpt data from historian server and saved in Units(Num) object
        'Historian API used: Interface DBCommOcxFC7 Property. GetHisData(ByVal starttime As Date, ByVal Endtime As Date, ByVal Number As Integer, ByVal Tagname As String) As Object

        On Error GoTo L0
        ' False stays the result on every exit except the Return True at the end, so each failed
        ' read reports failure, whether it goes through L0 or Exit Function.
        EFC21_ReadRptHisData = False

        Dim StartTime As Date = Units(Num).Rpts.StartDate
        Dim EndTime As Date = Units(Num).Rpts.EndDate
        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 1: StartDate/EndDate: " & StartTime & " / " & EndTime)
        ' Windows longer than 366 days are cut to 365 days from the start, and a window of exactly
        ' 366 days stays whole. All later reads use the shortened EndTime, but Rpts.EndDate keeps
        ' its own value.
        If DateDiff(DateInterval.Day, StartTime, EndTime) > 366 Then
            EndTime = StartTime.AddDays(365)
        End If
        ' There is one sample per SamplePeriod minutes, counting both ends: a one-day window with
        ' a period of 1 gives 1440 / 1 + 1 = 1441. The division yields a Double that is rounded
        ' when stored in the Long. Every later window read asks for this many points, and the
        ' averaging loops expect at least that many back.
        Dim SampleNum As Long = DateDiff(DateInterval.Minute, StartTime, EndTime) / Units(Num).Rpts.SamplePeriod + 1
        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData sample number=  " & SampleNum)
        ' Only report type 0 keeps its ShiftNo; every other type sets it to -1.
        If Units(Num).Rpts.Type <> 0 Then
            Units(Num).Rpts.ShiftNo = -1
        End If
        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 2: report type: " & Units(Num).Rpts.Type)

        ' The record arrays are sized from the sample count times the model count, as records of
        ' all models share one list. The contributor arrays have columns 0 to 5, of which only 0
        ' to 4 are filled.
        Dim AltNum As Long = (SampleNum + 1) * Math.Max(Units(Num).NumMdls, 1)
        ' ReDim without Preserve clears the records of any earlier call, so each call rebuilds the
        ' whole record list.
        ReDim Units(Num).Rpts.AltType(AltNum)
        ReDim Units(Num).Rpts.AltCategory(AltNum)
        ReDim Units(Num).Rpts.AltStartT(AltNum)
        ReDim Units(Num).Rpts.AltEndT(AltNum)
        ReDim Units(Num).Rpts.AltPosition(AltNum)
        ReDim Units(Num).Rpts.AltMdl(AltNum)
        ReDim Units(Num).Rpts.MinSafe(AltNum)
        ReDim Units(Num).Rpts.MinSS(AltNum)

        ' Analytics gets one text per record, and it is written only in the scoring pass near the
        ' end.
        ReDim Units(Num).Rpts.Analytics(AltNum)

        ReDim Units(Num).Rpts.ContribtTag(AltNum, 5)
        ReDim Units(Num).Rpts.ContribtDesc(AltNum, 5)
        ReDim Units(Num).Rpts.Contribt(AltNum, 5)
        ReDim Units(Num).Rpts.InputMax(AltNum, 5)
        ReDim Units(Num).Rpts.InputMin(AltNum, 5)
        ReDim Units(Num).Rpts.InputStdPerct(AltNum, 5)
        ReDim Units(Num).Rpts.MdlNo(AltNum)

        'F7
        ReDim Units(Num).Rpts.ContribtFullTag(AltNum, 5)
        ' HisValue holds the current model's level for each sample: 0 for normal, 1 or 2 as mapped
        ' from the status tags below. It is rewritten from index 0 to SampleNum - 1 for each
        ' model.
        Dim HisValue(SampleNum + 1) As Integer
        Dim TempD As Double
        Dim TempObj As Object
        Dim TempObj2 As Object
        Dim TempObj3 As Object
        Dim TempObj4 As Object
        Dim ReadData As Object
        Dim J As Long
        Dim TempL As Long
        ' TempI is the index of the last filled record and starts at -1 so the first record lands
        ' at 0. It is not reset between models, so records of all models append to one list and
        ' TempI + 1 is the total count.
        Dim TempI As Long = -1
        Dim TagType() As String
        Dim TagInfo() As String
        Dim Tags() As String
        Dim k As Long
        Dim NumInputs As Integer
        Dim NumWtMdls(,) As Integer
        For m = 0 To Units(Num).NumMdls - 1
            PMDll.WriteMsgFile(MsgFileName, "------ReadRptHisData 5: read mdl data No./Name. " & m & " / " & Units(Num).Mdls(m).MdlName)
            ' This caps the contributor loops at five inputs. A model with 3 inputs gives 2, so k
            ' runs 0 to 2. A model with 8 inputs gives 4, so k runs 0 to 4. A model with 0 inputs
            ' gives -1, and its loops do not run.
            NumInputs = IIf(Units(Num).Mdls(m).NumInputs < 5, (Units(Num).Mdls(m).NumInputs - 1), 4)

            'read his scores for report
            TempObj = Nothing
            ' Each score is the plain mean of SampleNum points, with every point divided before
            ' summing: points 80, 90 and 100 with SampleNum 3 give 90. A Nothing result stops the
            ' whole report through L0.
            TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Mdls(m).ScoreSafeTag)
            If TempObj Is Nothing Then
                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ScoreSafeTag: ScoreSafeTag: " & StartTime & "/" & EndTime & "/" & Units(Num).Mdls(m).ScoreSafeTag)
                GoTo L0
            Else
                TempD = 0
                For J = 0 To SampleNum - 1
                    TempD += TempObj(J) / SampleNum
                Next J
                ' MdlScore is written without a ReDim here, so it must already be sized for every
                ' model index and three columns.
                Units(Num).Rpts.MdlScore(m, 0) = TempD
                PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 5: read mdl Safe score. " & Units(Num).Rpts.MdlScore(m, 0))
            End If

            TempObj = Nothing
            ' The SS average goes to column 1 of MdlScore, after the safe average in column 0 and
            ' before the opt average in column 2.
            TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Mdls(m).ScoreSSTag)
            If TempObj Is Nothing Then
                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ScoreSSTag:  " & StartTime & "/" & EndTime & "/" & Units(Num).Mdls(m).ScoreSSTag)
                GoTo L0
            Else
                TempD = 0
                For J = 0 To SampleNum - 1
                    TempD += TempObj(J) / SampleNum
                Next J
                Units(Num).Rpts.MdlScore(m, 1) = TempD
                PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 5: read mdl ss score. " & Units(Num).Rpts.MdlScore(m, 1))
            End If

            ' A model whose Proportion4Opt is 0.01 or less skips the opt read and gets a fixed
            ' 100, so its opt tag is never needed.
            If Units(Num).Mdls(m).Proportion4Opt > 0.01 Then
                TempObj = Nothing
                TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Mdls(m).ScoreOptTag)
                If TempObj Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ScoreOptTag : " & StartTime & "/" & EndTime & "/" & Units(Num).Mdls(m).ScoreOptTag)
                    GoTo L0
                Else
                    TempD = 0
                    For J = 0 To SampleNum - 1
                        TempD += TempObj(J) / SampleNum
                    Next J
                    Units(Num).Rpts.MdlScore(m, 2) = TempD
                End If
            Else
                Units(Num).Rpts.MdlScore(m, 2) = 100
            End If
            PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 5: read mdl opt score. " & Units(Num).Rpts.MdlScore(m, 2))

            '' Read mdl hisgram for alert and alarms report
            TempD = Units(Num).Rpts.SamplePeriod

            ' TempD, set just above to the sample period in minutes, times every sample as
            ' StartTime + J * TempD. The second pass also uses it to size and widen each record's
            ' window, until the scoring loop reuses it as a sum.
            TempObj = Nothing
            ' The safe status stays in TempObj and the SS status in TempObj4 because both are
            ' needed for each sample. TempObj is also read again later to set AltCategory.
            TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Mdls(m).SourceSafeStsTag)
            If TempObj Is Nothing Then
                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed. SourceSafeStsTag: " & StartTime & "/" & EndTime & "/" & Units(Num).Mdls(m).SourceSafeStsTag)
                GoTo L0
            End If

            TempObj4 = Nothing
            TempObj4 = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Mdls(m).SourceSSstsTag)
            If TempObj4 Is Nothing Then
                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: SourceSSstsTag: " & StartTime & "/" & EndTime & "/" & Units(Num).Mdls(m).SourceSSstsTag)
                GoTo L0
            End If

            ' A safe status of 1 or 2 passes straight through. Only a safe status of 0 lets an SS
            ' status of 1 or 2 through. Statuses 3, 4 and anything else give 0. So safe 0 with SS
            ' 2 gives level 2, while safe 3 with SS 1 gives 0.
            For J = 0 To SampleNum - 1
                HisValue(J) = 0
                Select Case TempObj(J)
                    Case 0
                        If TempObj4(J) = 1 Then
                            HisValue(J) = 1
                        ElseIf TempObj4(J) = 2 Then
                            HisValue(J) = 2
                        Else
                            HisValue(J) = 0
                        End If
                    Case 1
                        HisValue(J) = 1
                    Case 2
                        HisValue(J) = 2
                    Case 3 'is this fault state?
                        HisValue(J) = 0
                    Case 4
                        HisValue(J) = 0
                    Case Else
                        HisValue(J) = 0
                End Select
            Next J

            'F7''
            '' Read mdl hisgram for alert and alarms report
            PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 5: preparation completed.")
            'Reading first sample for detection of alert/alarm happen at start time
            J = 0
            ' The first sample is handled on its own because the middle loop compares each sample
            ' with the one before it. A level of 1 or 2 here opens a record timed at StartTime.
            If HisValue(J) = 1 Then
                TempI = TempI + 1
                ' AltType takes the level. PositionNo is 1-based, hence the -1 when indexing
                ' NamePosition.
                Units(Num).Rpts.AltType(TempI) = 1
                Units(Num).Rpts.AltStartT(TempI) = StartTime.AddMinutes(J * TempD)
                ' AltCategory is 1 when the level came from the safe status, because TempObj
                ' equals the level. It is 2 when the level came through the SS status while the
                ' safe status was 0.
                Units(Num).Rpts.AltCategory(TempI) = IIf(TempObj(J) = 1, 1, 2) 'F7
                Units(Num).Rpts.AltPosition(TempI) = Units(Num).NamePosition(Units(Num).Mdls(m).PositionNo - 1)
                Units(Num).Rpts.AltMdl(TempI) = Units(Num).Mdls(m).Name4Rpt
                ' MdlNo ties the record back to its model for the window pass and the scoring
                ' pass.
                Units(Num).Rpts.MdlNo(TempI) = m

                'F7
                '' Get top 5 contributions of mdl
                TempObj3 = Units(Num).NameUnit & "\" & Units(Num).Mdls(m).MdlName
                ' Category 1 uses the _NCTB ranking tags and the .L5 input attribute; category 2
                ' uses _DCTB and .L4. Splitting on a bar the text lacks gives a one-element array,
                ' so Tags(0) is just the suffix.
                If Units(Num).Rpts.AltCategory(TempI) = 1 Then
                    TempObj2 = TempObj3 & "_NCTB"
                    Tags = Split(".L5", "|")
                Else
                    TempObj2 = TempObj3 & "_DCTB"
                    Tags = Split(".L4", "|")
                End If

                ' For rank k, the ranking tag numbered k + 1 is read, such as the model prefix
                ' plus _NCTB1.PV for the first rank. Its first point is an input number. A value
                ' of 7 makes the input tag the prefix plus _INPUT7.PV, which is kept in
                ' ContribtFullTag for the window pass.
                For k = 0 To NumInputs
                    ReadData = Nothing
                    ' The window is one minute from the record start with a point count of 2, so
                    ' the ranking at the record's start is used, and only point 0 is read.
                    ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj2 & (k + 1).ToString & ".PV") 'F7
                    If ReadData Is Nothing Then
                        PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj2 & (k + 1).ToString & ".PV")
                        GoTo L0
                    Else
                        TempL = ReadData(0)
                        '''F7
                        Units(Num).Rpts.ContribtFullTag(TempI, k) = TempObj3 & "_INPUT" & TempL.ToString & ".PV"
                        ReadData = Nothing
                        ' GetData takes only the tag name, with no time range, unlike the
                        ' GetHisData reads around it.
                        ReadData = EFC21Dll.DbCommOcxFC7.GetData(TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                        If ReadData Is Nothing Then
                            PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed. " & TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                            GoTo L0
                        Else
                            ' The text before "(" becomes ContribtTag, and the text after it up to
                            ' the first "." becomes ContribtDesc. So "FIC101(Feed flow.PV)" gives
                            ' FIC101 and Feed flow. Without "(", TagType(1) raises and the handler
                            ' returns False.
                            TagType = Split(ReadData(0), "(")
                            Units(Num).Rpts.ContribtTag(TempI, k) = TagType(0) 'F7
                            TagInfo = Split(TagType(1), ".")
                            Units(Num).Rpts.ContribtDesc(TempI, k) = TagInfo(0) 'F7
                            ReadData = Nothing
                            ' The .L5 or .L4 value of that input at the record start is stored as
                            ' its contribution, and the scoring pass sums these into the Analytics
                            ' percentage.
                            ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj3 & "_INPUT" & TempL.ToString & Tags(0))  'F7 

                            If ReadData Is Nothing Then
                                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj3 & "_INPUT" & TempL.ToString & Tags(0))
                                GoTo L0
                            Else
                                Units(Num).Rpts.Contribt(TempI, k) = ReadData(0)
                            End If 'F7
                        End If
                    End If
                Next k
                PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 5: 1st sample alert processing done.")
            End If

            ' This branch and the one above cannot both run, since the first sample's level is a
            ' single value. It builds the same record with type 2, and category 1 when the safe
            ' status was 2.
            If HisValue(J) = 2 Then

                TempI = TempI + 1
                Units(Num).Rpts.AltType(TempI) = 2
                Units(Num).Rpts.AltStartT(TempI) = StartTime.AddMinutes(J * TempD)
                Units(Num).Rpts.AltCategory(TempI) = IIf(TempObj(J) = 2, 1, 2) 'F7
                Units(Num).Rpts.AltPosition(TempI) = Units(Num).NamePosition(Units(Num).Mdls(m).PositionNo - 1)
                Units(Num).Rpts.AltMdl(TempI) = Units(Num).Mdls(m).Name4Rpt
                Units(Num).Rpts.MdlNo(TempI) = m
                '' Get top 5 contributions of mdl

                TempObj3 = Units(Num).NameUnit & "\" & Units(Num).Mdls(m).MdlName
                If Units(Num).Rpts.AltCategory(TempI) = 1 Then
                    TempObj2 = TempObj3 & "_NCTB" 'f7
                    Tags = Split(".L5", "|")
                Else
                    TempObj2 = TempObj3 & "_DCTB"
                    Tags = Split(".L4", "|")
                End If

                For k = 0 To NumInputs
                    ReadData = Nothing
                    ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj2 & (k + 1).ToString & ".PV")
                    If ReadData Is Nothing Then
                        PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj2 & (k + 1).ToString & ".PV")
                        GoTo L0
                    End If

                    ' The contributor lookup is the same as in the alert branch: rank tag, then
                    ' input description, then the input's .L5 or .L4 value.
                    TempL = ReadData(0)
                    Units(Num).Rpts.ContribtFullTag(TempI, k) = TempObj3 & "_INPUT" & TempL.ToString & ".PV"
                    ReadData = Nothing
                    ReadData = EFC21Dll.DbCommOcxFC7.GetData(TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                    If ReadData Is Nothing Then
                        PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed. " & TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                        GoTo L0
                    End If

                    TagType = Split(ReadData(0), "(")
                    Units(Num).Rpts.ContribtTag(TempI, k) = TagType(0)
                    TagInfo = Split(TagType(1), ".")
                    Units(Num).Rpts.ContribtDesc(TempI, k) = TagInfo(0)
                    ReadData = Nothing
                    ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj3 & "_INPUT" & TempL.ToString & Tags(0))
                    If ReadData Is Nothing Then
                        PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj3 & "_INPUT" & TempL.ToString & Tags(0))
                        GoTo L0
                    Else
                        Units(Num).Rpts.Contribt(TempI, k) = ReadData(0)
                    End If
                Next k
                PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 5: 1st sample alarm processing done.")
            End If

            PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData first sample done. alt/alm number TempI = " & TempI)

            '' Reading the rest samples
            For J = 1 To SampleNum - 2
                ' Middle samples run from 1 to SampleNum - 2, and the last sample is handled after
                ' the loop. A record opens only when the level changes into 1 or 2, so a run of
                ' equal levels yields one record.
                If HisValue(J) = 1 Then
                    If HisValue(J - 1) <> 1 Then ' Mid sampel
                        'start of alert/alarm
                        ' check if it's not first sample
                        'F7 get top 5 contributions at start time
                        TempI = TempI + 1

                        ' The start time is the time of the first sample at the new level,
                        ' StartTime + J * TempD. Sample 5 with a 1-minute period is StartTime plus
                        ' 5 minutes.
                        Units(Num).Rpts.AltType(TempI) = 1
                        Units(Num).Rpts.AltStartT(TempI) = StartTime.AddMinutes(J * TempD)
                        Units(Num).Rpts.AltCategory(TempI) = IIf(TempObj(J) = 1, 1, 2) 'F7
                        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 8-pre 1a: " & J & " / " & Units(Num).Rpts.AltStartT(TempI) & " /TempI= " & TempI)

                        Units(Num).Rpts.AltPosition(TempI) = Units(Num).NamePosition(Units(Num).Mdls(m).PositionNo - 1)
                        Units(Num).Rpts.AltMdl(TempI) = Units(Num).Mdls(m).Name4Rpt
                        Units(Num).Rpts.MdlNo(TempI) = m
                        TempObj3 = Units(Num).NameUnit & "\" & Units(Num).Mdls(m).MdlName
                        If Units(Num).Rpts.AltCategory(TempI) = 1 Then
                            TempObj2 = TempObj3 & "_NCTB"  'f7
                            Tags = Split(".L5", "|")
                        Else
                            TempObj2 = TempObj3 & "_DCTB"
                            Tags = Split(".L4", "|")
                        End If
                        'F7''
                        '' Get top 5 contributions of mdl
                        For k = 0 To NumInputs
                            ReadData = Nothing
                            ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj2 & (k + 1).ToString & ".PV")
                            If ReadData Is Nothing Then
                                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj2 & (k + 1).ToString & ".PV")
                                GoTo L0
                            Else
                                TempL = ReadData(0) 'F7

                                Units(Num).Rpts.ContribtFullTag(TempI, k) = TempObj3 & "_INPUT" & TempL.ToString & ".PV"
                                ReadData = Nothing
                                ReadData = EFC21Dll.DbCommOcxFC7.GetData(TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                                If ReadData Is Nothing Then
                                    PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed. " & TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                                    GoTo L0
                                Else
                                    PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 8-pre: " & TempObj3 & "_INPUT" & TempL.ToString & ".DESC" & " = " & ReadData(0))

                                    'F7
                                    TagType = Split(ReadData(0), "(")
                                    Units(Num).Rpts.ContribtTag(TempI, k) = TagType(0)
                                    TagInfo = Split(TagType(1), ".")
                                    Units(Num).Rpts.ContribtDesc(TempI, k) = TagInfo(0)

                                    ReadData = Nothing
                                    ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj3 & "_INPUT" & TempL.ToString & Tags(0))
                                    If ReadData Is Nothing Then
                                        PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj3 & "_INPUT" & TempL.ToString & Tags(0))
                                        GoTo L0
                                    Else
                                        Units(Num).Rpts.Contribt(TempI, k) = ReadData(0)
                                    End If
                                End If
                            End If
                        Next k
                        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData mid samples. Hisval =1, alt/alm number TempI = " & TempI)
                        ' On a direct switch from level 2 to level 1, the new record already sits
                        ' at TempI, so the alarm that just ended is at TempI - 1 and takes this
                        ' sample's time as its end. For levels 0,2,2,1,0, the alarm opens at
                        ' sample 1. The alert opens at sample 3 and closes the alarm there, and
                        ' sample 4 closes the alert.
                        If HisValue(J - 1) = 2 Then
                            Units(Num).Rpts.AltEndT(TempI - 1) = StartTime.AddMinutes(J * TempD)
                        End If
                    End If
                Else
                    If HisValue(J) = 2 Then 'f7
                        If HisValue(J - 1) <> 2 Then
                            TempI = TempI + 1
                            'start of alarm
                            Units(Num).Rpts.AltType(TempI) = 2
                            ' This mirrors the alert opening above. Here category 1 means the safe
                            ' status itself was 2.
                            Units(Num).Rpts.AltStartT(TempI) = StartTime.AddMinutes(J * TempD)
                            Units(Num).Rpts.AltCategory(TempI) = IIf(TempObj(J) = 2, 1, 2) 'F7
                            PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 8-pre hisval=2: " & J & " / " & Units(Num).Rpts.AltStartT(TempI) & " /TempI= " & TempI)
                            Units(Num).Rpts.AltPosition(TempI) = Units(Num).NamePosition(Units(Num).Mdls(m).PositionNo - 1)
                            Units(Num).Rpts.AltMdl(TempI) = Units(Num).Mdls(m).Name4Rpt
                            Units(Num).Rpts.MdlNo(TempI) = m
                            TempObj3 = Units(Num).NameUnit & "\" & Units(Num).Mdls(m).MdlName
                            If Units(Num).Rpts.AltCategory(TempI) = 1 Then
                                TempObj2 = TempObj3 & "_NCTB"  'f7
                                Tags = Split(".L5", "|")
                            Else
                                TempObj2 = TempObj3 & "_DCTB"
                                Tags = Split(".L4", "|")
                            End If
                            'f7
                            For k = 0 To NumInputs
                                ReadData = Nothing
                                ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj2 & (k + 1).ToString & ".PV")
                                If ReadData Is Nothing Then
                                    PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj2 & (k + 1).ToString & ".PV")
                                    GoTo L0
                                End If

                                TempL = ReadData(0)
                                Units(Num).Rpts.ContribtFullTag(TempI, k) = TempObj3 & "_INPUT" & TempL.ToString & ".PV"
                                ReadData = Nothing
                                ReadData = EFC21Dll.DbCommOcxFC7.GetData(TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                                If ReadData Is Nothing Then
                                    PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed. " & TempObj3 & "_INPUT" & TempL.ToString & ".DESC")
                                    GoTo L0
                                End If
                                PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 8-pre: " & TempObj3 & "_INPUT" & TempL.ToString & ".DESC" & " = " & ReadData(0))
                                TagType = Split(ReadData(0), "(")
                                Units(Num).Rpts.ContribtTag(TempI, k) = TagType(0)
                                TagInfo = Split(TagType(1), ".")
                                Units(Num).Rpts.ContribtDesc(TempI, k) = TagInfo(0)
                                ReadData = Nothing
                                ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(TempI), Units(Num).Rpts.AltStartT(TempI).AddMinutes(1), 2, TempObj3 & "_INPUT" & TempL.ToString & Tags(0))
                                If ReadData Is Nothing Then
                                    PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: " & Units(Num).Rpts.AltStartT(TempI) & "/" & Units(Num).Rpts.AltStartT(TempI).AddMinutes(1) & "/" & TempObj3 & "_INPUT" & TempL.ToString & Tags(0))
                                    GoTo L0
                                Else
                                    Units(Num).Rpts.Contribt(TempI, k) = ReadData(0)
                                End If
                            Next k
                            ' This mirrors the switch above: going from 1 straight to 2 closes the
                            ' alert at TempI - 1 with the alarm's start time.
                            If HisValue(J - 1) = 1 Then
                                Units(Num).Rpts.AltEndT(TempI - 1) = StartTime.AddMinutes(J * TempD)
                            End If
                        End If
                    Else
                        ' A drop to level 0 closes the open record at TempI with the time of the
                        ' first normal sample. A sample that is 0 after another 0 changes nothing.
                        If HisValue(J - 1) = 1 Then
                            'end of altert
                            Units(Num).Rpts.AltEndT(TempI) = StartTime.AddMinutes(J * TempD)
                        End If
                        If HisValue(J - 1) = 2 Then
                            'end of alarm 
                            Units(Num).Rpts.AltEndT(TempI) = StartTime.AddMinutes(J * TempD)
                        End If
                    End If
                End If
            Next J
            PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData middle samples processing done.")

            '' for the last sample, The last sample is different. PP stops the averaging at end of this data source ends.
            J = SampleNum - 1
            ' The last sample is never classified. If the sample before it was at level 1 or 2,
            ' the open record ends at StartTime + (SampleNum - 1) * TempD, which for 1441
            ' one-minute samples is StartTime plus 1440 minutes.
            If HisValue(J - 1) = 1 Or HisValue(J - 1) = 2 Then
                Units(Num).Rpts.AltEndT(TempI) = StartTime.AddMinutes(J * TempD)
            End If
            PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData : complete last alert or alarm calc.")
        Next m
        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData 10: total Alert and Alarm number TempI+1=  " & TempI + 1)


        'determine min safe value include source; determineMinSS
        '   here set by modbus historian and PM source
        For m = 0 To TempI
            ' The point count is twice the samples the record spans, plus one. A 30-minute record
            ' with a period of 1 asks for 30 / 1 * 2 + 1 = 61 points. The count is then held
            ' between 20 and 263530.
            TempL = DateDiff(DateInterval.Minute, Units(Num).Rpts.AltStartT(m), Units(Num).Rpts.AltEndT(m)) / TempD * 2 + 1
            TempL = IIf(TempL < 20, 20, IIf(TempL > 263530, 263530, TempL))
            ReadData = Nothing
            ' The window is widened by two sample periods on each side of the record. MdlNo maps
            ' the record back to its own model's source tags.
            ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(m).AddMinutes(-2 * TempD), Units(Num).Rpts.AltEndT(m).AddMinutes(2 * TempD), TempL, Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).SourceSafeTag)
            If ReadData Is Nothing Then
                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: SourceSafeTag" & Units(Num).Rpts.AltStartT(m).AddMinutes(-2 * TempD) & "/" & Units(Num).Rpts.AltEndT(m).AddMinutes(2 * TempD) & "/" & Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).SourceSafeTag)
                GoTo L0
            Else
                ' MinSafe and MinSS take the lowest source safe and SS values over that window.
                ' MaxMin is passed the read array and the same point count.
                Units(Num).Rpts.MinSafe(m) = MaxMin(ReadData, TempL, "Min")
                PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: Source safe min " & m & " = " & Units(Num).Rpts.MinSafe(m))
            End If

            ReadData = Nothing
            ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(m).AddMinutes(-2 * TempD), Units(Num).Rpts.AltEndT(m).AddMinutes(2 * TempD), TempL, Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).SourceSSTag)
            If ReadData Is Nothing Then
                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: SourceSSTag : " & Units(Num).Rpts.AltStartT(m).AddMinutes(-2 * TempD) & "/" & Units(Num).Rpts.AltEndT(m).AddMinutes(2 * TempD) & "/" & Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).SourceSSTag)
                GoTo L0
            Else
                Units(Num).Rpts.MinSS(m) = MaxMin(ReadData, TempL, "Min")
                PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: Source SS min " & m & " = " & Units(Num).Rpts.MinSS(m))
            End If

            ' NumInputs is recomputed for the record's own model, since the value left over from
            ' the first pass belongs to the last model.
            NumInputs = IIf(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).NumInputs < 5, (Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).NumInputs - 1), 4)
            For J = 0 To NumInputs
                ReadData = Nothing
                ' Each contributor's full tag from the first pass is read over the same widened
                ' window. Max, Min and StdPercent of those points are stored in column J, matching
                ' the contributor's rank.
                ReadData = EFC21Dll.DbCommOcxFC7.GetHisData(Units(Num).Rpts.AltStartT(m).AddMinutes(-2 * TempD), Units(Num).Rpts.AltEndT(m).AddMinutes(2 * TempD), TempL, Units(Num).Rpts.ContribtFullTag(m, J))
                If ReadData Is Nothing Then
                    PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ContribtFullTag: " & Units(Num).Rpts.AltStartT(m).AddMinutes(-2 * TempD) & "/" & Units(Num).Rpts.AltEndT(m).AddMinutes(2 * TempD) & "/" & Units(Num).Rpts.ContribtFullTag(m, J))
                    GoTo L0
                Else
                    Units(Num).Rpts.InputMax(m, J) = MaxMin(ReadData, TempL, "Max")
                    Units(Num).Rpts.InputMin(m, J) = MaxMin(ReadData, TempL, "Min")
                    Units(Num).Rpts.InputStdPerct(m, J) = StdPercent(ReadData, TempL)
                    PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: top 5 contribt " & J & " Max/Min/STD = " & Units(Num).Rpts.InputMax(m, J) & " / " & Units(Num).Rpts.InputMin(m, J) & " / " & Units(Num).Rpts.InputStdPerct(m, J))
                End If
            Next J
            PMDll.WriteMsgFile(MsgFileName, "-------ReadRptHisData 11: complete the i th alert/alarm reading and calc. " & m & "/" & TempI + 1)
        Next m
        ' AlmNum is the record count. With no records, TempI is still -1, AlmNum is 0, and the
        ' loops over records do nothing.
        Units(Num).Rpts.AlmNum = TempI + 1

        '' calculate unit total scores and position-group total scores
        For m = 0 To Units(Num).NumPositions - 1
            For k = 4 To 9
                Units(Num).Rpts.PositionScore(m, k) = 0
                Units(Num).Rpts.Total(k) = 0 'F7 Unit total scores 
            Next k
        Next m
        For m = 0 To TempI
            If Units(Num).Rpts.AltType(m) = 2 Then
                ' Columns 4 to 6 count type 2 records (all, category 1, category 2), and columns 7
                ' to 9 count type 1 records the same way, under the position of the record's
                ' model.
                Units(Num).Rpts.PositionScore(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).PositionNo - 1, 4) += 1
                If Units(Num).Rpts.AltCategory(m) = 1 Then '1 process out of range
                    Units(Num).Rpts.PositionScore(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).PositionNo - 1, 5) += 1
                Else
                    Units(Num).Rpts.PositionScore(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).PositionNo - 1, 6) += 1
                End If
            End If
            If Units(Num).Rpts.AltType(m) = 1 Then
                Units(Num).Rpts.PositionScore(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).PositionNo - 1, 7) += 1
                If Units(Num).Rpts.AltCategory(m) = 1 Then '1 process out of range
                    Units(Num).Rpts.PositionScore(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).PositionNo - 1, 8) += 1
                Else
                    Units(Num).Rpts.PositionScore(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).PositionNo - 1, 9) += 1
                End If
            End If
            'F7
            TempD = 0
            ' TempD is reused as the contribution sum. A model with fewer than 5 inputs reports
            ' 100 outright. Otherwise the sum is scaled by the input count plus one, so
            ' contributions totalling 2.2 for a model of 10 inputs give 100 * 2.2 / 11 = 20.
            NumInputs = IIf(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).NumInputs < 5, (Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).NumInputs - 1), 4)
            For J = 0 To NumInputs
                TempD += Units(Num).Rpts.Contribt(m, J)
            Next J
            TempD = IIf(Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).NumInputs < 5, 100, 100 * TempD / (Units(Num).Mdls(Units(Num).Rpts.MdlNo(m)).NumInputs + 1))
            ' The Analytics text is picked by category alone, since types 1 and 2 share each
            ' wording. Left keeps at most five characters of the percentage, so 33.3333 shows as
            ' 33.33.
            If Units(Num).Rpts.AltType(m) = 1 And Units(Num).Rpts.AltCategory(m) = 1 Then Units(Num).Rpts.Analytics(m) = "导致工况异常的前5个可能原因(工位号见下). 触发警告的可能性总和为: " & Left(TempD.ToString, 5) & "%" 'F7
            If Units(Num).Rpts.AltType(m) = 1 And Units(Num).Rpts.AltCategory(m) = 2 Then Units(Num).Rpts.Analytics(m) = "引起波动的前5个可能原因(工位号见下). 触发警告的可能性总和为: " & Left(TempD.ToString, 5) & "%" 'F7
            If Units(Num).Rpts.AltType(m) = 2 And Units(Num).Rpts.AltCategory(m) = 1 Then Units(Num).Rpts.Analytics(m) = "导致工况异常的前5个可能原因(工位号见下). 触发警告的可能性总和为: " & Left(TempD.ToString, 5) & "%" 'F7
            If Units(Num).Rpts.AltType(m) = 2 And Units(Num).Rpts.AltCategory(m) = 2 Then Units(Num).Rpts.Analytics(m) = "引起波动的前5个可能原因(工位号见下). 触发警告的可能性总和为: " & Left(TempD.ToString, 5) & "%" 'F7
        Next m
        ' NumWtMdls counts, per position, the models with a safe, SS or opt weight above 0.0001.
        ReDim NumWtMdls(Units(Num).NumPositions + 1, 4)

        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: Position Score")

        ' For each position, the loop adds its counts into the unit totals, stores the mean of the
        ' position score tag in column 0, and clears columns 1 to 3 before the weighted sums below
        ' add into them.
        For L = 0 To Units(Num).NumPositions - 1
            NumWtMdls(L, 0) = 0
            NumWtMdls(L, 1) = 0
            NumWtMdls(L, 2) = 0
            For V = 4 To 9 'F7
                Units(Num).Rpts.Total(V) += Units(Num).Rpts.PositionScore(L, V)
            Next V
            TempObj = Nothing
            ' The position score tag, and all unit-level tags below, are taken from the Grps entry
            ' at index NumGrps.
            TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Grps(Units(Num).NumGrps).ScorePositionTag(L))
            If TempObj Is Nothing Then
                PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ScorePositionTag: " & StartTime & "/" & EndTime & "/" & Units(Num).Grps(Units(Num).NumGrps).ScorePositionTag(L))
                GoTo L0
            Else
                TempD = 0
                For J = 0 To SampleNum - 1
                    TempD += TempObj(J) / SampleNum
                Next J
                Units(Num).Rpts.PositionScore(L, 0) = TempD
            End If
            For V = 1 To 3
                Units(Num).Rpts.PositionScore(L, V) = 0
            Next V
        Next L

        'F7''
        For m = 0 To Units(Num).NumMdls - 1
            ' Each model adds to its position's column 1, 2 or 3 its safe, SS or opt average,
            ' times Proportion, times the matching proportion, divided by 100 and by the
            ' position's weight sum. Score 90, Proportion 100, Proportion4Safe 50 and a sum of
            ' 5000 add 90 * 100 * 50 / 100 / 5000 = 0.9.
            If Units(Num).Mdls(m).Proportion4Safe > 0.0001 Then NumWtMdls(Units(Num).Mdls(m).PositionNo - 1, 0) = NumWtMdls(Units(Num).Mdls(m).PositionNo - 1, 0) + 1
            If Units(Num).Mdls(m).Proportion4SS > 0.0001 Then NumWtMdls(Units(Num).Mdls(m).PositionNo - 1, 1) = NumWtMdls(Units(Num).Mdls(m).PositionNo - 1, 1) + 1
            If Units(Num).Mdls(m).Proportion4Opt > 0.0001 Then NumWtMdls(Units(Num).Mdls(m).PositionNo - 1, 2) = NumWtMdls(Units(Num).Mdls(m).PositionNo - 1, 2) + 1
            Units(Num).Rpts.PositionScore(Units(Num).Mdls(m).PositionNo - 1, 1) = Units(Num).Rpts.PositionScore(Units(Num).Mdls(m).PositionNo - 1, 1) + Units(Num).Rpts.MdlScore(m, 0) * Units(Num).Mdls(m).Proportion * Units(Num).Mdls(m).Proportion4Safe / 100 / Units(Num).WTsumProp4PosSafe(Units(Num).Mdls(m).PositionNo - 1)
            Units(Num).Rpts.PositionScore(Units(Num).Mdls(m).PositionNo - 1, 2) = Units(Num).Rpts.PositionScore(Units(Num).Mdls(m).PositionNo - 1, 2) + Units(Num).Rpts.MdlScore(m, 1) * Units(Num).Mdls(m).Proportion * Units(Num).Mdls(m).Proportion4SS / 100 / Units(Num).WTsumProp4PosSS(Units(Num).Mdls(m).PositionNo - 1)
            Units(Num).Rpts.PositionScore(Units(Num).Mdls(m).PositionNo - 1, 3) = Units(Num).Rpts.PositionScore(Units(Num).Mdls(m).PositionNo - 1, 3) + Units(Num).Rpts.MdlScore(m, 2) * Units(Num).Mdls(m).Proportion * Units(Num).Mdls(m).Proportion4Opt / 100 / Units(Num).WTsumProp4PosOPT(Units(Num).Mdls(m).PositionNo - 1)
        Next m
        For L = 0 To Units(Num).NumPositions - 1
            ' A position with no model weighted above 0.0001 for a score has that column set to 0,
            ' whatever the sums above left there.
            Units(Num).Rpts.PositionScore(L, 1) = IIf(NumWtMdls(L, 0) < 1, 0, Units(Num).Rpts.PositionScore(L, 1))
            Units(Num).Rpts.PositionScore(L, 2) = IIf(NumWtMdls(L, 1) < 1, 0, Units(Num).Rpts.PositionScore(L, 2))
            Units(Num).Rpts.PositionScore(L, 3) = IIf(NumWtMdls(L, 2) < 1, 0, Units(Num).Rpts.PositionScore(L, 3))
        Next L

        '' Unit Score
        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: Unit Score")
        TempObj = Nothing
        ' The unit scores in Total(0) to Total(3) are plain means of the group's score, safe, SS
        ' and opt tags over the window. A failed read here uses Exit Function rather than L0, so
        ' it returns False without the final log line, and totals already written stay filled.
        TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Grps(Units(Num).NumGrps).ScoreTag)
        If TempObj Is Nothing Then
            PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ScoreTag:  " & StartTime & "/" & EndTime & "/" & Units(Num).Grps(Units(Num).NumGrps).ScoreTag)
            Exit Function
        Else
            TempD = 0
            For J = 0 To SampleNum - 1
                TempD += TempObj(J) / SampleNum
            Next J
            Units(Num).Rpts.Total(0) = TempD
        End If

        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: Safe Score")
        ' Safe Score
        TempObj = Nothing
        TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Grps(Units(Num).NumGrps).ScoreSafeTag)
        If TempObj Is Nothing Then
            PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ScoreSafeTag: " & StartTime & "/" & EndTime & "/" & Units(Num).Grps(Units(Num).NumGrps).ScoreSafeTag)
            Exit Function
        Else
            TempD = 0
            For J = 0 To SampleNum - 1
                TempD += TempObj(J) / SampleNum
            Next J
            Units(Num).Rpts.Total(1) = TempD 'F7
        End If

        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: SS Score")
        '' SS Score
        TempObj = Nothing
        TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Grps(Units(Num).NumGrps).ScoreSSTag)
        If TempObj Is Nothing Then
            PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed:ScoreSSTag:  " & StartTime & "/" & EndTime & "/" & Units(Num).Grps(Units(Num).NumGrps).ScoreSSTag)
            Exit Function
        Else
            TempD = 0
            For J = 0 To SampleNum - 1
                TempD += TempObj(J) / SampleNum
            Next J
            Units(Num).Rpts.Total(2) = TempD 'F7
        End If
        PMDll.WriteMsgFile(MsgFileName, "ReadRptHisData: OPT Score")
        '' OPT Score
        TempObj = Nothing
        TempObj = EFC21Dll.DbCommOcxFC7.GetHisData(StartTime, EndTime, SampleNum, Units(Num).Grps(Units(Num).NumGrps).ScoreOptTag)
        If TempObj Is Nothing Then
            PMDll.WriteMsgFile(MsgFileName, "Error: ReadRptHisData function read tag failed: ScoreOptTag : " & StartTime & "/" & EndTime & "/" & Units(Num).Grps(Units(Num).NumGrps).ScoreOptTag)
            Exit Function
        Else
            TempD = 0
            For J = 0 To SampleNum - 1
                TempD += TempObj(J) / SampleNum
            Next J
            Units(Num).Rpts.Total(3) = TempD 'F7
        End If
        ' Return True leaves before L0, so the handler's log line is written only on failure.
        Return True
L0:
        ' L0 is both the On Error target and the GoTo target of failed reads. The result is still
        ' False from the start, and the Rpts arrays keep whatever was filled before the failure.
        PMDll.WriteMsgFile(MsgFileName, "Error: read historian data for report function! " & Units(Num).NameUnit)
        Exit Function

    End Function 'F7


End Module
