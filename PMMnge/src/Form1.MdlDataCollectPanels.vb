' Fills two editing views from the parameters of one model application, picked by unit index and
' application index. InitMdlPanel clears the current ReoGrid worksheet and lays out one column per
' model output, with twelve labelled rows taken from MdlDesc and the output's parameter arrays,
' then shows the sheet and the recovery button. InitDataCollectPanel sets DataGridView1 to 34 rows
' and shows the settings of a single preprocessing input, iInput, as number, description and value
' rows, some of them locked. Both methods read Units(iUnit).MdlPara(iApp) and write only to the
' controls, so every index passed in must exist in those arrays.
Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Graphics
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Drawing.Color


Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub InitMdlPanel(ByVal iUnit As Integer, ByVal iApp As Integer)

        Dim MaxColumn As Integer = 88
        Dim row, col As Integer
        Dim t As Integer

        With ReoSheet.CurrentWorksheet

            ' The background colour and borders are reset before the new layout is drawn, so
            ' formatting left by a model with more outputs does not remain.
            .Ranges("A1:CV200").Style.BackColor = Color.White
            .SetRangeBorders(0, 0, 199, 88, BorderPositions.All, RangeBorderStyle.Empty)

            ' Rows 0-199 and columns 0-88 are emptied for the same reason: old values beyond the
            ' new NumOut columns would otherwise stay visible.
            For row = 0 To 199
                For col = 0 To MaxColumn
                    .Item(row, col) = ""
                Next
            Next
            .SetColumnsWidth(0, 1, 120)
            ' SetColumnsWidth takes a start column, a count and a width: for NumOut = 5, columns B
            ' to F become 200 wide and label column A stays at 120.
            Call .SetColumnsWidth(1, Units(iUnit).MdlPara(iApp).NumOut, 200)

            '-------- Formating header Panel -------------
            .Ranges("A2:A12").Style.BackColor = Color.Gainsboro  'column 0
            .Ranges("A1:A1").Style.BackColor = Color.LightSkyBlue
            .Ranges("A2:CV2").Style.Bold = True   'row header
            For row = 0 To 11
                .Cells(row, 0).Style.HAlign = ReoGridHorAlign.Center
            Next

            ''-------- Formating param Panel -------------
            For t = 0 To (Units(iUnit).MdlPara(iApp).NumOut - 1)

                ' Only rows 0-8 of each output column are centred, so the tag, description and
                ' operation rows (9-11) keep the default alignment.
                For row = 0 To 8
                    .Cells(row, t + 1).Style.HAlign = ReoGridHorAlign.Center

                Next
            Next

            ' The border block is 12 rows by NumOut+1 columns, which covers the label column plus
            ' one column per output.
            .SetRangeBorders(0, 0, 12, Units(iUnit).MdlPara(iApp).NumOut + 1, BorderPositions.All, RangeBorderStyle.BlackSolid)
            ' Freezing at (1,1) keeps the output-number row and the label column in view while
            ' scrolling.
            .FreezeToCell(1, 1)    'Freeze pane

            ' The label goes into A(row+1); the inner loop does not use row, so each of the twelve
            ' passes writes the same output values again.
            For row = 0 To 11

                .Item("A" & (row + 1).ToString()) = MdlDesc(row)

                For t = 0 To (Units(iUnit).MdlPara(iApp).NumOut - 1)
                    ' Row 0 holds the 1-based output number: t = 0 puts 1 in column B.
                    .Item(0, t + 1) = t + 1
                    .Cells(0, t + 1).Style.BackColor = Color.LightSkyBlue
                    .Item(1, t + 1) = Units(iUnit).MdlPara(iApp).NameVar(t)
                    .Item(2, t + 1) = Units(iUnit).MdlPara(iApp).Means(t)
                    .Item(3, t + 1) = Units(iUnit).MdlPara(iApp).Weights(t)
                    ' PC is indexed by component first (0-2) and then by output, and it fills rows
                    ' 4-6.
                    .Item(4, t + 1) = Units(iUnit).MdlPara(iApp).PC(0, t)
                    .Item(5, t + 1) = Units(iUnit).MdlPara(iApp).PC(1, t)
                    .Item(6, t + 1) = Units(iUnit).MdlPara(iApp).PC(2, t)
                    .Item(7, t + 1) = Units(iUnit).MdlPara(iApp).OptVal(t)
                    .Item(8, t + 1) = Units(iUnit).MdlPara(iApp).OptAllowance(t)
                    .Item(9, t + 1) = Units(iUnit).MdlPara(iApp).TagOut(t)
                    .Item(10, t + 1) = Units(iUnit).MdlPara(iApp).TagDesc(t)
                    .Item(11, t + 1) = Units(iUnit).MdlPara(iApp).Operation(t)

                    ' Rows 1-11 are striped per column: even t (B, D, ...) clears the colour and
                    ' odd t (C, E, ...) turns Aquamarine. Row 0 keeps LightSkyBlue because c+1
                    ' starts at 1.
                    For c = 0 To 10

                        If (t Mod 2 = 0) Then
                            .Cells(c + 1, t + 1).Style.BackColor = Nothing

                        Else
                            .Cells(c + 1, t + 1).Style.BackColor = Color.Aquamarine
                        End If

                    Next
                Next
            Next
        End With
        ReoSheet.Visible = True
        Button1_Recovery.Visible = True

    End Sub


    ''' <summary>
    ''' Row layout: 0 holds the application name, 1 the input count, 2 the input tag, and 3-33 the
    ''' input's settings, in the order the assignments below give.
    ''' </summary>
    Public Sub InitDataCollectPanel(ByVal iUnit As Integer, ByVal iApp As Integer, ByVal iInput As Integer)
        Dim MaxRow As Integer = 34
        Dim n, k As Integer
        Button1_Next.Visible = True
        Button2_Previous.Visible = True
        DataGridView1.RowCount = MaxRow

        ' Every row is first reset to editable blue-on-white, so locking and greying from an
        ' earlier call does not carry over before the specific rows are locked again.
        For n = 0 To (MaxRow - 1)
            DataGridView1("Col_No", n).Value = n + 1

            DataGridView1("Col_No", n).Style.ForeColor = Color.Black
            DataGridView1("Col_Desc", n).Style.ForeColor = Color.Black
            DataGridView1("Col_Val", n).Style.ForeColor = Color.Blue
            DataGridView1("Col_Val", n).ReadOnly = False
            DataGridView1("Col_No", n).Style.BackColor = Color.White
            DataGridView1("Col_Desc", n).Style.BackColor = Color.White
            DataGridView1("Col_Val", n).Style.BackColor = Color.White
        Next

        DataGridView1("Col_Val", 0).Style.ForeColor = Color.DimGray
        DataGridView1("Col_Val", 0).ReadOnly = True
        ' The unit prefix is removed from the model name: with UnitName "U1", "U1_Feed" is shown
        ' as "Feed".
        DataGridView1("Col_Val", 0).Value = Replace(Units(iUnit).MdlPara(iApp).NameMdl, Units(iUnit).UnitName & "_", "")
        DataGridView1("Col_Desc", 0).Value = "Application name"

        DataGridView1("Col_Val", 1).Style.ForeColor = Color.DimGray
        DataGridView1("Col_Val", 1).ReadOnly = True
        DataGridView1("Col_Desc", 1).Value = "Number of Preprocessing tags"
        DataGridView1("Col_Val", 1).Value = Units(iUnit).MdlPara(iApp).NumInput

        DataGridView1("Col_Val", 2).Style.ForeColor = Color.Black
        DataGridView1("Col_Val", 2).ReadOnly = True
        ' The 1-based input number is appended to the label, so iInput = 0 gives
        ' DataCollectionDesc(0) followed by "1".
        DataGridView1("Col_Desc", 2).Value = DataCollectionDesc(0) + CStr(iInput + 1)
        ' Row 21 (PreAlmHigh) and rows 24-33 (PreAlmLow and the nine spare parameters) become
        ' read-only and grey.
        DataGridView1("Col_Val", 21).ReadOnly = True
        DataGridView1("Col_Val", 21).Style.ForeColor = Color.DimGray

        For k = 24 To 33

            DataGridView1("Col_Val", k).ReadOnly = True
            DataGridView1("Col_Val", k).Style.ForeColor = Color.DimGray
        Next

        ' n runs 0-30, which fills rows 3-33 from DataCollectionDesc(1) to DataCollectionDesc(31),
        ' so that array needs at least 32 entries.
        For n = 0 To (MaxRow - 4)
            DataGridView1("Col_Desc", n + 3).Value = DataCollectionDesc(n + 1)
        Next

        DataGridView1("Col_Val", 2).Value = Units(iUnit).MdlPara(iApp).TagIn(iInput)
        ' Only the exact flag "T" is shown as "Y"; any other stored value is shown as "N".
        DataGridView1("Col_Val", 3).Value = IIf(Units(iUnit).MdlPara(iApp).EnableROC(iInput) = "T", "Y", "N")
        ' Numeric values are cut to the first 8 characters of their string, not rounded:
        ' 0.123456789 is shown as "0.123456".
        DataGridView1("Col_Val", 4).Value = Strings.Left(Units(iUnit).MdlPara(iApp).RocUpLmt(iInput).ToString, 8)
        DataGridView1("Col_Val", 5).Value = Strings.Left(Units(iUnit).MdlPara(iApp).RocDwnLmt(iInput).ToString, 8)
        ' RocDuration is the one duration that is not cut to 8 characters.
        DataGridView1("Col_Val", 6).Value = Units(iUnit).MdlPara(iApp).RocDuration(iInput).ToString
        DataGridView1("Col_Val", 7).Value = Strings.Left(Units(iUnit).MdlPara(iApp).EngHiLmt(iInput).ToString, 8)
        DataGridView1("Col_Val", 8).Value = Strings.Left(Units(iUnit).MdlPara(iApp).EngLoLmt(iInput).ToString, 8)
        DataGridView1("Col_Val", 10).Value = Strings.Left(Units(iUnit).MdlPara(iApp).OprHiLmt(iInput).ToString, 8)
        DataGridView1("Col_Val", 11).Value = Strings.Left(Units(iUnit).MdlPara(iApp).OprLoLmt(iInput).ToString, 8)
        DataGridView1("Col_Val", 9).Value = IIf(Units(iUnit).MdlPara(iApp).EnableOprLmt(iInput) = "T", "Y", "N")
        ' The standardization flag is shown as stored, without the Y/N mapping used for the ROC
        ' and operating-limit flags.
        DataGridView1("Col_Val", 12).Value = Units(iUnit).MdlPara(iApp).EnableStandardization(iInput)
        DataGridView1("Col_Val", 13).Value = Strings.Left(Units(iUnit).MdlPara(iApp).DelayTime(iInput).ToString, 8)
        DataGridView1("Col_Val", 14).Value = Strings.Left(Units(iUnit).MdlPara(iApp).AlfaLP(iInput).ToString, 8)
        DataGridView1("Col_Val", 15).Value = Strings.Left(Units(iUnit).MdlPara(iApp).AlfaHP(iInput).ToString, 8)
        DataGridView1("Col_Val", 16).Value = Strings.Left(Units(iUnit).MdlPara(iApp).WmaTime(iInput).ToString, 8)
        DataGridView1("Col_Val", 17).Value = Strings.Left(Units(iUnit).MdlPara(iApp).MaxWmaWeight(iInput).ToString, 8)
        DataGridView1("Col_Val", 18).Value = Strings.Left(Units(iUnit).MdlPara(iApp).MinWmaWeight(iInput).ToString, 8)
        DataGridView1("Col_Val", 19).Value = Strings.Left(Units(iUnit).MdlPara(iApp).AlmHigh(iInput).ToString, 8)
        DataGridView1("Col_Val", 20).Value = Strings.Left(Units(iUnit).MdlPara(iApp).AlmHiEffective(iInput).ToString, 8)
        DataGridView1("Col_Val", 21).Value = Strings.Left(Units(iUnit).MdlPara(iApp).PreAlmHigh(iInput).ToString, 8)
        DataGridView1("Col_Val", 22).Value = Strings.Left(Units(iUnit).MdlPara(iApp).AlmLow(iInput).ToString, 8)
        DataGridView1("Col_Val", 23).Value = Strings.Left(Units(iUnit).MdlPara(iApp).AlmLowEffective(iInput).ToString, 8)
        DataGridView1("Col_Val", 24).Value = Strings.Left(Units(iUnit).MdlPara(iApp).PreAlmLow(iInput).ToString, 8)
        DataGridView1("Col_Val", 25).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara1(iInput).ToString, 8)
        DataGridView1("Col_Val", 26).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara2(iInput).ToString, 8)
        DataGridView1("Col_Val", 27).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara3(iInput).ToString, 8)
        DataGridView1("Col_Val", 28).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara4(iInput).ToString, 8)
        DataGridView1("Col_Val", 29).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara5(iInput).ToString, 8)
        DataGridView1("Col_Val", 30).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara6(iInput).ToString, 8)
        DataGridView1("Col_Val", 31).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara7(iInput).ToString, 8)
        DataGridView1("Col_Val", 32).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara8(iInput).ToString, 8)
        DataGridView1("Col_Val", 33).Value = Strings.Left(Units(iUnit).MdlPara(iApp).sparePara9(iInput).ToString, 8)
    End Sub


End Class
