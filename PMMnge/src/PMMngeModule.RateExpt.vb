' Loads a line-based rate configuration into the shared Units array, and reads and writes one
' expert parameter file per model. PatternRateLoad matches each unit and model by name against
' entries already in Units and ActUnit, so those tables must be filled before it runs. It then
' fills positions, model weights, groups, shifts, report flags and email settings for each unit.
' PatternExptLoad reads a cfg file and, if that succeeds, calls ExptLoad for each model of each
' active unit. ExptLoad and ExptFileSave share one fixed line layout, so a line added in one must
' be added at the same index in the other.
Imports System.Math
Imports System.Text
Imports System.IO

Partial Module PMMngeModule
    ''' <summary>
    ''' Parses the whole file in memory by line index, not by key, so every unit block must hold its
    ''' lines in exactly the order consumed below. Any exception, including a bad index or a failed
    ''' conversion, ends the load in the Catch and leaves units before the failure already updated.
    ''' </summary>
    Public Sub PatternRateLoad(FileName As String)

        Dim UnitCount As Integer
        Dim idx As Integer
        Dim strRdLine As String
        ' Offset from NumLine that is shared across all unit blocks; each step below advances it
        ' by exactly the lines it reads, so the next unit starts where the previous one ended.
        Dim LineCount As Integer = 0
        Dim NumLine As Integer
        Dim strLine() As String
        Dim strTmp() As String
        Dim tmpName As String, intUnitNo As Integer

        Try
            strRdLine = My.Computer.FileSystem.ReadAllText(FileName, System.Text.Encoding.UTF8)
            strLine = Split(strRdLine, Constants.vbCrLf)
            ' Mid is 1-based, so Mid(s, 10) drops the first nine characters of line index 5 and
            ' CInt converts the rest; a non-numeric remainder throws into the Catch.
            NumUnitAssessed = CInt(Mid(strLine(5), 10))
            ' An empty line at index 6 means the unit blocks start at index 8; any text there
            ' shifts the start down one line to index 9.
            If strLine(6) = "" Then
                NumLine = 8
            Else
                NumLine = 9
            End If
            Dim PosCount As Integer
            Dim intMdlCount As Integer
            For UnitCount = 0 To NumUnitAssessed - 1

                strRdLine = Mid(strLine(NumLine + LineCount), 10)
                LineCount = LineCount + 1
                strTmp = Split(strRdLine, ",")
                tmpName = strTmp(0)
                ' Stays -1 when no active unit has this name; the next Units(intUnitNo) access
                ' then throws and ends the load.
                intUnitNo = -1
                For idx = 0 To NumUnit - 1
                    If tmpName = Units(ActUnit(idx)).UnitName Then
                        intUnitNo = ActUnit(idx)
                        Exit For
                    End If
                Next idx

                Units(intUnitNo).UnitDesc = strTmp(1)
                ' Before the file's model lines are read, every model gets an identity mapping,
                ' PositionNo 1 and three PositionWeight slots (indices 0 to 2). Entries past
                ' NumMdlAssessed keep these defaults.
                ReDim Units(intUnitNo).AssessedMdlNo(Units(intUnitNo).NumMdl - 1)
                For idx = 0 To Units(intUnitNo).NumMdl - 1
                    Units(intUnitNo).AssessedMdlNo(idx) = idx
                    Units(intUnitNo).MdlPara(idx).PositionNo = 1
                    ReDim Units(intUnitNo).MdlPara(idx).PositionWeight(2)
                Next idx

                ' The text from character 14 holds a count and then that many names, e.g. "2,A,B"
                ' gives NumPosition 2 and PositionName {A, B}; the count is converted implicitly,
                ' and too few names throw.
                strRdLine = Mid(strLine(NumLine + LineCount), 14)
                LineCount = LineCount + 1
                strTmp = Split(strRdLine, ",")
                Units(intUnitNo).NumPosition = strTmp(0)
                ReDim Units(intUnitNo).PositionName(Units(intUnitNo).NumPosition - 1)
                For PosCount = 0 To Units(intUnitNo).NumPosition - 1
                    Units(intUnitNo).PositionName(PosCount) = strTmp(PosCount + 1)
                Next PosCount

                Units(intUnitNo).NumMdlAssessed = CInt(Mid(strLine(NumLine + LineCount), 17))
                LineCount = LineCount + 1

                For intMdlCount = 0 To Units(intUnitNo).NumMdlAssessed - 1
                    ' Takes the text after the first "=" and splits it into name, PositionNo,
                    ' three position weights, UnitWeight and Desc. If the name matches no model,
                    ' AssessedMdlNo(intMdlCount) keeps the identity value from the defaults, so
                    ' the values land on model index intMdlCount.
                    strRdLine = Split(strLine(NumLine + LineCount), "=")(1)
                    LineCount = LineCount + 1
                    strTmp = Split(strRdLine, ",")
                    tmpName = strTmp(0)
                    For idx = 0 To Units(intUnitNo).NumMdl - 1
                        If tmpName = Units(intUnitNo).MdlPara(idx).NameMdl Then
                            Units(intUnitNo).AssessedMdlNo(intMdlCount) = idx
                            Exit For
                        End If
                    Next
                    Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).PositionNo = CInt(strTmp(1))
                    Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).PositionWeight(0) = CDbl(strTmp(2))
                    Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).PositionWeight(1) = CDbl(strTmp(3))
                    Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).PositionWeight(2) = CDbl(strTmp(4))
                    Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).UnitWeight = CDbl(strTmp(5))
                    Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).Desc = strTmp(6)
                    ' More than seven fields means the extended form, which is read up to index
                    ' 26, so such a line needs all 27 fields or the load stops in the Catch.
                    If UBound(strTmp) > 6 Then
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnableAlmEmail = strTmp(7)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnablePreAltEmail = strTmp(8)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnableSSAlmEmail = strTmp(9)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnableSSPreAltEmail = strTmp(10)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara4 = strTmp(11)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara5 = strTmp(12)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara6 = strTmp(13)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara7 = strTmp(14)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara8 = strTmp(15)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara9 = strTmp(16)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara10 = strTmp(17)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara11 = strTmp(18)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara12 = strTmp(19)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara13 = strTmp(20)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara14 = strTmp(21)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara15 = strTmp(22)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara16 = strTmp(23)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara17 = strTmp(24)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara18 = strTmp(25)
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara19 = strTmp(26)
                    Else
                        ' A seven-field line leaves all four email switches at "N".
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnableAlmEmail = "N"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnablePreAltEmail = "N"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnableSSAlmEmail = "N"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).EnableSSPreAltEmail = "N"
                    End If
                    ' Only a seven-field line, which carries no spare fields, gets "Spare
                    ' Parameter" for newPara4 to newPara19.
                    If UBound(strTmp) <= 6 Then
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara4 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara5 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara6 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara7 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara8 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara9 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara10 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara11 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara12 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara13 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara14 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara15 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara16 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara17 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara18 = "Spare Parameter"
                        Units(intUnitNo).MdlPara(Units(intUnitNo).AssessedMdlNo(intMdlCount)).newPara19 = "Spare Parameter"
                    End If
                Next intMdlCount

                ' Split on "=" with the count in field 1 and a comma list of names in field 2,
                ' e.g. "...=2=A,B" gives NumGrp 2 and GrpName {A, B}.
                strTmp = Split(strLine(NumLine + LineCount), "=")
                LineCount = LineCount + 1
                Units(intUnitNo).NumGrp = CInt(strTmp(1))
                ReDim Units(intUnitNo).GrpName(Units(intUnitNo).NumGrp - 1)
                Dim tmpSplit() As String
                tmpSplit = Split(strTmp(2), ",")
                For GrpCount As Integer = 0 To Units(intUnitNo).NumGrp - 1
                    Units(intUnitNo).GrpName(GrpCount) = tmpSplit(GrpCount)
                Next

                ' The shift count starts at character 17; ShiftLength is then sized to hold one
                ' length per shift.
                Units(intUnitNo).NumShiftPerDay = CInt(Mid(strLine(NumLine + LineCount), 17))
                LineCount = LineCount + 1
                ReDim Units(intUnitNo).ShiftLength(Units(intUnitNo).NumShiftPerDay - 1)

                ' Field 1 is the shift start date, parsed by CDate with the current culture.
                ' Fields from index 2 are the shift lengths, e.g. "...=<date>=12=12" with two
                ' shifts gives ShiftLength {12, 12}.
                strTmp = Split(strLine(NumLine + LineCount), "=")
                LineCount = LineCount + 1
                Units(intUnitNo).ShiftStartDate = CDate(strTmp(1))
                For idx = 0 To Units(intUnitNo).NumShiftPerDay - 1
                    Units(intUnitNo).ShiftLength(idx) = CDbl(strTmp(idx + 2))
                Next idx

                ' A comma list of 1-based group numbers, one per entry. The tables are sized from
                ' the number of entries, not from NumShiftPerDay.
                strTmp = Split(strLine(NumLine + LineCount), ",")
                LineCount = LineCount + 1
                ReDim Units(intUnitNo).ShiftTable(UBound(strTmp))
                ReDim Units(intUnitNo).ShiftTableDesc(UBound(strTmp))

                For k As Integer = 0 To UBound(strTmp)
                    Units(intUnitNo).ShiftTable(k) = CInt(strTmp(k))
                    ' Maps the 1-based number to its group name, e.g. "1,2,1" with GrpName {A, B}
                    ' gives {A, B, A}. A 0 or a number above NumGrp throws.
                    Units(intUnitNo).ShiftTableDesc(k) = Units(intUnitNo).GrpName(Units(intUnitNo).ShiftTable(k) - 1)
                Next

                ' Four lines between the shift table and the report flags are skipped without
                ' being read.
                LineCount = LineCount + 4
                strTmp = Split(strLine(NumLine + LineCount), "=")
                LineCount = LineCount + 1
                strRdLine = strTmp(1)
                ' Six comma fields after "=": shift, daily, weekly, monthly, quarterly and annual
                ' report switches, stored as text.
                strTmp = Split(strRdLine, ",")
                Units(intUnitNo).EnableShiftRpt = strTmp(0)
                Units(intUnitNo).EnableDailyRpt = strTmp(1)
                Units(intUnitNo).EnableWeeklyRpt = strTmp(2)
                Units(intUnitNo).EnableMonthlyRpt = strTmp(3)
                Units(intUnitNo).EnableQuarterlyRpt = strTmp(4)
                Units(intUnitNo).EnableAnnualRpt = strTmp(5)

                ' To and Cc addresses start at character 20 of their lines and the signature at
                ' character 15.
                Units(intUnitNo).ToEmail = Mid(strLine(NumLine + LineCount), 20)
                LineCount = LineCount + 1
                Units(intUnitNo).CcEmail = Mid(strLine(NumLine + LineCount), 20)
                LineCount = LineCount + 1
                Units(intUnitNo).SignatureEmail = Mid(strLine(NumLine + LineCount), 15)
                LineCount = LineCount + 1
                ' Two trailing lines close each unit block; skipping them puts the offset on the
                ' next unit's first line.
                LineCount = LineCount + 2

            Next
            ' Reached only when every assessed unit parsed without an exception.
            Form1.ShowMsg("  Loading rate cfg file - " + FileName + " done.")
        Catch ex As Exception
            Form1.ShowMsg("  Loading rate cfg file - " + FileName + " unknown Error !")
        End Try

    End Sub
    ''' <summary>
    ''' Reads &lt;path&gt;\&lt;model name&gt;.expt, where each line is "label,value"; only field 1
    ''' is used, and its line index decides which parameter it sets. A missing file is reported and
    ''' leaves the model's parameters untouched.
    ''' </summary>
    Public Sub ExptLoad(ByVal unitNo As Integer, mdlNo As Integer, path As String)
        Dim ptFile As String = path & "\" & Units(unitNo).MdlPara(mdlNo).NameMdl & ".expt"
        Dim exptFile As String
        Dim strRdLine() As String
        Dim strTmp() As String
        Try
            If Not My.Computer.FileSystem.FileExists(ptFile) Then
                Form1.ShowMsg("Expert patameters file '" & ptFile & "' does NOT exist!")
                Exit Sub
            End If

            ' ReDim without Preserve resets BoxBorder to three default entries before parsing, so
            ' a failure before index 21 leaves it zeroed.
            ReDim Units(unitNo).MdlPara(mdlNo).BoxBorder(2)
            exptFile = My.Computer.FileSystem.ReadAllText(ptFile, System.Text.Encoding.UTF8)
            strRdLine = Split(exptFile, vbCrLf)

            strTmp = Split(strRdLine(0), ",")
            ' Values are assigned from strings by implicit conversion, so a non-numeric value for
            ' a numeric member throws into the Catch.
            Units(unitNo).MdlPara(mdlNo).PredMaxTime = strTmp(1)

            strTmp = Split(strRdLine(1), ",")
            Units(unitNo).MdlPara(mdlNo).PredFilter = strTmp(1)

            strTmp = Split(strRdLine(2), ",")
            Units(unitNo).MdlPara(mdlNo).PredDB = strTmp(1)

            strTmp = Split(strRdLine(3), ",")
            Units(unitNo).MdlPara(mdlNo).PredTAlmLmt = strTmp(1)

            strTmp = Split(strRdLine(4), ",")
            Units(unitNo).MdlPara(mdlNo).PredTPreAlmLmt = strTmp(1)

            strTmp = Split(strRdLine(5), ",")
            Units(unitNo).MdlPara(mdlNo).AlertZero = strTmp(1)
            strTmp = Split(strRdLine(6), ",")
            Units(unitNo).MdlPara(mdlNo).AlertFilter = strTmp(1)
            strTmp = Split(strRdLine(7), ",")
            Units(unitNo).MdlPara(mdlNo).AlertComp = strTmp(1)
            strTmp = Split(strRdLine(8), ",")
            Units(unitNo).MdlPara(mdlNo).AlertAlmLmt = strTmp(1)
            strTmp = Split(strRdLine(9), ",")
            Units(unitNo).MdlPara(mdlNo).AlertAlmPreLmt = strTmp(1)

            strTmp = Split(strRdLine(10), ",")
            Units(unitNo).MdlPara(mdlNo).SSFilter = strTmp(1)
            strTmp = Split(strRdLine(11), ",")
            Units(unitNo).MdlPara(mdlNo).SSComp = strTmp(1)
            strTmp = Split(strRdLine(12), ",")
            Units(unitNo).MdlPara(mdlNo).SSDB = strTmp(1)
            strTmp = Split(strRdLine(13), ",")
            Units(unitNo).MdlPara(mdlNo).SSAlmLmt = strTmp(1)
            strTmp = Split(strRdLine(14), ",")
            Units(unitNo).MdlPara(mdlNo).SSPreAlmLmt = strTmp(1)

            strTmp = Split(strRdLine(15), ",")
            Units(unitNo).MdlPara(mdlNo).OPTFilter = strTmp(1)
            strTmp = Split(strRdLine(16), ",")
            Units(unitNo).MdlPara(mdlNo).OPTComp = strTmp(1)
            strTmp = Split(strRdLine(17), ",")
            Units(unitNo).MdlPara(mdlNo).OPTDB = strTmp(1)

            ' Indices 18 to 20 hold the OPTX, OPTY and OPTZ lines written by ExptFileSave and are
            ' not read here; the box borders come from indices 21 to 23.
            strTmp = Split(strRdLine(21), ",")
            Units(unitNo).MdlPara(mdlNo).BoxBorder(0) = strTmp(1)
            strTmp = Split(strRdLine(22), ",")
            Units(unitNo).MdlPara(mdlNo).BoxBorder(1) = strTmp(1)
            strTmp = Split(strRdLine(23), ",")
            Units(unitNo).MdlPara(mdlNo).BoxBorder(2) = strTmp(1)

            ' A file that ends before index 24 gets a speed factor of 1.0. A file written by
            ' ExptFileSave ends with two CRLFs, so splitting it gives a UBound of 26 and index 24
            ' is present.
            If UBound(strRdLine) >= 24 Then
                strTmp = Split(strRdLine(24), ",")
                Units(unitNo).MdlPara(mdlNo).stdSpdFactor = CDbl(strTmp(1))
            Else
                Units(unitNo).MdlPara(mdlNo).stdSpdFactor = 1.0
            End If

            ' Set on every load that gets this far, whatever the file contains.
            Units(unitNo).MdlPara(mdlNo).TopViewSpinAngle = 45

        Catch ex As Exception
            Form1.ShowMsg("    Loading expert parameters file - " + ptFile + " unknown Error !")
        End Try


    End Sub

    ''' <summary>
    ''' Writes the same layout that ExptLoad reads, with one "label,value" line per parameter at
    ''' fixed indices 0 to 24 followed by a blank line. Any existing file is overwritten (append is
    ''' False). It returns False on any exception, such as a missing OptPC or BoxBorder entry or a
    ''' write failure.
    ''' </summary>
    Public Function ExptFileSave(ByVal unitNo As Integer, mdlNo As Integer, prjPath As String) As Boolean
        Dim ptFile As String = prjPath & "\" & Units(unitNo).MdlPara(mdlNo).NameMdl & ".expt"
        Dim exptFile As String
        Try
            ' CStr formats numbers with the current culture, which the implicit conversions in
            ' ExptLoad also use, so both sides must run under the same culture settings.
            exptFile = "PredMaxTime," + CStr(Units(unitNo).MdlPara(mdlNo).PredMaxTime) + vbCrLf +
                "PredFilter," + CStr(Units(unitNo).MdlPara(mdlNo).PredFilter) + vbCrLf +
                "PredDB," + CStr(Units(unitNo).MdlPara(mdlNo).PredDB) + vbCrLf +
                "PredTAlmLmt," + CStr(Units(unitNo).MdlPara(mdlNo).PredTAlmLmt) + vbCrLf +
                "PredTPreAlmLmt," + CStr(Units(unitNo).MdlPara(mdlNo).PredTPreAlmLmt) + vbCrLf

            exptFile += "AlertZero," + CStr(Units(unitNo).MdlPara(mdlNo).AlertZero) + vbCrLf +
                "AlertFilter," + CStr(Units(unitNo).MdlPara(mdlNo).AlertFilter) + vbCrLf +
                "AlertComp," + CStr(Units(unitNo).MdlPara(mdlNo).AlertComp) + vbCrLf +
                "AlertAlmLmt," + CStr(Units(unitNo).MdlPara(mdlNo).AlertAlmLmt) + vbCrLf +
                "AlertPreAlmLmt," + CStr(Units(unitNo).MdlPara(mdlNo).AlertAlmPreLmt) + vbCrLf

            exptFile += "SSFilter," + CStr(Units(unitNo).MdlPara(mdlNo).SSFilter) + vbCrLf +
                "SSComp," + CStr(Units(unitNo).MdlPara(mdlNo).SSComp) + vbCrLf +
                "SSDB," + CStr(Units(unitNo).MdlPara(mdlNo).SSDB) + vbCrLf +
                "SSAlmLmt," + CStr(Units(unitNo).MdlPara(mdlNo).SSAlmLmt) + vbCrLf +
                "SSPreAlmLmt," + CStr(Units(unitNo).MdlPara(mdlNo).SSPreAlmLmt) + vbCrLf

            exptFile += "OPTFilter," + CStr(Units(unitNo).MdlPara(mdlNo).OPTFilter) + vbCrLf +
                "OPTComp," + CStr(Units(unitNo).MdlPara(mdlNo).OPTComp) + vbCrLf +
                "OPTDB," + CStr(Units(unitNo).MdlPara(mdlNo).OPTDB) + vbCrLf

            ' Three lines at indices 18 to 20 that ExptLoad skips.
            exptFile += "OPTX," + CStr(Units(unitNo).MdlPara(mdlNo).OptPC(0)) + vbCrLf +
                "OPTY," + CStr(Units(unitNo).MdlPara(mdlNo).OptPC(1)) + vbCrLf +
                "OPTZ," + CStr(Units(unitNo).MdlPara(mdlNo).OptPC(2)) + vbCrLf

            ' Box borders go to indices 21 to 23, matching the indices ExptLoad reads back.
            exptFile += "X," + CStr(Units(unitNo).MdlPara(mdlNo).BoxBorder(0)) + vbCrLf +
                "Y," + CStr(Units(unitNo).MdlPara(mdlNo).BoxBorder(1)) + vbCrLf +
                "Z," + CStr(Units(unitNo).MdlPara(mdlNo).BoxBorder(2)) + vbCrLf
            ' Index 24; the extra vbCrLf gives the trailing blank line.
            exptFile += "StandardSpdFactor4PredT," + CStr(Units(unitNo).MdlPara(mdlNo).stdSpdFactor) + vbCrLf + vbCrLf


            My.Computer.FileSystem.WriteAllText(ptFile, exptFile, False, System.Text.Encoding.UTF8)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads &lt;path&gt;\&lt;cfgfileName&gt; and, only if that read succeeds, loads every model's
    ''' expert file from the same folder.
    ''' </summary>
    Public Sub PatternExptLoad(path As String, cfgfileName As String)
        Dim fileName As String
        Dim exptFile As String
        Dim strRead() As String
        Dim unitCount As Integer = 0


        fileName = path & "\" & cfgfileName
        Try
            exptFile = My.Computer.FileSystem.ReadAllText(fileName, System.Text.Encoding.UTF8)

            strRead = Split(exptFile, Constants.vbCrLf)
            Form1.ShowMsg("  Loading expert cfg file - " + fileName + " done.")

            Form1.ShowMsg("    Loading expert parameters file ... ")
            ' Walks each active unit through ActUnit and each of its model indices from 0 to
            ' NumMdl - 1. ExptLoad catches its own errors, so one bad or missing .expt file is
            ' reported and the loop carries on with the next model.
            For i As Integer = 0 To NumUnit - 1
                For j As Integer = 0 To Units(ActUnit(i)).NumMdl - 1
                    ExptLoad(ActUnit(i), j, path)
                Next
            Next

            Form1.ShowMsg("    Loading expert parameters files completed.")
        Catch ex As Exception
            ' Reached when the cfg file can't be read or something fails outside ExptLoad's own
            ' handler.
            Form1.ShowMsg("  Loading expert cfg file - " + fileName + " unknown Error !")
        End Try


    End Sub

End Module
