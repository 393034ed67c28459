' Builds one unit's monitoring report as an HTML file. It appends fixed template lines from the
' HtmLinePart arrays and fills chosen template slots with values from Units(Num).Rpts and the
' unit's model and position data. GenerateHtmFile does nothing when SearchRptFile reports that the
' file is there. Otherwise EFC21_ReadRptHisData must succeed first, and then the function writes,
' in order: the header, one block per position, a totals row, an optional alarm section, one row
' per sub-model and the closing lines. The same pass also builds the mail subject in
' Units(Num).WBmail.Subject. Any runtime error jumps to the handler at the end, which relies on
' HtmStarted and DeletePartialHtmFile to clean up.
Imports System.Runtime.InteropServices

Partial Module PMPtnRateFuncs

    Public Function GenerateHtmFile(ByVal Num As Integer) As Boolean
        ' The unstructured handler covers every statement in the function. An out-of-range index
        ' in any one row, such as a bad PositionNo or ShiftNo, therefore ends the whole report
        ' rather than just that row.
        On Error GoTo Gen_Htm_Err
        ' This is the default result. Every exit below uses an explicit Return, so the value the
        ' caller sees is always set at that exit.
        GenerateHtmFile = False

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim EndNum As Long
        Dim SubString As String
        Dim NcScore As Double
        Dim NcNumber As Integer
        Dim Nc As Integer

        Dim SumFloat As Double
        Dim Icolumn As Integer
        ' This becomes True only after the historian read succeeds, which is the point from which
        ' this call may have started appending to the report file. The error handler reads it to
        ' decide whether there is a partial file to delete.
        Dim HtmStarted As Boolean = False

        Dim m As Integer

        'get max
        Icolumn = 0

        'file name and path
        Units(Num).WBmail.Subject = Units(Num).Rpts.UnitNameDisplay & " 模式化监控"

        'if the report file already exist, exit
        If (SearchRptFile(Units(Num).NameUnit, Units(Num).Rpts.FileName) = True) Then
            ' An existing report counts as success. The function logs, returns True and leaves the
            ' file untouched, and the subject keeps only the unit name and monitoring label set
            ' just above.
            PMDll.WriteMsgFile(MsgFileName, "Report file already existed in the folder: " + Units(Num).Rpts.FileName)
            Return True
        End If

        PMDll.WriteMsgFile(MsgFileName, "Report file to be creted ... " + Units(Num).Rpts.FileName)
        ' The historian data must load before anything is written. On failure the function returns
        ' False before the first append, so this call leaves no file behind and HtmStarted stays
        ' False.
        If EFC21_ReadRptHisData(Num) = True Then
            PMDll.WriteMsgFile(MsgFileName, "Read historian for report done: " + Units(Num).Rpts.FileName)
            HtmStarted = True
        Else
            PMDll.WriteMsgFile(MsgFileName, "Read historian for report failed: " + Units(Num).Rpts.FileName)
            Return False
        End If

        'Output Header Part1 : Now Nothing Done here
        EndNum = UBound(HtmLinePart1)
        For i = 0 To EndNum
            ' Each WriteAllText call with append set to True opens the file, adds one UTF-8 line
            ' ending in CRLF and closes it again. The report therefore grows line by line, and an
            ' error midway leaves a truncated file that the handler removes.
            My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart1(i) & vbCrLf, True, System.Text.Encoding.UTF8)
        Next i

        ' Only the first element of HtmLinePart2 is used. The code completes that line with the
        ' company name, the unit display name and the report title text, and closes the cell
        ' itself with "</td>".
        My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart2(0) & CustomerInfo.CompanyName & " " & Units(Num).Rpts.UnitNameDisplay & " 模式化监控报表</td>" & vbCrLf, True, System.Text.Encoding.UTF8)

        'Output Header Part3 : Now Nothing Done here
        EndNum = UBound(HtmLinePart3)
        For i = 0 To EndNum
            My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart3(i) & vbCrLf, True, System.Text.Encoding.UTF8)
        Next i

        'Output Header Part4 
        EndNum = UBound(HtmLinePart4)
        For i = 0 To EndNum
            ' The slot index i decides which value follows the template line. Any slot not listed
            ' gets an empty string, so its template line is written exactly as stored.
            Select Case i
                Case 0
                    ' Left(…, 5) keeps the first five characters of the number's text. For
                    ' example, 87.2345 becomes "87.23" and 100 stays "100". The same truncation is
                    ' used for every score cell below.
                    SubString = Left(Units(Num).Rpts.Total(0).ToString, 5) & "</td>"
                Case 1
                    ' Report types 0 to 6 map to the shift, daily, weekly, monthly, quarterly,
                    ' yearly and custom labels. Any other value leaves the cell empty and adds
                    ' only a space to the subject.
                    Select Case Units(Num).Rpts.Type
                        Case 0
                            SubString = "班报</td>"
                        Case 1
                            SubString = "日报</td>"
                        Case 2
                            SubString = "周报</td>"
                        Case 3
                            SubString = "月报</td>"
                        Case 4
                            SubString = "季报</td>"
                        Case 5
                            SubString = "年报</td>"
                        Case 6
                            SubString = "定制</td>"
                        Case Else
                            SubString = "</td>"
                    End Select
                    ' The subject gets the type label with "</td>" turned into a space, then the
                    ' company and the start date. For example, Type 1 appends "日报 " followed by
                    ' the company name, a space and StartDate.ToString.
                    Units(Num).WBmail.Subject = Units(Num).WBmail.Subject & Replace(SubString, "</td>", " ") & CustomerInfo.CompanyName & " " & Units(Num).Rpts.StartDate.ToString
                Case 2
                    SubString = Units(Num).Rpts.StartDate.ToString + "</td>"
                Case 3
                    ' A shift group is shown only for shift reports (Type 0). ShiftNo is 1-based,
                    ' so ShiftNo 1 reads ShiftGrpNameMap(0), and ShiftNo 0 raises an index error
                    ' that goes to the handler.
                    If Units(Num).Rpts.Type <> 0 Then
                        SubString = " "
                    Else
                        SubString = "班组: " & Units(Num).ShiftGrpNameMap(Units(Num).Rpts.ShiftNo - 1)
                    End If
                    SubString = SubString + "</td>"
                Case 9  'td class=xl71 width=213 style='width:160pt'>2013-12-3 9:21:33</td>
                    ' This is the generation time, taken from the local clock when this slot is
                    ' written.
                    SubString = Now.ToString + "</td>"
                Case 13    'td class=xl71 width=213 style='width:160pt'>2013-12-3 9:21:33</td>
                    SubString = Units(Num).Rpts.EndDate.ToString + "</td>"
                Case Else
                    SubString = ""
            End Select

            My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart4(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
        Next i

        'Output Header Part5
        EndNum = UBound(HtmLinePart5)
        For i = 0 To EndNum
            My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart5(i) & vbCrLf, True, System.Text.Encoding.UTF8)
        Next i

        'Output part6 : Model List and Percent
        For m = 0 To Units(Num).NumPositions - 1
            ' SumFloat must restart at zero for each position, because slot 12 adds into it.
            ' Without the reset, proportions from earlier positions would keep a later position
            ' away from the 100 fallback.
            SumFloat = 0
            EndNum = UBound(HtmLinePart6)
            For i = 0 To EndNum
                ' In each position block, slot 3 holds the position name. Slots 7, 10, 11 and 12
                ' hold truncated PositionScore columns 0 to 3. Slots 13 to 16 show columns 4 to 9
                ' as whole numbers, and slots 14 and 16 each hold two of them.
                Select Case i
                    Case 3
                        SubString = Units(Num).NamePosition(m) + "</td>"
                    Case 7
                        SubString = Left(Units(Num).Rpts.PositionScore(m, 0).ToString, 5) + "</td>"
                    Case 10
                        SubString = Left(Units(Num).Rpts.PositionScore(m, 1).ToString, 5) + "</td>"
                    Case 11
                        SubString = Left(Units(Num).Rpts.PositionScore(m, 2).ToString, 5) + "</td>"
                    Case 12
                        '2015.7.17 when percent is zero, display 100

                        For k = 0 To Units(Num).NumMdls - 1
                            ' PositionNo is 1-based, so a model belongs to position index m when
                            ' PositionNo - 1 = m. For example, PositionNo 2 counts toward position
                            ' index 1.
                            If Units(Num).Mdls(k).PositionNo - 1 = m Then
                                SumFloat = SumFloat + Units(Num).Mdls(k).Proportion4Opt
                            End If
                        Next k
                        ' The cell shows 100 instead of PositionScore(m, 3) when no model of this
                        ' position has positive Proportion4Opt in total. This includes a position
                        ' that has no models at all, where the sum stays 0.
                        If SumFloat <= 0 Then
                            SubString = "100</td>"
                        Else
                            SubString = Left(Units(Num).Rpts.PositionScore(m, 3).ToString, 5) + "</td>"
                        End If

                    Case 13
                        ' Passing the score through the Integer j prints it as a whole number. A
                        ' fractional value is rounded by VB's conversion, with halves going to the
                        ' even neighbour: 2.5 becomes 2 and 3.5 becomes 4.
                        j = Units(Num).Rpts.PositionScore(m, 4)
                        SubString = j.ToString + "</td>"

                    Case 14
                        k = Units(Num).Rpts.PositionScore(m, 5)
                        l = Units(Num).Rpts.PositionScore(m, 6)
                        ' The two counts share one cell, joined by " | ". For example, 3 and 1
                        ' produce "3 | 1</td>".
                        SubString = k.ToString + " | " + l.ToString + "</td>"
                    Case 15
                        k = Units(Num).Rpts.PositionScore(m, 7)
                        SubString = k.ToString + "</td>"
                    Case 16
                        j = Units(Num).Rpts.PositionScore(m, 8)
                        l = Units(Num).Rpts.PositionScore(m, 9)
                        SubString = j.ToString + " | " + l.ToString + "</td>"
                    Case Else
                        SubString = ""
                End Select

                ' When the 100 fallback applies, slot 12's template line gets class xl96 replaced
                ' by xl153 before writing, so the cell is styled differently. Replace changes
                ' every xl96 on that line, not just the first.
                If i = 12 And SumFloat <= 0 Then
                    SubString = HtmLinePart6(i) + SubString
                    SubString = Replace(SubString, "xl96", "xl153", )

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Else
                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart6(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                End If
            Next i
        Next m

        'Output part7
        EndNum = UBound(HtmLinePart7)
        For i = 0 To EndNum
            ' The totals row uses the same scheme as the position rows but with shifted slots.
            ' Slots 7, 10, 13 and 14 hold truncated Total(0) to Total(3), and slots 15 to 18 hold
            ' Total(4) to Total(9) as whole numbers. Totals have no 100 fallback.
            Select Case i
                Case 7
                    SubString = Left(Units(Num).Rpts.Total(0).ToString, 5) + "</td>"
                Case 10
                    SubString = Left(Units(Num).Rpts.Total(1).ToString, 5) + "</td>"
                Case 13
                    SubString = Left(Units(Num).Rpts.Total(2).ToString, 5) + "</td>"
                Case 14
                    SubString = Left(Units(Num).Rpts.Total(3).ToString, 5) + "</td>"
                Case 15
                    j = Units(Num).Rpts.Total(4)
                    SubString = j.ToString + "</td>"
                Case 16
                    j = Units(Num).Rpts.Total(5)
                    k = Units(Num).Rpts.Total(6)
                    SubString = j.ToString + " | " + k.ToString + "</td>"
                Case 17
                    k = Units(Num).Rpts.Total(7)
                    SubString = k.ToString + "</td>"
                Case 18
                    j = Units(Num).Rpts.Total(8)
                    k = Units(Num).Rpts.Total(9)
                    SubString = j.ToString + " | " + k.ToString + "</td>"
                Case Else
                    SubString = ""
            End Select

            My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart7(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
        Next i


        'If the alarm table has more than 1 recorder, from the second recorder, repeat the title
        If Units(Num).Rpts.AlmNum > 0 Then
            'Output part8
            EndNum = UBound(HtmLinePart8)
            For i = 0 To EndNum
                ' The alarm section header is written once, before the first alarm, and only when
                ' at least one alarm exists.
                My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart8(i) & vbCrLf, True, System.Text.Encoding.UTF8)
            Next i

            ' Each alarm block follows a fixed sequence. First comes a 9a summary row, then
            ' contributor 1, the 9b position row, contributor 2, the 9c model row, contributor 3
            ' and the 9d MinSafe row. Contributor 4 follows, and 9e carries MinSS together with
            ' contributor 5. Contributor indices 0 to 4 are always read, so every contribution
            ' array needs at least five columns per alarm.
            For m = 0 To Units(Num).Rpts.AlmNum - 1
                'alarm header part 1
                EndNum = UBound(HtmLinePart9a)
                For i = 0 To EndNum
                    Select Case i
                        Case 3  'the first header part <td height=19 class=xl95 style='height:14.25pt;border-top:
                            '<td height=19 class=xl95 style='height:14.25pt;border-top:none' x:num="1">1</td>
                            'the first value part</font></span><font class="font5"><span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font5">1<span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font0"> 
                            'N=1</font></span><font
                            Nc = m + 1
                            ' Alarms are numbered from 1 in table order (m + 1).
                            SubString = Nc.ToString + "</td>"
                        Case 4
                            ' AltType 1 is labelled as an early warning. Every other value,
                            ' including 0, is labelled as an alarm.
                            If (Units(Num).Rpts.AltType(m) = 1) Then
                                SubString = "预警"
                            Else
                                SubString = "报警"
                            End If
                            SubString = SubString + "</td>"
                        Case 8
                            SubString = Units(Num).Rpts.Analytics(m) + "</td>"
                        Case 12
                            ' The start and end times are printed with the DateTime's default
                            ' ToString, so their format follows the current culture.
                            SubString = Units(Num).Rpts.AltStartT(m).ToString + "</td>"
                        Case 13
                            SubString = Units(Num).Rpts.AltEndT(m).ToString + "</td>"
                        Case Else
                            SubString = ""
                    End Select

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart9a(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Next i

                'all position
                Ncnumber = 0
                'alarm header part second
                EndNum = UBound(HtmLinePartSort)
                ' HtmLinePartSort is the shared template for one contributor row. Ncnumber picks
                ' the contributor column of the alarm's arrays, and the printed rank is Ncnumber +
                ' 1, so this first row reads index 0 and shows 1.
                For i = 0 To EndNum
                    Select Case i
                        Case 0  'the first header part  <td height=19 class=xl95 style='height:14.25pt;border-top:
                            '<td height=19 class=xl95 style='height:14.25pt;border-top:none' x:num="1">1</td>
                            'the first value part</font></span><font class="font5"><span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font5">1<span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font0"> 
                            'N=1</font></span><font
                            Nc = Ncnumber + 1
                            SubString = Nc.ToString + "</td>"
                        Case 1
                            SubString = Units(Num).Rpts.ContribtTag(m, Ncnumber) + "</td>"
                        Case 2
                            ' Contribution, input max, input min and input std percentage are all
                            ' cut to five characters. Tag and description text go in unchanged.
                            SubString = Left(Units(Num).Rpts.Contribt(m, Ncnumber).ToString, 5) + "</td>"
                        Case 3
                            SubString = Left(Units(Num).Rpts.InputMax(m, Ncnumber).ToString, 5) + "</td>"
                        Case 4
                            SubString = Left(Units(Num).Rpts.InputMin(m, Ncnumber).ToString, 5) + "</td>"
                        Case 5
                            SubString = Left(Units(Num).Rpts.InputStdPerct(m, Ncnumber).ToString, 5) + "</td>"
                        Case 6
                            SubString = Units(Num).Rpts.ContribtDesc(m, Ncnumber) + "</td>"
                        Case Else
                            SubString = ""
                    End Select

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePartSort(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Next i

                'alarm header part second
                EndNum = UBound(HtmLinePart9b)
                For i = 0 To EndNum
                    Select Case i
                        Case 3 '<td height=19 class=xl95 style='height:14.25pt;border-top:none' "colspan=6
                            ' AltPosition(m) fills slot 3 of the 9b row, which comes between
                            ' contributor 1 and contributor 2.
                            SubString = Units(Num).Rpts.AltPosition(m) + "</td>"
                        Case Else
                            SubString = ""
                    End Select

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart9b(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Next i
                'all position second part



                Ncnumber = 1
                'alarm header part second
                EndNum = UBound(HtmLinePartSort)
                ' This is the second contributor row (index 1, shown as 2). It uses the same slot
                ' layout as the first.
                For i = 0 To EndNum
                    Select Case i
                        Case 0  'the first header part  <td height=19 class=xl95 style='height:14.25pt;border-top:
                            '<td height=19 class=xl95 style='height:14.25pt;border-top:none' x:num="1">1</td>
                            'the first value part</font></span><font class="font5"><span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font5">1<span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font0"> 
                            'N=1</font></span><font
                            Nc = Ncnumber + 1
                            SubString = Nc.ToString + "</td>"
                        Case 1
                            SubString = Units(Num).Rpts.ContribtTag(m, Ncnumber) + "</td>"
                        Case 2
                            SubString = Left(Units(Num).Rpts.Contribt(m, Ncnumber).ToString, 5) + "</td>"

                        Case 3
                            SubString = Left(Units(Num).Rpts.InputMax(m, Ncnumber).ToString, 5) + "</td>"
                        Case 4
                            SubString = Left(Units(Num).Rpts.InputMin(m, Ncnumber).ToString, 5) + "</td>"
                        Case 5
                            SubString = Left(Units(Num).Rpts.InputStdPerct(m, Ncnumber).ToString, 5) + "</td>"
                        Case 6
                            SubString = Units(Num).Rpts.ContribtDesc(m, Ncnumber) + "</td>"
                        Case Else
                            SubString = ""
                    End Select

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePartSort(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Next i

                'alarm header part second
                EndNum = UBound(HtmLinePart9c)
                For i = 0 To EndNum
                    Select Case i
                        Case 3 '<td height=19 class=xl95 style='height:14.25pt;border-top:none' "colspan=6
                            ' AltMdl(m) fills slot 3 of the 9c row, which comes between
                            ' contributor 2 and contributor 3.
                            SubString = Units(Num).Rpts.AltMdl(m) + "</td>"
                        Case Else
                            SubString = ""
                    End Select

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart9c(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Next i
                'all position second part

                'all position
                Ncnumber = 2
                'alarm header part second
                EndNum = UBound(HtmLinePartSort)
                ' This is the third contributor row (index 2, shown as 3).
                For i = 0 To EndNum
                    Select Case i
                        Case 0  'the first header part  <td height=19 class=xl95 style='height:14.25pt;border-top:
                            '<td height=19 class=xl95 style='height:14.25pt;border-top:none' x:num="1">1</td>
                            'the first value part</font></span><font class="font5"><span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font5">1<span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font0"> 
                            'N=1</font></span><font
                            Nc = Ncnumber + 1
                            SubString = Nc.ToString + "</td>"
                        Case 1
                            SubString = Units(Num).Rpts.ContribtTag(m, Ncnumber) + "</td>"
                        Case 2
                            SubString = Left(Units(Num).Rpts.Contribt(m, Ncnumber).ToString, 5) + "</td>"

                        Case 3
                            SubString = Left(Units(Num).Rpts.InputMax(m, Ncnumber).ToString, 5) + "</td>"
                        Case 4
                            SubString = Left(Units(Num).Rpts.InputMin(m, Ncnumber).ToString, 5) + "</td>"
                        Case 5
                            SubString = Left(Units(Num).Rpts.InputStdPerct(m, Ncnumber).ToString, 5) + "</td>"
                        Case 6
                            SubString = Units(Num).Rpts.ContribtDesc(m, Ncnumber) + "</td>"
                        Case Else
                            SubString = ""
                    End Select

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePartSort(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Next i

                'alarm header part second
                EndNum = UBound(HtmLinePart9d)
                For i = 0 To EndNum
                    Select Case i
                        Case 3 '<td height=19 class=xl95 style='height:14.25pt;border-top:none' "colspan=6
                            ' MinSafe(m), cut to five characters, fills slot 3 of the 9d row.
                            SubString = Left(Units(Num).Rpts.MinSafe(m).ToString, 5) + "</td>"

                        Case Else
                            SubString = ""
                    End Select

                    'only 1 color
                    If i = 3 And Units(Num).Rpts.AltCategory(m) = 1 Then
                        ' Only when AltCategory is 1 is the MinSafe line rewritten with xl150
                        ' replaced by xl99, giving that cell another style. For any other category
                        ' the template class stays.
                        SubString = HtmLinePart9d(i) + SubString
                        SubString = Replace(SubString, "xl150", "xl99")
                        My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                    Else
                        My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart9d(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                    End If


                Next i
                'all position second part


                'all position
                Ncnumber = 3
                'alarm header part second
                EndNum = UBound(HtmLinePartSort)
                ' This is the fourth contributor row (index 3, shown as 4). After it, Ncnumber is
                ' set to 4 for the contributor carried inside the 9e template.
                For i = 0 To EndNum
                    Select Case i
                        Case 0  'the first header part  <td height=19 class=xl95 style='height:14.25pt;border-top:
                            '<td height=19 class=xl95 style='height:14.25pt;border-top:none' x:num="1">1</td>
                            'the first value part</font></span><font class="font5"><span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font5">1<span
                            'style='mso-spacerun:yes'>  </span></font></span><font class="font0"> 
                            'N=1</font></span><font
                            Nc = Ncnumber + 1
                            SubString = Nc.ToString + "</td>"
                        Case 1
                            SubString = Units(Num).Rpts.ContribtTag(m, Ncnumber) + "</td>"
                        Case 2
                            SubString = Left(Units(Num).Rpts.Contribt(m, Ncnumber).ToString, 5) + "</td>"

                        Case 3
                            SubString = Left(Units(Num).Rpts.InputMax(m, Ncnumber).ToString, 5) + "</td>"
                        Case 4
                            SubString = Left(Units(Num).Rpts.InputMin(m, Ncnumber).ToString, 5) + "</td>"
                        Case 5
                            SubString = Left(Units(Num).Rpts.InputStdPerct(m, Ncnumber).ToString, 5) + "</td>"
                        Case 6
                            SubString = Units(Num).Rpts.ContribtDesc(m, Ncnumber) + "</td>"
                        Case Else
                            SubString = ""
                    End Select

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePartSort(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Next i

                'all position
                Ncnumber = 4
                'alarm header part second
                EndNum = UBound(HtmLinePart9e)
                ' HtmLinePart9e combines two rows. Slot 3 holds MinSS(m), and slots 4 to 10 hold
                ' the fifth contributor (index 4, shown as 5) in the same order as a Sort row, so
                ' no separate Sort pass is written for it.
                For i = 0 To EndNum
                    Select Case i
                        Case 3 '<td height=19 class=xl95 style='height:14.25pt;border-top:none' "colspan=6
                            SubString = Left(Units(Num).Rpts.MinSS(m).ToString, 5) + "</td>"
                        Case 4
                            Nc = Ncnumber + 1
                            SubString = Nc.ToString + "</td>"
                        Case 5
                            SubString = Units(Num).Rpts.ContribtTag(m, Ncnumber) + "</td>"
                        Case 6
                            SubString = Left(Units(Num).Rpts.Contribt(m, Ncnumber).ToString, 5) + "</td>"
                        Case 7
                            SubString = Left(Units(Num).Rpts.InputMax(m, Ncnumber).ToString, 5) + "</td>"
                        Case 8
                            SubString = Left(Units(Num).Rpts.InputMin(m, Ncnumber).ToString, 5) + "</td>"
                        Case 9
                            SubString = Left(Units(Num).Rpts.InputStdPerct(m, Ncnumber).ToString, 5) + "</td>"
                        Case 10
                            SubString = Units(Num).Rpts.ContribtDesc(m, Ncnumber) + "</td>"

                        Case Else
                            SubString = ""
                    End Select

                    'only for second color
                    If i = 3 And Units(Num).Rpts.AltCategory(m) = 2 Then
                        ' Only when AltCategory is 2 is the MinSS line rewritten with xl151
                        ' replaced by xl121. Category 1 marks MinSafe, category 2 marks MinSS, and
                        ' any other value leaves both in their template style.
                        SubString = HtmLinePart9e(i) + SubString
                        SubString = Replace(SubString, "xl151", "xl121")
                        My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                    Else
                        My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart9e(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                    End If
                Next i
                'all position second part


            Next m
        End If

        'contribution analysis second header part
        EndNum = UBound(HtmLinePart10)
        For i = 0 To EndNum
            ' The sub-model section header is written whether or not the alarm section was
            ' written.
            My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePart10(i) & vbCrLf, True, System.Text.Encoding.UTF8)
        Next i

        'output sub models
        For m = 0 To Units(Num).NumMdls - 1
            EndNum = UBound(HtmLinePartMdl)
            ' Each model gets one row. Slot 3 holds the report name, slot 4 the position name, and
            ' slots 5 to 7 hold MdlScore columns 0 to 2, each cut to five characters.
            For i = 0 To EndNum
                Select Case i
                    Case 3  'the first header part  <td height=19 class=xl95 style='height:14.25pt;border-top:
                        '<td height=19 class=xl95 style='height:14.25pt;border-top:none' x:num="1">1</td>
                        'the first value part</font></span><font class="font5"><span
                        'style='mso-spacerun:yes'>  </span></font></span><font class="font5">1<span
                        'style='mso-spacerun:yes'>  </span></font></span><font class="font0"> 
                        'N=1</font></span><font
                        SubString = Units(Num).Mdls(m).Name4Rpt + "</td>"
                    Case 4
                        ' The position name is found through the same 1-based PositionNo used in
                        ' the position blocks. A PositionNo of 0 or one above NumPositions raises
                        ' an index error and ends the report.
                        SubString = Units(Num).NamePosition(Units(Num).Mdls(m).PositionNo - 1) + "</td>"
                    Case 5
                        NcScore = Units(Num).Rpts.MdlScore(m, 0)
                        SubString = Left(NcScore.ToString, 5) + "</td>"
                    Case 6
                        NcScore = Units(Num).Rpts.MdlScore(m, 1)
                        SubString = Left(NcScore.ToString, 5) + "</td>"
                    Case 7
                        ' This is the per-model version of the position fallback. It checks this
                        ' model's own Proportion4Opt rather than a sum, showing 100 when the value
                        ' is zero or negative.
                        If (Units(Num).Mdls(m).Proportion4Opt <= 0) Then
                            SubString = "100</td>"
                        Else
                            NcScore = Units(Num).Rpts.MdlScore(m, 2)
                            SubString = Left(NcScore.ToString, 5) + "</td>"
                        End If
                    Case Else
                        SubString = ""
                End Select

                ' The fallback row gets the same xl96 to xl153 class swap as the position blocks,
                ' so both tables mark the 100 cells alike.
                If i = 7 And Units(Num).Mdls(m).Proportion4Opt <= 0 Then
                    SubString = HtmLinePartMdl(i) + SubString
                    SubString = Replace(SubString, "xl96", "xl153", )

                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                Else
                    My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePartMdl(i) & SubString & vbCrLf, True, System.Text.Encoding.UTF8)
                End If


            Next i
        Next m

        'End of all model report
        EndNum = UBound(HtmLinePartEnd)
        For i = 0 To EndNum
            ' These closing template lines end the document. Nothing in the function writes after
            ' them, so a report with these lines went through every section.
            My.Computer.FileSystem.WriteAllText(Units(Num).Rpts.FileName, HtmLinePartEnd(i) & vbCrLf, True, System.Text.Encoding.UTF8)
        Next i


        ' The success entry is logged only after the closing lines are written.
        PMDll.WriteMsgFile(MsgFileName, "Generated report HTM file: " + Units(Num).Rpts.FileName)
        Return True

' Every runtime error after On Error, including a bad index or a failed file write, lands here.
' The function logs the error, removes any partly written report file and returns False.
Gen_Htm_Err:
        PMDll.WriteMsgFile(MsgFileName, "Error: Generate HTM file function failed! " + Units(Num).Rpts.FileName)
        ' Nothing is deleted when the error comes before the historian read succeeds, because this
        ' call has not appended anything yet. After that point, deletion keeps a truncated report
        ' from staying under that file name.
        If HtmStarted Then DeletePartialHtmFile(Units(Num).Rpts.FileName)
        Return False
    End Function

    Private Sub DeletePartialHtmFile(ByVal FileName As String)
        Try
            ' The existence check skips the delete when no line was ever written. The empty Catch
            ' swallows any delete failure, so the cleanup cannot raise inside the error handler,
            ' and the caller still gets False.
            If System.IO.File.Exists(FileName) Then System.IO.File.Delete(FileName)
        Catch
        End Try
    End Sub

End Module
