' Loads and saves the project-level pattern configuration text files, working on module-wide
' state: PrjName, the server address and port fields, NumUnit, the Units array and the ActUnit
' index map. PatternEngLoad parses the engineering file by fixed line positions and character
' offsets, fills Units, then calls MdlLoad for every model, so it must run before any save, which
' only reads Units back out. Each save function builds a header block plus one section per unit or
' model and overwrites the target file as UTF-8. PatternEngSave and PatternExptSave also write
' every model's own file before writing the project file. Failures come back as False or as a
' ShowMsg line, never as an exception.
Partial Module PMMngeModule

#Region " Common Method "
    ''' <summary>
    ''' Header values are taken by position, not by key: Mid skips the fixed "KEY=" prefix, e.g.
    ''' Mid("PRJNAME=Demo", 9) gives "Demo" because "PRJNAME=" is 8 characters. Any exception, such
    ''' as a missing file, too few lines or a non-numeric port, is caught and only reported, so
    ''' Units and the header fields may be left partly filled.
    ''' </summary>
    Public Sub PatternEngLoad(ByVal path As String, ByVal cfgfileName As String)
        Dim b, c, lineNo, CfgIndex As Integer, FullPathCFG As String
        Dim PrjArray() As String, UnitArray() As String, ModelArray() As String
        Dim ModelPara() As String

        lineNo = 0
        FullPathCFG = path & "\" & cfgfileName
        Try
            Dim CfgStr As String

            CfgStr = My.Computer.FileSystem.ReadAllText(FullPathCFG, System.Text.Encoding.UTF8)
            ' Lines are split on CRLF only; text with bare LF endings becomes a single element,
            ' PrjArray(1) then throws, and the Catch reports the error.
            PrjArray = Split(CfgStr, vbCrLf)
            PrjName = Mid(PrjArray(0), 9)
            GALLENEXSvrIP = Mid(PrjArray(1), 16)
            ' "REMOTESERVERPORT=" is 17 characters, hence offset 18; CInt throws on values beyond
            ' the Int32 range, which ends the load in the Catch.
            GALLENEXSvrPort = CInt(CLng(Mid(PrjArray(2), 18)))
            LocalSvrIP = Mid(PrjArray(3), 9)
            LocalSvrPort = CInt(CLng(Mid(PrjArray(4), 11)))
            NumUnit = Mid(PrjArray(5), 10)
            ActNum = NumUnit
            ' PatternEngSave writes debugShowMsg at index 6, a blank line at 7 and "[UNIT]" at 8,
            ' so the first UNITNAME sits at 9. When index 6 is already the blank separator,
            ' everything moves up one line and UNITNAME is at 8.
            If PrjArray(6) = "" Then
                CfgIndex = 8
            Else
                CfgIndex = 9
            End If

            ' With NumUnit = 0 this gives an empty array and every later loop is skipped.
            ReDim Units(NumUnit - 1)
            For b = 0 To NumUnit - 1
                ' ActUnit is not resized here, so it must already hold at least NumUnit entries.
                ' After this step it is the identity map, so Units(ActUnit(b)) is Units(b).
                ActUnit(b) = b
            Next
            For b = 0 To NumUnit - 1
                Units(ActUnit(b)).UnitName = Mid(PrjArray(CfgIndex + lineNo), 10)
                lineNo = lineNo + 1
                ' "NUMAPPLICATIONS=" is 16 characters, hence offset 17; the value sizes MdlPara
                ' just below.
                Units(ActUnit(b)).NumMdl = Mid(PrjArray(CfgIndex + lineNo), 17)
                lineNo = lineNo + 1

                ReDim Units(ActUnit(b)).MdlPara(Units(ActUnit(b)).NumMdl - 1)
                For c = 0 To Units(ActUnit(b)).NumMdl - 1
                    ' A line such as "MDLNAME1=Pump=Y,C,N,N" splits into "MDLNAME1", "Pump" and
                    ' "Y,C,N,N". A model name that itself contains "=" would shift these fields.
                    ModelArray = Split(PrjArray(CfgIndex + lineNo), "=")
                    lineNo = lineNo + 1
                    Units(ActUnit(b)).MdlPara(c).NameMdl = ModelArray(1)

                    ModelPara = Split(ModelArray(2), ",")
                    Units(ActUnit(b)).MdlPara(c).EnableRun = ModelPara(0)

                    ' With three or more fields, processType and EnableOPT are read, and
                    ' existOptCtrller is read only when a fourth field exists. With one or two
                    ' fields, the defaults C, N and N apply and any second field is ignored.
                    If UBound(ModelPara) > 1 Then
                        Units(ActUnit(b)).MdlPara(c).processType = ModelPara(1)
                        Units(ActUnit(b)).MdlPara(c).EnableOPT = ModelPara(2)
                        Units(ActUnit(b)).MdlPara(c).existOptCtrller = If(UBound(ModelPara) > 2, ModelPara(3), "N")
                    Else
                        Units(ActUnit(b)).MdlPara(c).processType = "C"
                        Units(ActUnit(b)).MdlPara(c).EnableOPT = "N"
                        Units(ActUnit(b)).MdlPara(c).existOptCtrller = "N"
                    End If

                Next
                ' Skips the blank line and the next "[UNIT]" header that PatternEngSave writes
                ' between units, landing on the next UNITNAME line.
                lineNo = lineNo + 2
            Next
            Form1.ShowMsg("  Loading pattern cfg file - " & FullPathCFG & " done.")
            Form1.ShowMsg("    Loading model files ... ")
            ' Model files are loaded only after the whole cfg has been parsed, so a parse error
            ' stops the load before any MdlLoad call.
            For b = 0 To NumUnit - 1
                For c = 0 To Units(ActUnit(b)).NumMdl - 1
                    Call MdlLoad(ActUnit(b), c, path)
                Next
            Next
            Form1.ShowMsg("    Loading model files completed.")

            ' Count application numbers
            NumApp = 0
            ' NumApp totals the models over all units, e.g. units with 3 and 2 models give 5. It
            ' is reset to 0 only once the model loads have run.
            For b = 0 To NumUnit - 1
                NumApp = NumApp + Units(ActUnit(b)).NumMdl
            Next
        Catch ex As Exception
            Form1.ShowMsg("  Loading pattern cfg file - " & FullPathCFG & " unknown Error !")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the rate file. Its header ends at debugShowMsg with no newline, so each unit section
    ''' starts with two CRLFs. Any exception returns False without a message.
    ''' </summary>
    Public Function PatternRateSave(ByVal prjPath As String, ByVal FileName As String) As Boolean
        Dim a, b, c As Integer, Sstr, StrTmp As String

        Try

            Sstr = "PRJNAME=" & PrjName & vbCrLf & "REMOTESERVERIP=" & GALLENEXSvrIP & vbCrLf & "REMOTESERVERPORT=" & GALLENEXSvrPort & vbCrLf & "LOCALIP=" & LocalSvrIP & vbCrLf & "LOCALPORT=" & LocalSvrPort & vbCrLf & "NUMUNITS=" & NumUnit & vbCrLf & "debugShowMsg=" & debugDataCollect

            For a = 0 To NumUnit - 1
                ' Unlike the engineering file, UNITNAME here carries both name and description,
                ' separated by a comma.
                Sstr = Sstr & vbCrLf & vbCrLf & "[UNIT]" & vbCrLf & "UNITNAME=" & Units(ActUnit(a)).UnitName & "," & Units(ActUnit(a)).UnitDesc & vbCrLf

                StrTmp = "NUMPOSITIONS=" & Units(ActUnit(a)).NumPosition

                ' Position names follow the count on one line, e.g. two positions A and B give
                ' "NUMPOSITIONS=2,A,B".
                For b = 0 To Units(ActUnit(a)).NumPosition - 1
                    StrTmp = StrTmp & "," & Units(ActUnit(a)).PositionName(b)
                Next

                ' The count written is NumMdl, but only NumMdlAssessed MDLNAME lines follow, so
                ' the two numbers can differ.
                Sstr = Sstr & StrTmp & vbCrLf & "NUMAPPLICATIONS=" & Units(ActUnit(a)).NumMdl & vbCrLf
                For b = 0 To Units(ActUnit(a)).NumMdlAssessed - 1
                    ' AssessedMdlNo(b) maps the b-th assessed entry to its index in MdlPara, while
                    ' the MDLNAME numbering restarts at 1 for each unit.
                    StrTmp = "MDLNAME" & b + 1 & "=" & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).NameMdl & "," & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).PositionNo & ","

                    ' Exactly three position weights are written, so PositionWeight must have at
                    ' least three entries.
                    For c = 0 To 2
                        StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).PositionWeight(c) & ","
                    Next

                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).UnitWeight & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).Desc & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).EnableAlmEmail & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).EnablePreAltEmail & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).EnableSSAlmEmail & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).EnableSSPreAltEmail & ","

                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara4 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara5 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara6 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara7 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara8 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara9 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara10 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara11 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara12 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara13 & ","

                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara14 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara15 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara16 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara17 & ","
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara18 & ","
                    ' Each line carries 27 comma-separated fields: name, PositionNo, three
                    ' weights, UnitWeight, Desc, four e-mail flags and newPara4 to newPara19, with
                    ' no trailing comma. A reader depends on this order.
                    StrTmp = StrTmp & Units(ActUnit(a)).MdlPara(Units(ActUnit(a)).AssessedMdlNo(b)).newPara19

                    Sstr = Sstr + StrTmp + vbCrLf
                Next

                StrTmp = "NUMGROUPS=" & Units(ActUnit(a)).NumGrp & "="
                For b = 0 To Units(ActUnit(a)).NumGrp - 1
                    StrTmp = StrTmp & Units(ActUnit(a)).GrpName(b) & ","
                Next

                Dim StrTmp2 As String
                ' Drops the last character: the trailing comma of the group list or, with zero
                ' groups, the final "=", so "NUMGROUPS=0=" becomes "NUMGROUPS=0".
                StrTmp2 = Left(StrTmp, StrTmp.Length() - 1)
                Sstr = Sstr & StrTmp2 & vbCrLf & "NUMSHIFTSPERDAY=" & Units(ActUnit(a)).NumShiftPerDay & vbCrLf
                StrTmp = "SHIFTTABLE=" & Units(ActUnit(a)).ShiftStartDate.ToString

                ' The shift lengths follow the start value, each prefixed by "=", one per shift,
                ' e.g. "SHIFTTABLE=start=8=8=8" for three shifts.
                For b = 0 To Units(ActUnit(a)).NumShiftPerDay - 1
                    StrTmp = StrTmp & "=" & Units(ActUnit(a)).ShiftLength(b)
                Next

                Sstr = Sstr & StrTmp & vbCrLf

                StrTmp = ""
                ' The shift table is written comma-joined on its own line. If it is empty, StrTmp
                ' stays "", Left is called with length -1 and throws, and the function returns
                ' False.
                For b = 0 To UBound(Units(ActUnit(a)).ShiftTable)
                    StrTmp = StrTmp & Units(ActUnit(a)).ShiftTable(b) & ","
                Next

                StrTmp2 = Left(StrTmp, StrTmp.Length() - 1)
                Sstr = Sstr & StrTmp2 & vbCrLf
                ' These four mail settings are fixed text written for every unit, independent of
                ' unit data.
                StrTmp = "MailEncoding=GB2312" & vbCrLf & "MailPriority=NORMAL" & vbCrLf & "MailFormatHTML=T" & vbCrLf & "MailAlertEnable=T"
                Sstr = Sstr & StrTmp & vbCrLf
                ' Six report flags in the order the key names: shift, daily, weekly, monthly,
                ' quarterly, annual.
                StrTmp = "MailReportEnable(shift,D,W,M,S,Y)=" & _
                                  Units(ActUnit(a)).EnableShiftRpt & "," & _
                                  Units(ActUnit(a)).EnableDailyRpt & "," & _
                                  Units(ActUnit(a)).EnableWeeklyRpt & "," & _
                                  Units(ActUnit(a)).EnableMonthlyRpt & "," & _
                                  Units(ActUnit(a)).EnableQuarterlyRpt & "," & _
                                  Units(ActUnit(a)).EnableAnnualRpt
                Sstr = Sstr & StrTmp & vbCrLf & _
                                  "MailToReceiverList=" & Units(ActUnit(a)).ToEmail & vbCrLf & _
                                  "MailCCReceiverList=" & Units(ActUnit(a)).CcEmail & vbCrLf & _
                                  "MailSignature=" & Units(ActUnit(a)).SignatureEmail
            Next
            ' The "[END]" marker closes the file after three CRLFs; the file is overwritten, not
            ' appended.
            Sstr = Sstr & vbCrLf & vbCrLf & vbCrLf & "[END]"

            My.Computer.FileSystem.WriteAllText(prjPath + "\" + FileName, Sstr, False, System.Text.Encoding.UTF8)

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes one [MODEL] section per model across all units, with no unit sections or NUMUNITS
    ''' line. It also writes NormalValue.data as a TagName,NormalValue CSV in the same folder.
    ''' </summary>
    Public Function PatternSimuSave(ByVal prjPath As String, ByVal FileName As String) As Boolean
        Dim mdlIdx, outIdx, unitIdx As Integer, Sstr, NVDataStr As String

        NVDataStr = "TagName,NormalValue" + vbCrLf
        Try


            Sstr = "PRJNAME=" & PrjName & vbCrLf & "REMOTESERVERIP=" & GALLENEXSvrIP & vbCrLf & "REMOTESERVERPORT=" & GALLENEXSvrPort & vbCrLf & "LOCALIP=" & LocalSvrIP & vbCrLf & "LOCALPORT=" & LocalSvrPort & vbCrLf & "debugShowMsg=" & debugDataCollect & vbCrLf
            For unitIdx = 0 To NumUnit - 1
                For mdlIdx = 0 To Units(ActUnit(unitIdx)).NumMdl - 1
                    Sstr = Sstr & vbCrLf & "[MODEL]" & vbCrLf & "NAME=" & _
                                        Units(ActUnit(unitIdx)).MdlPara(mdlIdx).NameMdl & vbCrLf & "OUTPUT_NO=" & _
                                        Units(ActUnit(unitIdx)).MdlPara(mdlIdx).NumOut & vbCrLf
                    For outIdx = 0 To Units(ActUnit(unitIdx)).MdlPara(mdlIdx).NumOut - 1
                        ' One line per output: tag, amplitude, period, phase, noise and low
                        ' amplitude, numbered from OUT1.
                        Sstr &= "OUT" & outIdx + 1 & "=" & _
                                         Units(ActUnit(unitIdx)).MdlPara(mdlIdx).TagOut(outIdx) & "," & _
                                         Units(ActUnit(unitIdx)).MdlPara(mdlIdx).SimuAmp(outIdx) & "," & _
                                         Units(ActUnit(unitIdx)).MdlPara(mdlIdx).SimuPeriod(outIdx) & "," & _
                                         Units(ActUnit(unitIdx)).MdlPara(mdlIdx).SimuPhase(outIdx) & "," & _
                                         Units(ActUnit(unitIdx)).MdlPara(mdlIdx).SimuNoise(outIdx) & "," & _
                                         Units(ActUnit(unitIdx)).MdlPara(mdlIdx).SimuAmpLo(outIdx) & vbCrLf

                        ' The normal value is the midpoint of SimuAmp and SimuAmpLo, e.g. 80 and
                        ' 20 give 50.
                        NVDataStr += Units(ActUnit(unitIdx)).MdlPara(mdlIdx).TagOut(outIdx) + "," + CStr((Units(ActUnit(unitIdx)).MdlPara(mdlIdx).SimuAmp(outIdx) + Units(ActUnit(unitIdx)).MdlPara(mdlIdx).SimuAmpLo(outIdx)) / 2) + vbCrLf


                    Next
                Next
            Next
            Sstr = Sstr & vbCrLf & vbCrLf & vbCrLf & "[END]"

            My.Computer.FileSystem.WriteAllText(prjPath + "\" + FileName, Sstr, False, System.Text.Encoding.UTF8)
            NVDataStr = NVDataStr + vbCrLf
            ' The project file is already written before this second write, so a failure here
            ' returns False after the first file has been replaced.
            My.Computer.FileSystem.WriteAllText(prjPath + "\" + "NormalValue.data", NVDataStr, False, System.Text.Encoding.UTF8)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each listed model's experiment file is written through ExptFileSave. On the first failure it
    ''' reports the model and returns False before the project file is written.
    ''' </summary>
    Public Function PatternExptSave(ByVal prjpath As String, ByVal FileName As String) As Boolean
        Dim a, b As Integer, Sstr As String

        Try
            Sstr = "PRJNAME=" & PrjName & vbCrLf & "REMOTESERVERIP=" & GALLENEXSvrIP & vbCrLf & "REMOTESERVERPORT=" & GALLENEXSvrPort & vbCrLf & "LOCALIP=" & LocalSvrIP & vbCrLf & "LOCALPORT=" & LocalSvrPort & vbCrLf & "NUMUNITS=" & NumUnit & vbCrLf & "debugShowMsg=" & debugDataCollect & vbCrLf
            For a = 0 To NumUnit - 1
                Sstr = Sstr & vbCrLf & "[UNIT]" & vbCrLf & "UNITNAME=" & Units(ActUnit(a)).UnitName & vbCrLf & "NUMAPPLICATIONS=" & Units(ActUnit(a)).NumMdl & vbCrLf
                For b = 0 To Units(ActUnit(a)).NumMdl - 1
                    Sstr = Sstr & "MDLNAME" & b + 1 & "=" & Units(ActUnit(a)).MdlPara(b).NameMdl & vbCrLf

                    If ExptFileSave(ActUnit(a), b, prjpath) = False Then
                        Form1.ShowMsg("Save expt file " & Units(ActUnit(a)).MdlPara(b).NameMdl & " ERROR.")
                        Return False
                    End If
                Next
            Next
            Sstr = Sstr & vbCrLf & vbCrLf & vbCrLf & "[END]"
            My.Computer.FileSystem.WriteAllText(prjpath + "\" + FileName, Sstr, False, System.Text.Encoding.UTF8)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Produces exactly the layout PatternEngLoad reads back: a debugShowMsg header line, a blank
    ''' line before each "[UNIT]", and model lines with name and flags.
    ''' </summary>
    Public Function PatternEngSave(ByVal prjpath As String, ByVal FileName As String) As Boolean
        Dim a, b As Integer, Sstr As String

        Try
            Sstr = "PRJNAME=" & PrjName & vbCrLf & "REMOTESERVERIP=" & GALLENEXSvrIP & vbCrLf & "REMOTESERVERPORT=" & GALLENEXSvrPort & vbCrLf & "LOCALIP=" & LocalSvrIP & vbCrLf & "LOCALPORT=" & LocalSvrPort & vbCrLf & "NUMUNITS=" & NumUnit & vbCrLf & "debugShowMsg=" & debugDataCollect & vbCrLf
            For a = 0 To NumUnit - 1
                Sstr = Sstr & vbCrLf & "[UNIT]" & vbCrLf & "UNITNAME=" & Units(ActUnit(a)).UnitName & vbCrLf & "NUMAPPLICATIONS=" & Units(ActUnit(a)).NumMdl & vbCrLf
                For b = 0 To Units(ActUnit(a)).NumMdl - 1
                    ' Always four flag fields, so a reload takes the branch that reads
                    ' processType, EnableOPT and existOptCtrller from the file.
                    Sstr = Sstr & "MDLNAME" & b + 1 & "=" & Units(ActUnit(a)).MdlPara(b).NameMdl & "=" & Units(ActUnit(a)).MdlPara(b).EnableRun _
                           & "," & Units(ActUnit(a)).MdlPara(b).processType & "," & Units(ActUnit(a)).MdlPara(b).EnableOPT _
                           & "," & Units(ActUnit(a)).MdlPara(b).existOptCtrller & vbCrLf

                    ' Model files are saved one by one. The project file is written only after all
                    ' of them succeed, so a failure leaves the old project file in place.
                    If MdlFileSave(ActUnit(a), b, prjpath) = False Then
                        Form1.ShowMsg("Save mdl file " & Units(ActUnit(a)).MdlPara(b).NameMdl & " ERROR.")
                        Return False
                    End If
                Next
            Next
            Sstr = Sstr & vbCrLf & vbCrLf & vbCrLf & "[END]"
            My.Computer.FileSystem.WriteAllText(prjpath + "\" + FileName, Sstr, False, System.Text.Encoding.UTF8)

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The target depends on the tree selection: root gives AddUnit, and a unit with no application
    ''' selected (SelectedApp = -1) gives AddApp. Any exception is swallowed silently.
    ''' </summary>
    Public Sub AddItem() ' Add new unit to end or application
        Try
            If SelectedRoot = True Then ' Root,Add unit
                If MsgBox("Add new UNIT in the project " & PrjName & " ? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "GALLENEX Manager") = MsgBoxResult.Yes Then
                    AddUnit()
                End If
            Else
                If SelectedApp = -1 Then ' Unit,add application
                    If MsgBox("Add new APPLICATION in the unit " & Units(SelectedUnit).UnitName & " ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "GALLENEX Manager") = MsgBoxResult.Yes Then
                        AddApp(SelectedUnit)
                    End If
                Else
                    ' Reached when an application is selected; nothing is added, only a tip is
                    ' shown.
                    Form1.ShowMsg(vbCrLf & "Tips: select PROJECT or UNIT before adding items.")
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region
End Module
