' Fills the shared DataGridView1 grid (columns Col_No, Col_Desc, Col_Val) with either the pattern
' settings or the per-tag simulation settings of one application in one unit, read from
' Units(unit).MdlPara(app). Both panels put the model name, minus the unit-name prefix, in
' read-only row 0 and group related rows with alternating colour bands. If the simulation panel
' cannot be filled from the stored arrays, its handler resizes the selected application's per-tag
' arrays through reinitModlPara with default values, then refreshes the sheet and the tree.
' reinitModlPara works on SelectedUnit and SelectedApp, not on arguments, so both must point at
' the application to reset before it is called.
Imports AxDBCOMMOCXLibFC7
Imports unvell.ReoGrid
Imports System.Drawing

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out a fixed 22-row pattern panel. iUnit is turned into an index with CInt, so "3"
    ''' selects Units(3), while a non-numeric string throws; nothing in this method catches that.
    ''' PatternDesc is read at indexes 0 to 21, so it must hold at least 22 entries.
    ''' </summary>
    Public Sub InitPatternPanel(iUnit As String, iApp As Integer)
        Dim i As Integer
        Dim C1 As Integer
        Dim C2 As Integer
        Dim C3 As Integer
        Dim C4 As Integer
        Dim C5 As Integer

        ' The row count does not depend on the MdlPara contents, so every row index used below
        ' must stay under 22.
        DataGridView1.RowCount = 22

        ' Set display for input # Col_No, desc & Col_Val
        For i = 0 To DataGridView1.RowCount - 1 Step 1
            ' Resetting colours, ReadOnly and text colour on every row undoes what InitSimuPanel
            ' leaves on the same grid, such as read-only dim-gray tag rows. Later band loops
            ' recolour rows 1 to 21 only, so row 0 keeps this white.
            DataGridView1.Item("Col_No", i).Style.BackColor = Color.White
            DataGridView1.Item("Col_Desc", i).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", i).Style.BackColor = Color.White

            DataGridView1.Item("Col_Val", i).Style.ForeColor = Color.Blue
            DataGridView1.Item("Col_Val", i).ReadOnly = False

            ' Displayed numbers are 1-based, so row index 5 shows 6.
            DataGridView1.Item("Col_No", i).Value = i + 1
            DataGridView1.Item("Col_Desc", i).Value = PatternDesc(i)

        Next
        DataGridView1.Item("Col_Val", 0).Style.ForeColor = Color.DimGray
        DataGridView1.Item("Col_Val", 0).ReadOnly = True
        ' Replace removes every occurrence of UnitName & "_", not only a leading one. For example
        ' NameMdl "U1_FanA" with UnitName "U1" shows "FanA".
        DataGridView1.Item("Col_Val", 0).Value = Replace(Units(CInt(iUnit)).MdlPara(iApp).NameMdl, Units(CInt(iUnit)).UnitName & "_", "")

        ' Allert
        For C1 = 1 To 5 Step 1
            ' Bands run 1–5 yellow, 6–10 green, 11–13 yellow, 14–18 green, 19–21 yellow. Moving a
            ' setting to another group means changing both the loop range and the matching value
            ' assignment.
            DataGridView1.Item("Col_No", C1).Style.BackColor = Color.LightGoldenrodYellow
            DataGridView1.Item("Col_Desc", C1).Style.BackColor = Color.LightGoldenrodYellow
            DataGridView1.Item("Col_Val", C1).Style.BackColor = Color.LightGoldenrodYellow
        Next
        ' Rows 1 to 5 take the Alert settings in the order the values are assigned here, so row
        ' order must match the order of PatternDesc.
        DataGridView1.Item("Col_Val", 1).Value = Units(CInt(iUnit)).MdlPara(iApp).AlertZero
        DataGridView1.Item("Col_Val", 2).Value = Units(CInt(iUnit)).MdlPara(iApp).AlertFilter
        DataGridView1.Item("Col_Val", 3).Value = Units(CInt(iUnit)).MdlPara(iApp).AlertComp
        DataGridView1.Item("Col_Val", 4).Value = Units(CInt(iUnit)).MdlPara(iApp).AlertAlmLmt
        DataGridView1.Item("Col_Val", 5).Value = Units(CInt(iUnit)).MdlPara(iApp).AlertAlmPreLmt

        ' SS
        For C2 = 6 To 10 Step 1
            DataGridView1.Item("Col_No", C2).Style.BackColor = Color.PaleGreen
            DataGridView1.Item("Col_Desc", C2).Style.BackColor = Color.PaleGreen
            DataGridView1.Item("Col_Val", C2).Style.BackColor = Color.PaleGreen
        Next
        DataGridView1.Item("Col_Val", 6).Value = Units(CInt(iUnit)).MdlPara(iApp).SSFilter
        DataGridView1.Item("Col_Val", 7).Value = Units(CInt(iUnit)).MdlPara(iApp).SSComp
        DataGridView1.Item("Col_Val", 8).Value = Units(CInt(iUnit)).MdlPara(iApp).SSDB
        DataGridView1.Item("Col_Val", 9).Value = Units(CInt(iUnit)).MdlPara(iApp).SSAlmLmt
        DataGridView1.Item("Col_Val", 10).Value = Units(CInt(iUnit)).MdlPara(iApp).SSPreAlmLmt

        ' OPT
        For C3 = 11 To 13 Step 1
            DataGridView1.Item("Col_No", C3).Style.BackColor = Color.LightGoldenrodYellow
            DataGridView1.Item("Col_Desc", C3).Style.BackColor = Color.LightGoldenrodYellow
            DataGridView1.Item("Col_Val", C3).Style.BackColor = Color.LightGoldenrodYellow
        Next
        DataGridView1.Item("Col_Val", 11).Value = Units(CInt(iUnit)).MdlPara(iApp).OPTFilter
        DataGridView1.Item("Col_Val", 12).Value = Units(CInt(iUnit)).MdlPara(iApp).OPTComp
        DataGridView1.Item("Col_Val", 13).Value = Units(CInt(iUnit)).MdlPara(iApp).OPTDB

        ' Predict
        For C4 = 14 To 18 Step 1
            DataGridView1.Item("Col_No", C4).Style.BackColor = Color.PaleGreen
            DataGridView1.Item("Col_Desc", C4).Style.BackColor = Color.PaleGreen
            DataGridView1.Item("Col_Val", C4).Style.BackColor = Color.PaleGreen
        Next
        DataGridView1.Item("Col_Val", 14).Value = Units(CInt(iUnit)).MdlPara(iApp).PredFilter
        DataGridView1.Item("Col_Val", 15).Value = Units(CInt(iUnit)).MdlPara(iApp).PredDB
        DataGridView1.Item("Col_Val", 16).Value = Units(CInt(iUnit)).MdlPara(iApp).PredTAlmLmt
        DataGridView1.Item("Col_Val", 17).Value = Units(CInt(iUnit)).MdlPara(iApp).PredTPreAlmLmt
        DataGridView1.Item("Col_Val", 18).Value = Units(CInt(iUnit)).MdlPara(iApp).PredMaxTime

        ' std normality
        For C5 = 19 To 21 Step 1
            DataGridView1.Item("Col_No", C5).Style.BackColor = Color.LightGoldenrodYellow
            DataGridView1.Item("Col_Desc", C5).Style.BackColor = Color.LightGoldenrodYellow
            DataGridView1.Item("Col_Val", C5).Style.BackColor = Color.LightGoldenrodYellow
        Next
        DataGridView1.Item("Col_Val", 19).Value = Units(CInt(iUnit)).MdlPara(iApp).stdSpdFactor
        ' Rows 20 and 21 are always set to 0 rather than read from MdlPara, and stay editable like
        ' the other value rows.
        DataGridView1.Item("Col_Val", 20).Value = 0
        DataGridView1.Item("Col_Val", 21).Value = 0

    End Sub

    ''' <summary>
    ''' Builds two header rows plus one block of rowsPerTag rows per output tag. With NumOut = 3 the
    ''' grid gets 2 + 3*6 = 20 rows, and the second tag (iOut = 1) fills rows 8 to 13. Any failure
    ''' inside the Try hands control to the recovery path below.
    ''' </summary>
    Public Sub InitSimuPanel(iUnit As String, iApp As Integer)

        Dim r As Integer
        Dim i As Integer
        Dim iOut As Integer
        Dim altBand As Boolean = False
        Dim rowsPerTag As Integer = 6
        Dim rowCount As Integer

        Try

            ' rowsPerTag must match the six values written per tag below and the number of entries
            ' used from SimuDesc. With NumOut = 0 only the two header rows exist.
            rowCount = 2 + Units(CInt(iUnit)).MdlPara(iApp).NumOut * rowsPerTag
            DataGridView1.RowCount = rowCount

            ' Every row's styles and ReadOnly flag are reset before the per-tag colours are
            ' applied, so settings left by the pattern panel do not carry over.
            For r = 0 To rowCount - 1 Step 1
                DataGridView1.Item("Col_No", r).Value = r + 1

                DataGridView1.Item("Col_No", r).Style.ForeColor = Color.Black
                DataGridView1.Item("Col_Desc", r).Style.ForeColor = Color.Black
                DataGridView1.Item("Col_Val", r).Style.ForeColor = Color.Blue
                DataGridView1.Item("Col_Val", r).ReadOnly = False

                DataGridView1.Item("Col_No", r).Style.BackColor = Color.White
                DataGridView1.Item("Col_Desc", r).Style.BackColor = Color.White
                DataGridView1.Item("Col_Val", r).Style.BackColor = Color.White
            Next

            DataGridView1.Item("Col_Val", 0).Style.ForeColor = Color.DimGray
            DataGridView1.Item("Col_Val", 0).ReadOnly = True
            DataGridView1.Item("Col_Val", 0).Value = Replace(Units(CInt(iUnit)).MdlPara(iApp).NameMdl, Units(CInt(iUnit)).UnitName & "_", "")
            DataGridView1.Item("Col_Desc", 0).Value = "Application name"

            DataGridView1.Item("Col_Val", 1).Style.ForeColor = Color.DimGray
            DataGridView1.Item("Col_Val", 1).ReadOnly = True
            DataGridView1.Item("Col_Desc", 1).Value = "Number of simulation tags"
            ' The tag count is shown read-only, so it cannot be edited in this panel; the block
            ' layout depends on it.
            DataGridView1.Item("Col_Val", 1).Value = Units(CInt(iUnit)).MdlPara(iApp).NumOut

            ' Row of a tag's k-th setting is 2 + iOut*rowsPerTag + k. For example, iOut = 2 and k
            ' = 3 gives row 17.
            For iOut = 0 To Units(CInt(iUnit)).MdlPara(iApp).NumOut - 1 Step 1

                For i = 0 To rowsPerTag - 1 Step 1

                    ' SimuDesc must hold at least rowsPerTag (6) entries.
                    DataGridView1.Item("Col_Desc", 2 + iOut * rowsPerTag + i).Value = SimuDesc(i)

                    ' altBand starts False and flips after each tag, so tags 1, 3, 5… are green
                    ' and tags 2, 4, 6… are yellow.
                    If altBand = False Then
                        DataGridView1.Item("Col_Desc", 2 + iOut * rowsPerTag + i).Style.BackColor = Color.PaleGreen
                        DataGridView1.Item("Col_Val", 2 + iOut * rowsPerTag + i).Style.BackColor = Color.PaleGreen
                        DataGridView1.Item("Col_No", 2 + iOut * rowsPerTag + i).Style.BackColor = Color.PaleGreen
                    Else
                        DataGridView1.Item("Col_Desc", 2 + iOut * rowsPerTag + i).Style.BackColor = Color.LightGoldenrodYellow
                        DataGridView1.Item("Col_Val", 2 + iOut * rowsPerTag + i).Style.BackColor = Color.LightGoldenrodYellow
                        DataGridView1.Item("Col_No", 2 + iOut * rowsPerTag + i).Style.BackColor = Color.LightGoldenrodYellow
                    End If

                    ' Appends the 1-based tag number to the block's first description, e.g. iOut =
                    ' 1 gives SimuDesc(0) & "2". It must run after the i = 0 write above, which
                    ' would otherwise replace it. Later passes of the inner loop rewrite the same
                    ' text.
                    DataGridView1.Item("Col_Desc", 2 + iOut * rowsPerTag).Value = SimuDesc(0) & (iOut + 1).ToString

                Next

                ' The tag name is shown read-only, while the five simulation values below stay
                ' editable. If TagOut or any Simu array is shorter than NumOut, the index error
                ' ends up in the Catch.
                DataGridView1.Item("Col_Val", 2 + iOut * rowsPerTag).Value = Units(CInt(iUnit)).MdlPara(iApp).TagOut(iOut)
                DataGridView1.Item("Col_Val", 2 + iOut * rowsPerTag).Style.ForeColor = Color.DimGray
                DataGridView1.Item("Col_Val", 2 + iOut * rowsPerTag).ReadOnly = True
                ' Strings.Left cuts the text to 8 characters without rounding. A phase of
                ' 119.666666 shows as "119.6666", while 89.75 is unchanged. The cell then holds a
                ' String, not the numeric value.
                DataGridView1.Item("Col_Val", 3 + iOut * rowsPerTag).Value = Strings.Left(Units(CInt(iUnit)).MdlPara(iApp).SimuAmp(iOut).ToString, 8)
                DataGridView1.Item("Col_Val", 4 + iOut * rowsPerTag).Value = Strings.Left(Units(CInt(iUnit)).MdlPara(iApp).SimuPeriod(iOut).ToString, 8)
                DataGridView1.Item("Col_Val", 5 + iOut * rowsPerTag).Value = Strings.Left(Units(CInt(iUnit)).MdlPara(iApp).SimuPhase(iOut).ToString, 8)
                DataGridView1.Item("Col_Val", 6 + iOut * rowsPerTag).Value = Strings.Left(Units(CInt(iUnit)).MdlPara(iApp).SimuNoise(iOut).ToString, 8)
                DataGridView1.Item("Col_Val", 7 + iOut * rowsPerTag).Value = Strings.Left(Units(CInt(iUnit)).MdlPara(iApp).SimuAmpLo(iOut).ToString, 8)

                ' Flipped once per tag, after the whole block is coloured, so all six rows of a
                ' tag share one band.
                altBand = Not altBand
            Next

        Catch ex As Exception
            ' Recovery uses SelectedUnit and SelectedApp, not iUnit and iApp. It repairs the
            ' application that was asked for only when the two pairs are the same.
            InitMdlPanel(SelectedUnit, SelectedApp)
            ShowMsg(" The model parameters must be refreshed first.")
            ShowMsg(" The model parameters is being refreshed...")
            ' Keeps the current tag count but rebuilds every per-tag array. Stored tag names and
            ' edited simulation values are lost and replaced with defaults.
            Call reinitModlPara(Units(SelectedUnit).MdlPara(SelectedApp).NumOut)
            Call myReoSheetEnter()
            ShowMsg(" The model parameters and emulation setting has been refreshed.")
            ' SelectedChildFolder is set to 0 before SetSelectedNode and RefreshTreePanel run, so
            ' both of them see the reset value.
            SelectedChildFolder = 0
            Call SetSelectedNode()
            Call RefreshTreePanel()
            ' Leaves without retrying the simulation panel.
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds all per-tag arrays of the selected unit and application at length numTags and
    ''' fills in defaults. Any exception is swallowed, so arrays after the failing ReDim keep their
    ''' previous sizes.
    ''' </summary>
    Private Sub reinitModlPara(numTags As Integer)

        Dim i As Integer
        Try

            ' NumInput is forced equal to NumOut. This is what lets the second defaults loop count
            ' to NumOut while indexing arrays sized by NumInput.
            Units(SelectedUnit).MdlPara(SelectedApp).NumOut = numTags
            Units(SelectedUnit).MdlPara(SelectedApp).NumInput = numTags

            ' ReDim without Preserve discards old contents. An upper bound of NumOut - 1 gives
            ' NumOut elements, and numTags = 0 gives empty arrays, so both loops are skipped.
            ' Arrays not filled below keep their element type's default value; for example, TagOut
            ' entries are empty, so InitSimuPanel shows blank tag names.
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).NameVar(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).Means(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).Weights(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ' PC is two-dimensional, with three rows (0 to 2) by NumOut columns.
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).PC(2, Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).OptVal(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).OptAllowance(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).TagOut(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).TagDesc(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).Operation(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)

            ReDim Units(SelectedUnit).MdlPara(SelectedApp).SimuAmp(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).SimuPeriod(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).SimuPhase(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).SimuNoise(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).SimuAmpLo(Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1)

            For i = 0 To Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1 Step 1
                Units(SelectedUnit).MdlPara(SelectedApp).SimuAmp(i) = 100
                ' Each tag gets a different period: 30, 47, 64, and so on.
                Units(SelectedUnit).MdlPara(SelectedApp).SimuPeriod(i) = 30 + i * 17
                ' "/" is floating-point division. Dividing by NumOut + 1 keeps every phase below
                ' 359. For NumOut = 3 the phases are 0, 89.75 and 179.5, before any conversion to
                ' the array's element type.
                Units(SelectedUnit).MdlPara(SelectedApp).SimuPhase(i) = i * 359 / (Units(SelectedUnit).MdlPara(SelectedApp).NumOut + 1)
                Units(SelectedUnit).MdlPara(SelectedApp).SimuNoise(i) = 10
                Units(SelectedUnit).MdlPara(SelectedApp).SimuAmpLo(i) = 0
            Next

            ' The input-side arrays are sized by NumInput, which equals numTags at this point.
            ' TagIn, AlmHiEffective, AlmLowEffective, PreAlmHigh, PreAlmLow and sparePara1 to
            ' sparePara9 get no value in the loop below.
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).AlfaHP(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).AlfaLP(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).DelayTime(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).EnableOprLmt(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).EnableROC(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).EnableStandardization(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).EngHiLmt(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).EngLoLmt(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).MaxWmaWeight(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).MinWmaWeight(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).OprHiLmt(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).OprLoLmt(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).RocDuration(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).RocDwnLmt(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).RocUpLmt(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).TagIn(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).WmaTime(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).AlmHigh(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).AlmLow(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).AlmHiEffective(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).AlmLowEffective(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).PreAlmHigh(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).PreAlmLow(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara1(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara2(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara3(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara4(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara5(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara6(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara7(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara8(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)
            ReDim Units(SelectedUnit).MdlPara(SelectedApp).sparePara9(Units(SelectedUnit).MdlPara(SelectedApp).NumInput - 1)

            For i = 0 To Units(SelectedUnit).MdlPara(SelectedApp).NumOut - 1 Step 1

                Units(SelectedUnit).MdlPara(SelectedApp).AlfaHP(i) = 0
                Units(SelectedUnit).MdlPara(SelectedApp).AlfaLP(i) = 0
                Units(SelectedUnit).MdlPara(SelectedApp).DelayTime(i) = 0
                ' Enable switches are stored as one-letter text, "F" and "N", not as Booleans.
                Units(SelectedUnit).MdlPara(SelectedApp).EnableOprLmt(i) = "F"
                Units(SelectedUnit).MdlPara(SelectedApp).EnableROC(i) = "F"
                Units(SelectedUnit).MdlPara(SelectedApp).EnableStandardization(i) = "N"
                ' Engineering, operating and rate-of-change limits start at ±999999, so the
                ' default range is very wide.
                Units(SelectedUnit).MdlPara(SelectedApp).EngHiLmt(i) = 999999
                Units(SelectedUnit).MdlPara(SelectedApp).EngLoLmt(i) = -999999
                Units(SelectedUnit).MdlPara(SelectedApp).MaxWmaWeight(i) = 1
                Units(SelectedUnit).MdlPara(SelectedApp).MinWmaWeight(i) = 1
                Units(SelectedUnit).MdlPara(SelectedApp).OprHiLmt(i) = 999999
                Units(SelectedUnit).MdlPara(SelectedApp).OprLoLmt(i) = -999999
                Units(SelectedUnit).MdlPara(SelectedApp).RocDuration(i) = 2
                Units(SelectedUnit).MdlPara(SelectedApp).RocDwnLmt(i) = -999999
                Units(SelectedUnit).MdlPara(SelectedApp).RocUpLmt(i) = 999999
                Units(SelectedUnit).MdlPara(SelectedApp).WmaTime(i) = 0
                ' Alarm limits start at ±0.001 around zero.
                Units(SelectedUnit).MdlPara(SelectedApp).AlmHigh(i) = 0.001
                Units(SelectedUnit).MdlPara(SelectedApp).AlmLow(i) = -0.001
                ' Called only after AlmHigh(i) and AlmLow(i) hold their new values, so any use it
                ' makes of them sees these defaults. Keep it last in the loop.
                PreAlmLimitCalc(SelectedUnit, SelectedApp, i)

            Next

        Catch ex As Exception

        End Try

    End Sub


End Class
