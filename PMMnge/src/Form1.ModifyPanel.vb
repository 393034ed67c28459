' Applies a single edited value from the property grid to the program's in-memory configuration.
' The routine first branches on the selected tree level: project settings, a unit, an application
' (module) inside that unit, or one of that application's child folders. It then branches on the
' edited grid row. It reads the "Col_Val" cell of DataGridView1 and writes into shared form state:
' project-wide variables, Units(SelectedUnit), or Units(SelectedUnit).MdlPara(SelectedApp).
' SelectedTreeLvl, SelectedUnit, SelectedApp and SelectedChildFolder must already describe the
' node shown in the grid before it is called. Invalid input is reported through ShowMsg, and some
' branches also put the stored value back into the cell.
Imports System.Data.OleDb
Imports System.Net.Sockets
Imports System.IO
Imports System.Data.OleDb.OleDbDataReader
Imports System.Windows.Forms.DataGridView
Imports VB = Microsoft.VisualBasic
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Actions
Imports os = System.OperatingSystem
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Called with the zero-based grid row that was edited; only that row's branch runs, apart from
    ''' some unit-level rows that reread several cells.
    ''' </summary>
    Sub ModifyPanel(rowNo As Integer)
        ' The locals are reused across branches: varTemp serves as a counter, a grid row index or
        ' a parsed integer, and varPara holds numeric input or a running sum.
        Dim varValue As String, varTemp As Integer, a As Integer, b As Integer, varPara As Double = 0
        Dim mdl As MDL_Struct
        Dim varSplit() As String, varStr() As String
        Dim varNumb() As Integer, colCount As Integer, q As Integer

        ' Level 0 is the project, 1 a unit, 2 an application of the selected unit, and 3 a child
        ' folder of that application.
        Select Case SelectedTreeLvl
            Case 0
                Select Case rowNo
                    Case 0
                        ' Renaming the project goes through a save-as instead of changing the name
                        ' in place.
                        If DataGridView1.Item("Col_Val", 0).Value <> PrjName Then
                            If MsgBox("You are going to create new project " & DataGridView1.Item("Col_Val", 0).Value & ". Please select project path. Continue ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "GALLENEX Manager") = MsgBoxResult.Yes Then
                                Dim savename As String
                                ' The old name is kept so it can be restored if SaveasPrj reports
                                ' failure.
                                savename = PrjName
                                PrjName = DataGridView1.Item("Col_Val", 0).Value
                                If SaveasPrj() = True Then
                                Else
                                    ' Cannot save file
                                    PrjName = savename
                                End If
                            Else
                                ' If the user declines, the cell goes back to the current project
                                ' name so the grid and PrjName agree.
                                DataGridView1.Item("Col_Val", 0).Value = PrjName
                            End If
                        End If

                    Case 1
                        GALLENEXSvrIP = DataGridView1.Item("Col_Val", 1).Value
                    Case 2
                        GALLENEXSvrPort = DataGridView1.Item("Col_Val", 2).Value
                    Case 4
                        UpdateRateDC = DataGridView1.Item("Col_Val", 4).Value
                    Case 5
                        ' "E" in the grid is stored as "T"; any other text is stored as "F".
                        DebugDC = IIf(DataGridView1.Item("Col_Val", 5).Value = "E", "T", "F")
                    Case 10
                        gallenexWebServiceSvrPort = DataGridView1.Item("Col_Val", 10).Value
                    Case 11
                        ' The block size factor must lie in 0.01 to 1, so 0.5 is accepted and 1.5
                        ' is rejected. On rejection the cell is reset to the stored factor. The
                        ' message shows the 1-based row number, which is why it reads 12 for row
                        ' index 11.
                        If (DataGridView1.Item("Col_Val", 11).Value > 1) Or (DataGridView1.Item("Col_Val", 11).Value < 0.01) Then
                            ShowMsg(vbCrLf & "Improper format of line " & 12)
                            DataGridView1.Item("Col_Val", 11).Value = dataBlockSizeFactor
                            Exit Sub
                        Else
                            dataBlockSizeFactor = DataGridView1.Item("Col_Val", 11).Value
                        End If
                    Case 12
                        ' The scan factor must be between 1 and 60 inclusive; out-of-range input
                        ' restores the previous value in the cell.
                        If (DataGridView1.Item("Col_Val", 12).Value < 1) Or (DataGridView1.Item("Col_Val", 12).Value > 60) Then
                            ShowMsg(vbCrLf & "Improper format of line " & 13)
                            DataGridView1.Item("Col_Val", 12).Value = webServiceScanFactor
                            Exit Sub
                        Else
                            webServiceScanFactor = DataGridView1.Item("Col_Val", 12).Value
                        End If

                    Case 13
                        ' Only 0, 1 or 2 are accepted as the connection mode, and anything else
                        ' restores the stored mode.
                        If (DataGridView1.Item("Col_Val", 13).Value <> 0) And (DataGridView1.Item("Col_Val", 13).Value <> 1) And (DataGridView1.Item("Col_Val", 13).Value <> 2) Then
                            ShowMsg(vbCrLf & "Improper format of line " & 14)
                            DataGridView1.Item("Col_Val", 13).Value = connectionMode
                            Exit Sub
                        Else
                            connectionMode = DataGridView1.Item("Col_Val", 13).Value
                        End If

                    Case 14
                        ' The wait coefficient must be strictly positive; zero and negative values
                        ' are refused.
                        If (DataGridView1.Item("Col_Val", 14).Value <= 0) Then
                            ShowMsg(vbCrLf & "Improper format of line " & 15)
                            DataGridView1.Item("Col_Val", 14).Value = webServiceRW_WaitCoe
                            Exit Sub
                        Else
                            webServiceRW_WaitCoe = DataGridView1.Item("Col_Val", 14).Value
                        End If
                    Case 15
                        ' These spare rows are read-only in effect: any edit is overwritten by the
                        ' stored spare value, so nothing typed here is kept.
                        DataGridView1.Item("Col_Val", 15).Value = sparePara16
                    Case 16
                        DataGridView1.Item("Col_Val", 16).Value = sparePara17
                    Case 17
                        DataGridView1.Item("Col_Val", 17).Value = sparePara18
                    Case 18
                        DataGridView1.Item("Col_Val", 18).Value = sparePara19
                    Case 19
                        DataGridView1.Item("Col_Val", 19).Value = sparePara20
                    Case 20
                        DataGridView1.Item("Col_Val", 20).Value = sparePara21
                    Case 21
                        DataGridView1.Item("Col_Val", 21).Value = sparePara22
                    Case 22
                        DataGridView1.Item("Col_Val", 22).Value = sparePara23
                    Case 23
                        DataGridView1.Item("Col_Val", 23).Value = sparePara24
                    Case 24
                        DataGridView1.Item("Col_Val", 24).Value = sparePara25
                    Case 25
                        DataGridView1.Item("Col_Val", 25).Value = sparePara26
                    Case 26
                        DataGridView1.Item("Col_Val", 26).Value = sparePara27
                    Case 27
                        DataGridView1.Item("Col_Val", 27).Value = sparePara28

                    Case 29
                        ' The check ignores case, and anything other than "Y" normalises both the
                        ' cell and the flag to "N".
                        If UCase(DataGridView1.Item("Col_Val", 29).Value) <> "Y" Then
                            DataGridView1.Item("Col_Val", 29).Value = "N"
                            debugDataCollect = "N"
                        Else
                            debugDataCollect = "Y"
                        End If
                End Select
            Case 1
                Select Case rowNo
                    Case 0
                        ' A new unit name is counted against every unit, the selected one
                        ' included. Re-entering the current name therefore also counts as "used".
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        varTemp = 0
                        For a = 0 To NumUnit - 1
                            If Units(a).UnitName = varValue Then varTemp = varTemp + 1
                        Next
                        If varTemp > 0 Then
                            ShowMsg("New unit name " & varValue & " has been used. Please choose another one .")
                        Else
                            ' Module names carry the unit name plus "_" as a prefix. Every
                            ' occurrence is replaced (count -1, binary compare), so unit "U1" with
                            ' module "U1_Flow" becomes "U2_Flow" after a rename to "U2".
                            For a = 0 To Units(SelectedUnit).NumMdl - 1
                                Units(SelectedUnit).MdlPara(a).NameMdl = Replace(Units(SelectedUnit).MdlPara(a).NameMdl, Units(SelectedUnit).UnitName & "_", varValue & "_", , -1, vbBinaryCompare)
                            Next
                            Units(SelectedUnit).UnitName = varValue
                        End If
                    Case 1
                        Units(SelectedUnit).UnitDesc = DataGridView1.Item("Col_Val", rowNo).Value
                    Case 3
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        ' Group names are entered as "count:name1,name2,...". For example
                        ' "3:A,B,C" gives b=3 and three names, and exactly one colon is required.
                        varStr = Split(varValue, ":")
                        If UBound(varStr) <> 1 Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1))
                        Else
                            b = CInt(varStr(0))
                            varSplit = Split(varStr(1), ",")
                            varTemp = 0
                            ' varTemp ends up holding the highest group number the shift table
                            ' currently uses. That lets the next check refuse a group count too
                            ' small for the existing table.
                            For a = 0 To UBound(Units(SelectedUnit).ShiftTable)
                                If Units(SelectedUnit).ShiftTable(a) > varTemp Then varTemp = Units(SelectedUnit).ShiftTable(a)
                            Next
                            ' Both conditions must pass: the name count must equal b, and b must
                            ' not fall below any group number in use. With the table using group
                            ' 3, "2:A,B" is rejected.
                            If (UBound(varSplit) <> (b - 1)) Or (varTemp > b) Then
                                ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1))
                            Else
                                Units(SelectedUnit).NumGrp = b
                                ReDim Units(SelectedUnit).GrpName(Units(SelectedUnit).NumGrp - 1)
                                For a = 0 To Units(SelectedUnit).NumGrp - 1
                                    Units(SelectedUnit).GrpName(a) = varSplit(a)
                                Next
                            End If
                        End If
                        ' Shift descriptions are rebuilt from the current group names whether or
                        ' not the new value was accepted. ShiftTable holds 1-based group numbers,
                        ' hence the -1 when indexing GrpName.
                        For a = 0 To UBound(Units(SelectedUnit).ShiftTable)
                            Units(SelectedUnit).ShiftTableDesc(a) = Units(SelectedUnit).GrpName(Units(SelectedUnit).ShiftTable(a) - 1)
                        Next

                    Case 4
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        ' Shift lengths follow the same "count:value,..." form, so "3:8,8,8" sets
                        ' three shifts per day of 8 each. The values are parsed with CDbl.
                        varStr = Split(varValue, ":")
                        If UBound(varStr) <> 1 Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1))
                        Else
                            b = CInt(varStr(0))
                            varSplit = Split(varStr(1), ",")
                            If UBound(varSplit) <> (b - 1) Then
                                ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1))
                            Else
                                Units(SelectedUnit).NumShiftPerDay = b
                                ReDim Units(SelectedUnit).ShiftLength(Units(SelectedUnit).NumShiftPerDay - 1)
                                For a = 0 To Units(SelectedUnit).NumShiftPerDay - 1
                                    Units(SelectedUnit).ShiftLength(a) = CDbl(varSplit(a))
                                Next
                            End If
                        End If
                    Case 5
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        ' The shift rotation is a comma list of group names, each of which must
                        ' exactly match an existing group (case-sensitive). With groups A,B, the
                        ' text "A,B,A" yields numbers 1,2,1.
                        varStr = Split(varValue, ",")
                        ReDim varSplit(UBound(varStr)), varNumb(UBound(varStr))
                        For a = 0 To UBound(varStr)
                            varSplit(a) = ""
                            varNumb(a) = -1
                            For b = 0 To Units(SelectedUnit).NumGrp - 1
                                If varStr(a) = Units(SelectedUnit).GrpName(b) Then
                                    varSplit(a) = Units(SelectedUnit).GrpName(b)
                                    varNumb(a) = b + 1
                                    Exit For
                                End If
                            Next
                            ' An unmatched name aborts the whole edit before ShiftTable is
                            ' touched, so a partly valid list never replaces the existing
                            ' rotation.
                            If varSplit(a) = "" Then
                                ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1))
                                Exit Sub
                            End If
                        Next
                        ' Both arrays are resized to the length of the new list only after every
                        ' entry has validated.
                        ReDim Units(SelectedUnit).ShiftTable(UBound(varStr)), Units(SelectedUnit).ShiftTableDesc(UBound(varStr))
                        For a = 0 To UBound(varStr)
                            Units(SelectedUnit).ShiftTable(a) = varNumb(a)
                            Units(SelectedUnit).ShiftTableDesc(a) = varSplit(a)
                        Next
                    Case 6
                        Units(SelectedUnit).ShiftStartDate = DataGridView1.Item("Col_Val", rowNo).Value
                    Case 7
                        ' Each report switch accepts only an exact uppercase "Y" as enabled and
                        ' stores "T" or "F".
                        Units(SelectedUnit).EnableShiftRpt = IIf(DataGridView1.Item("Col_Val", rowNo).Value = "Y", "T", "F")
                    Case 8
                        Units(SelectedUnit).EnableDailyRpt = IIf(DataGridView1.Item("Col_Val", rowNo).Value = "Y", "T", "F")
                    Case 9
                        Units(SelectedUnit).EnableWeeklyRpt = IIf(DataGridView1.Item("Col_Val", rowNo).Value = "Y", "T", "F")
                    Case 10
                        Units(SelectedUnit).EnableMonthlyRpt = IIf(DataGridView1.Item("Col_Val", rowNo).Value = "Y", "T", "F")
                    Case 11
                        Units(SelectedUnit).EnableQuarterlyRpt = IIf(DataGridView1.Item("Col_Val", rowNo).Value = "Y", "T", "F")
                    Case 12
                        Units(SelectedUnit).EnableAnnualRpt = IIf(DataGridView1.Item("Col_Val", rowNo).Value = "Y", "T", "F")
                    Case 13
                        ' An empty cell or a single space selects a fixed default recipient. A
                        ' comma is rejected, so this field holds one address, not a list.
                        If (DataGridView1.Item("Col_Val", rowNo).Value = "") Or (DataGridView1.Item("Col_Val", rowNo).Value = " ") Then
                            Units(SelectedUnit).ToEmail = "process.reports@plant.example"
                        Else
                            If DataGridView1.Item("Col_Val", rowNo).Value.ToString.IndexOf(",") = -1 Then
                                Units(SelectedUnit).ToEmail = DataGridView1.Item("Col_Val", rowNo).Value
                            Else
                                ShowMsg(vbCrLf & "Improper format (',') of line " & CStr(rowNo + 1))
                            End If
                        End If
                    Case 14
                        ' Blank CC input is stored as the literal "None"; as with the recipient,
                        ' comma-separated lists are refused.
                        If (DataGridView1.Item("Col_Val", rowNo).Value = "") Or (DataGridView1.Item("Col_Val", rowNo).Value = " ") Then
                            Units(SelectedUnit).CcEmail = "None"
                        Else
                            If DataGridView1.Item("Col_Val", rowNo).Value.ToString.IndexOf(",") = -1 Then
                                Units(SelectedUnit).CcEmail = DataGridView1.Item("Col_Val", rowNo).Value
                            Else
                                ShowMsg(vbCrLf & "Improper format (',') of line " & CStr(rowNo + 1))
                            End If
                        End If

                    Case 15
                        Units(SelectedUnit).SignatureEmail = DataGridView1.Item("Col_Val", rowNo).Value

                    Case Else
                        ' The rows after the fixed ones are laid out as follows. Starting at row
                        ' 17 there is one unit-weight row per assessed module. The positions row
                        ' comes right after them, at 17 + NumMdlAssessed, followed by the
                        ' per-position weight blocks. Any edit up to and including the positions
                        ' row rereads all weight rows and the positions row together.
                        If rowNo <= (17 + Units(SelectedUnit).NumMdlAssessed) Then
                            For a = 0 To Units(SelectedUnit).NumMdlAssessed - 1
                                ' AssessedMdlNo maps the n-th weight row to the module index it
                                ' belongs to. Negative weights are clamped to 0 and reported.
                                Units(SelectedUnit).MdlPara(Units(SelectedUnit).AssessedMdlNo(a)).UnitWeight = DataGridView1.Item("Col_Val", 17 + a).Value
                                If Units(SelectedUnit).MdlPara(Units(SelectedUnit).AssessedMdlNo(a)).UnitWeight < 0 Then
                                    Units(SelectedUnit).MdlPara(Units(SelectedUnit).AssessedMdlNo(a)).UnitWeight = 0
                                    ShowMsg(vbCrLf & "Improper format of line " & CStr(17 + a + 1))
                                End If
                            Next
                            varTemp = 17 + Units(SelectedUnit).NumMdlAssessed
                            varValue = DataGridView1.Item("Col_Val", varTemp).Value
                            ' Positions use the "count:name,..." form, for example
                            ' "3:Top,Mid,Low".
                            varStr = Split(varValue, ":")
                            If UBound(varStr) <> 1 Then
                                ShowMsg(vbCrLf & "Improper format of line " & CStr(varTemp + 1))
                            Else
                                b = CInt(varStr(0))
                                varSplit = Split(varStr(1), ",")
                                If UBound(varSplit) <> (b - 1) Then
                                    ShowMsg(vbCrLf & "Improper format of line " & CStr(varTemp + 1))
                                Else
                                    ' A change in the number of positions resets every module.
                                    ' Each becomes assessed, sits at position 1, and gets position
                                    ' weights 60/30/10 and unit weight 100. Position names are
                                    ' then refilled from the new list.
                                    If b <> Units(SelectedUnit).NumPosition Then
                                        Units(SelectedUnit).NumPosition = b
                                        ReDim Units(SelectedUnit).PositionName(b - 1)
                                        Units(SelectedUnit).NumMdlAssessed = Units(SelectedUnit).NumMdl
                                        For a = 0 To Units(SelectedUnit).NumMdl - 1
                                            Units(SelectedUnit).AssessedMdlNo(a) = a
                                            Units(SelectedUnit).MdlPara(a).PositionNo = 1
                                            Units(SelectedUnit).MdlPara(a).PositionWeight(0) = 60
                                            Units(SelectedUnit).MdlPara(a).PositionWeight(1) = 30
                                            Units(SelectedUnit).MdlPara(a).PositionWeight(2) = 10
                                            Units(SelectedUnit).MdlPara(a).UnitWeight = 100
                                        Next
                                    End If
                                    For a = 0 To Units(SelectedUnit).NumPosition - 1
                                        Units(SelectedUnit).PositionName(a) = varSplit(a)
                                    Next
                                End If
                            End If
                        Else
                            ' Past the positions row, each position has a header row followed by
                            ' one row per module assigned to it, in MdlPara order. varTemp walks
                            ' those rows in the same order so that each module reads its own row;
                            ' with two modules at position 1 their rows are 17+N+2 and 17+N+3.
                            varTemp = 17 + Units(SelectedUnit).NumMdlAssessed
                            For a = 0 To Units(SelectedUnit).NumPosition - 1
                                varTemp = varTemp + 1
                                For Each mdl In Units(SelectedUnit).MdlPara
                                    If mdl.PositionNo = a + 1 Then
                                        varTemp = varTemp + 1
                                        ' Each module row holds three comma-separated weights;
                                        ' negative entries are clamped to 0 and reported.
                                        varStr = Split(DataGridView1.Item("Col_Val", varTemp).Value, ",")
                                        If UBound(varStr) <> 2 Then
                                            ShowMsg(vbCrLf & "Improper format of line " & CStr(varTemp + 1))
                                        Else
                                            varPara = 0
                                            For b = 0 To 2
                                                mdl.PositionWeight(b) = CDbl(varStr(b))
                                                If mdl.PositionWeight(b) < 0 Then
                                                    mdl.PositionWeight(b) = 0
                                                    ShowMsg(vbCrLf & "Improper format of line " & CStr(varTemp + 1))
                                                End If
                                                varPara = varPara + mdl.PositionWeight(b)
                                            Next
                                            ' And binds tighter than Or here, so the weights pass
                                            ' if their sum is within 0.01 of 100 or is essentially
                                            ' zero. For example 60,30,10 sums to 100 and passes,
                                            ' 50,30,10 is reported, and 0,0,0 passes.
                                            If (varPara < 100.01) And (varPara > 99.99) Or (Math.Abs(varPara) < 0.001) Then
                                            Else
                                                ShowMsg(vbCrLf & "Improper format of line " & CStr(varTemp + 1))
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                        End If
                End Select
            Case 2
                Select Case rowNo
                    Case 0
                        ' The application name is stored with the unit name and "_" prefixed, and
                        ' uniqueness is checked on that full name across the unit's modules.
                        varValue = Units(SelectedUnit).UnitName & "_" & DataGridView1.Item("Col_Val", 0).Value
                        varTemp = 0
                        For a = 0 To Units(SelectedUnit).NumMdl - 1
                            If Units(SelectedUnit).MdlPara(a).NameMdl = varValue Then varTemp = varTemp + 1
                        Next
                        If varTemp > 0 Then
                            ShowMsg("New application name " & varValue & " has been used. Please choose another one .")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).NameMdl = varValue
                        End If
                    Case 1
                        varValue = DataGridView1.Item("Col_Val", 1).Value
                        ' Descriptions may not contain commas; the value is left unchanged if one
                        ' is present.
                        If varValue.IndexOf(",") = -1 Then
                            Units(SelectedUnit).MdlPara(SelectedApp).Desc = varValue
                        Else
                            ShowMsg(vbCrLf & "Improper format of line 2 .")
                        End If
                    Case 2
                        ' The position number must be from 1 to the unit's NumPosition. After a
                        ' change, CalcNumMdlAssessed recounts the assessed modules for the unit.
                        varTemp = DataGridView1.Item("Col_Val", 2).Value
                        If (varTemp > Units(SelectedUnit).NumPosition) Or (varTemp < 1) Then
                            ShowMsg(vbCrLf & "Position number " & CStr(varTemp) & " is out of range. Max is " & CStr(Units(SelectedUnit).NumPosition))
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).PositionNo = varTemp
                            CalcNumMdlAssessed(SelectedUnit)
                        End If
                    Case 3
                        varValue = DataGridView1.Item("Col_Val", 3).Value
                        ' The run state accepts "RUN" or "STOP" in any case and is stored in upper
                        ' case.
                        If varValue.ToUpper <> "RUN" And varValue.ToUpper <> "STOP" Then
                            ShowMsg(vbCrLf & "Improper format of line 4 .")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).EnableRun = varValue.ToUpper
                        End If
                    Case 4
                        ' The scan rate must be a positive whole number; the grid value is
                        ' converted to Integer on assignment.
                        varTemp = DataGridView1.Item("Col_Val", 4).Value
                        If varTemp <= 0 Then
                            ShowMsg(vbCrLf & "Improper format of line 5 .")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).ScanRate = varTemp
                        End If
                    Case 5
                        varTemp = DataGridView1.Item("Col_Val", 5).Value
                        ' The offset must be from 0 to ScanRate - 1, so with ScanRate 10 valid
                        ' offsets are 0 to 9. Setting the rate first and then the offset matters
                        ' when the rate shrinks.
                        If (varTemp < 0) Or (varTemp >= Units(SelectedUnit).MdlPara(SelectedApp).ScanRate) Then
                            ShowMsg(vbCrLf & "Improper format of line 6 .")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).ScanOffset = varTemp
                        End If
                    Case 6
                        varPara = DataGridView1.Item("Col_Val", 6).Value
                        If varPara < 0 Then
                            ShowMsg(vbCrLf & "Improper format of line 7 .")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).InitLength = varPara
                        End If
                    Case 7
                        ' The box border needs exactly three non-negative numbers. All three are
                        ' checked before any is written, so a bad third value leaves the old
                        ' border intact.
                        varStr = Split(DataGridView1.Item("Col_Val", 7).Value, ",")
                        If UBound(varStr) <> 2 Then
                            ShowMsg(vbCrLf & "Improper format of line 8 .")
                        Else
                            For a = 0 To 2
                                If CDbl(varStr(a)) < 0 Then
                                    ShowMsg(vbCrLf & "Improper format of line 8 .")
                                    Exit Sub
                                End If
                            Next
                            For a = 0 To 2
                                Units(SelectedUnit).MdlPara(SelectedApp).BoxBorder(a) = CDbl(varStr(a))
                            Next
                        End If
                    Case 9
                        ' Turning optimisation on recomputes OptPC. Each of the three components q
                        ' is the sum, over the module's outputs, of (OptVal*Weights - Means) times
                        ' PC(q, a), a projection of the weighted, centred optimum values onto
                        ' three component rows. Turning it off zeroes all three.
                        varValue = IIf(CStr(DataGridView1.Item("Col_Val", 9).Value).ToUpper = "Y", "Y", "N")
                        Units(SelectedUnit).MdlPara(SelectedApp).EnableOPT = varValue
                        If varValue = "Y" Then
                            For q = 0 To 2
                                Units(SelectedUnit).MdlPara(SelectedApp).OptPC(q) = 0
                                For a = 0 To Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1
                                    Units(SelectedUnit).MdlPara(SelectedApp).OptPC(q) = Units(SelectedUnit).MdlPara(SelectedApp).OptPC(q) + (Units(SelectedUnit).MdlPara(SelectedApp).OptVal(a) * Units(SelectedUnit).MdlPara(SelectedApp).Weights(a) - Units(SelectedUnit).MdlPara(SelectedApp).Means(a)) * Units(SelectedUnit).MdlPara(SelectedApp).PC(q, a)
                                Next
                            Next
                        Else
                            For a = 0 To 2
                                Units(SelectedUnit).MdlPara(SelectedApp).OptPC(a) = 0
                            Next
                        End If
                    Case 10
                        ' Trigger input is "output number,value", for example "2,5.5" for output 2
                        ' with threshold 5.5. The output number must be from 1 to NumOut, and the
                        ' first field is converted before the range check.
                        varStr = Split(DataGridView1.Item("Col_Val", 10).Value, ",")
                        varTemp = CInt(varStr(0))
                        If (UBound(varStr) <> 1) Or (CInt(varStr(0)) <= 0) Or (CInt(varStr(0)) > Units(SelectedUnit).MdlPara(SelectedApp).NumOut) Then
                            ShowMsg(vbCrLf & "Improper format of line 11 .")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).TriggerNo = varTemp
                            Units(SelectedUnit).MdlPara(SelectedApp).TriggerVal = CDbl(varStr(1))
                        End If

                    Case 11
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        ' The four email switches accept "Y" or "N" in any case and store them in
                        ' upper case; any other text is reported and ignored.
                        If varValue.ToUpper <> "Y" And varValue.ToUpper <> "N" Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & ".")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).EnableAlmEmail = varValue.ToUpper
                        End If
                    Case 12
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        If varValue.ToUpper <> "Y" And varValue.ToUpper <> "N" Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & ".")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).EnablePreAltEmail = varValue.ToUpper
                        End If
                    Case 13
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        If varValue.ToUpper <> "Y" And varValue.ToUpper <> "N" Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & ".")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).EnableSSAlmEmail = varValue.ToUpper
                        End If
                    Case 14
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        If varValue.ToUpper <> "Y" And varValue.ToUpper <> "N" Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & ".")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).EnableSSPreAltEmail = varValue.ToUpper
                        End If
                    Case 15
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        ' The process type accepts only "C" or "B", case-insensitive.
                        If varValue.ToUpper <> "C" And varValue.ToUpper <> "B" Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & ".")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).processType = varValue.ToUpper
                        End If
                    Case 16
                        varValue = DataGridView1.Item("Col_Val", rowNo).Value
                        If varValue.ToUpper <> "Y" And varValue.ToUpper <> "N" Then
                            ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & ".")
                        Else
                            Units(SelectedUnit).MdlPara(SelectedApp).existOptCtrller = varValue.ToUpper
                        End If

                    Case 17
                        ' Spare rows reset both the cell and the stored field to the fixed
                        ' placeholder text, so edits here are discarded.
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara6 = "Spare parameter"
                    Case 18
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara7 = "Spare parameter"
                    Case 19
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara8 = "Spare parameter"
                    Case 20
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara9 = "Spare parameter"
                    Case 21
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara10 = "Spare parameter"
                    Case 22
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara11 = "Spare parameter"
                    Case 23
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara12 = "Spare parameter"
                    Case 24
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara13 = "Spare parameter"
                    Case 25
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara14 = "Spare parameter"
                    Case 26
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara15 = "Spare parameter"
                    Case 27
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara16 = "Spare parameter"
                    Case 28
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara17 = "Spare parameter"
                    Case 29
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara18 = "Spare parameter"
                    Case 30
                        DataGridView1.Item("Col_Val", rowNo).Value = "Spare parameter"
                        Units(SelectedUnit).MdlPara(SelectedApp).newPara19 = "Spare parameter"
                End Select
            Case 3
                Select Case SelectedChildFolder
                    Case 0
                    Case 1      'Communication
                        ' Edits in the communication folder are handled by ModifyDC; a False
                        ' result ends processing here.
                        If ModifyDC(rowNo) = False Then Exit Sub
                    Case 2
                        ' The settings folder starts its parameters at grid row 1, so rowNo - 1
                        ' selects the field and row 1 maps to AlertZero.
                        Select Case rowNo - 1    'Settings
                            Case 0      ' Alert Zero
                                Units(SelectedUnit).MdlPara(SelectedApp).AlertZero = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 1
                                Units(SelectedUnit).MdlPara(SelectedApp).AlertFilter = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 2
                                Units(SelectedUnit).MdlPara(SelectedApp).AlertComp = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 3
                                Units(SelectedUnit).MdlPara(SelectedApp).AlertAlmLmt = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 4
                                Units(SelectedUnit).MdlPara(SelectedApp).AlertAlmPreLmt = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 5
                                Units(SelectedUnit).MdlPara(SelectedApp).SSFilter = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 6
                                Units(SelectedUnit).MdlPara(SelectedApp).SSComp = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 7
                                Units(SelectedUnit).MdlPara(SelectedApp).SSDB = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 8
                                Units(SelectedUnit).MdlPara(SelectedApp).SSAlmLmt = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 9
                                Units(SelectedUnit).MdlPara(SelectedApp).SSPreAlmLmt = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 10
                                Units(SelectedUnit).MdlPara(SelectedApp).OPTFilter = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 11
                                Units(SelectedUnit).MdlPara(SelectedApp).OPTComp = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 12
                                Units(SelectedUnit).MdlPara(SelectedApp).OPTDB = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 13
                                Units(SelectedUnit).MdlPara(SelectedApp).PredFilter = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 14
                                Units(SelectedUnit).MdlPara(SelectedApp).PredDB = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 15
                                Units(SelectedUnit).MdlPara(SelectedApp).PredTAlmLmt = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 16
                                Units(SelectedUnit).MdlPara(SelectedApp).PredTPreAlmLmt = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 17
                                Units(SelectedUnit).MdlPara(SelectedApp).PredMaxTime = DataGridView1.Item("Col_Val", rowNo).Value
                            Case 18
                                varPara = DataGridView1.Item("Col_Val", rowNo).Value
                                ' The standard speed factor is the one setting here with a range
                                ' check, 0 to 1 inclusive; the other settings are stored as
                                ' entered.
                                If (varPara < 0) Or (varPara > 1) Then
                                    ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & " .")
                                    Exit Sub
                                Else
                                    Units(SelectedUnit).MdlPara(SelectedApp).stdSpdFactor = varPara
                                End If
                        End Select
                    Case 3 'Simulation
                        ' Simulation rows come in blocks of six per signal, starting at row 3.
                        ' varTemp is the 1-based signal number and a is the field within the
                        ' block. For example rowNo 3 gives varTemp=Fix(6/6)=1 and a=1 (amplitude
                        ' of signal 1). rowNo 7 gives a=5 (lower amplitude), and rowNo 9 gives
                        ' varTemp=2, a=1. Row 8 gives a=6, which matches no case.
                        colCount = 6
                        varTemp = Fix((rowNo + 1 + 2) / colCount)
                        a = rowNo - 2 - (varTemp - 1) * colCount
                        varPara = DataGridView1.Item("Col_Val", rowNo).Value
                        Select Case a
                            Case 1
                                ' The amplitude is raised to SimuAmpLo when entered below it,
                                ' which keeps the upper amplitude at or above the lower one.
                                Units(SelectedUnit).MdlPara(SelectedApp).SimuAmp(varTemp - 1) = IIf(varPara < Units(SelectedUnit).MdlPara(SelectedApp).SimuAmpLo(varTemp - 1), Units(SelectedUnit).MdlPara(SelectedApp).SimuAmpLo(varTemp - 1), varPara)
                            Case 2
                                If varPara < 0 Then
                                    ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & " .")
                                    Exit Sub
                                Else
                                    Units(SelectedUnit).MdlPara(SelectedApp).SimuPeriod(varTemp - 1) = varPara
                                End If
                            Case 3
                                ' The phase is limited to 0 to 360, so 400 is reported and not
                                ' stored.
                                If (varPara < 0) Or (varPara > 360) Then
                                    ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & " .")
                                    Exit Sub
                                Else
                                    Units(SelectedUnit).MdlPara(SelectedApp).SimuPhase(varTemp - 1) = varPara
                                End If
                            Case 4
                                If varPara < 0 Then
                                    ShowMsg(vbCrLf & "Improper format of line " & CStr(rowNo + 1) & " .")
                                    Exit Sub
                                Else
                                    Units(SelectedUnit).MdlPara(SelectedApp).SimuNoise(varTemp - 1) = varPara
                                End If
                            Case 5
                                ' The lower amplitude is capped at the current SimuAmp. Entering
                                ' 12 when SimuAmp is 10 stores 10.
                                Units(SelectedUnit).MdlPara(SelectedApp).SimuAmpLo(varTemp - 1) = IIf(varPara > Units(SelectedUnit).MdlPara(SelectedApp).SimuAmp(varTemp - 1), Units(SelectedUnit).MdlPara(SelectedApp).SimuAmp(varTemp - 1), varPara)
                        End Select
                End Select
        End Select
    End Sub
End Class
