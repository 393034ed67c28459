' Fills the shared grid DataGridView1 with numbered description/value rows for the node picked in
' the tree: project-wide settings, one unit or one application. GetSelectedNode turns the node's
' level and indices into shared selection fields and enables or disables the edit menu items.
' RefreshPanel reads those fields to choose a panel routine. Each panel routine sizes the grid and
' resets every row to white with blue, editable values, then greys out and locks the derived or
' fixed rows. Rows are addressed by fixed positions, so the order of MainDesc, UnitDesc and
' AppDesc must match the row indices used here.
Imports unvell.ReoGrid
Imports unvell.ReoGrid.DataFormat
Imports unvell.ReoGrid.Events
Imports unvell.ReoGrid.Utility

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the project settings page with one row per MainDesc entry (UBound + 1 rows). Values
    ''' are written up to row 29, so MainDesc needs at least 30 entries or the indexed grid access
    ''' fails.
    ''' </summary>
    Public Sub InitMainContentPanel()
        Dim unit, app As Integer
        Dim row As Integer

        DataGridView1.RowCount = UBound(MainDesc) + 1

        ' The grid is reused by every panel, so styles and ReadOnly flags left by a previous page
        ' are reset before values are written.
        For row = 0 To DataGridView1.RowCount - 1
            DataGridView1.Item("Col_No", row).Style.BackColor = Color.White
            DataGridView1.Item("Col_Desc", row).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", row).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", row).Style.ForeColor = Color.Blue
            DataGridView1.Item("Col_Val", row).ReadOnly = False

            DataGridView1.Item("Col_No", row).Value = row + 1
            DataGridView1.Item("Col_Desc", row).Value = MainDesc(row)

        Next row

        'disable certain entries
        DataGridView1.Item("Col_Val", 3).Style.ForeColor = Color.DimGray
        ' Rows 6 to 9 hold counts that are recomputed below rather than typed in, so they are
        ' locked like row 3.
        DataGridView1.Item("Col_Val", 3).ReadOnly = True

        For row = 6 To 9
            DataGridView1.Item("Col_Val", row).Style.ForeColor = Color.DimGray
            DataGridView1.Item("Col_Val", row).ReadOnly = True
        Next

        ' Rows 15 to 28 are locked, and row 28 repeats NumUnit; row 29 stays editable.
        For row = 15 To 28
            DataGridView1.Item("Col_Val", row).Style.ForeColor = Color.DimGray
            DataGridView1.Item("Col_Val", row).ReadOnly = True
        Next

        ' Both totals are rebuilt from Units on every call. Only the first NumUnit units are
        ' counted. For example, two units with 2 and 3 models of 4 inputs each give NumInput = 20.
        NumInput = 0
        NumAppAssessed = 0

        For unit = 0 To NumUnit - 1
            NumAppAssessed = NumAppAssessed + Units(unit).NumMdlAssessed
            'calculate total no. of input
            For app = 0 To Units(unit).NumMdl - 1
                NumInput = NumInput + Units(unit).MdlPara(app).NumInput
            Next
        Next

        DataGridView1.Item("Col_Val", 0).Value = PrjName
        DataGridView1.Item("Col_Val", 1).Value = GALLENEXSvrIP
        DataGridView1.Item("Col_Val", 2).Value = GALLENEXSvrPort.ToString()
        DataGridView1.Item("Col_Val", 3).Value = OPCProgID
        DataGridView1.Item("Col_Val", 4).Value = UpdateRateDC
        ' A DebugDC of "T" is shown as "E"; any other value, including empty, is shown as "A".
        DataGridView1.Item("Col_Val", 5).Value = IIf(DebugDC = "T", "E", "A")
        DataGridView1.Item("Col_Val", 6).Value = NumApp
        DataGridView1.Item("Col_Val", 7).Value = NumInput
        DataGridView1.Item("Col_Val", 8).Value = NumUnit
        DataGridView1.Item("Col_Val", 9).Value = NumAppAssessed
        DataGridView1.Item("Col_Val", 10).Value = gallenexWebServiceSvrPort
        DataGridView1.Item("Col_Val", 11).Value = dataBlockSizeFactor
        DataGridView1.Item("Col_Val", 12).Value = webServiceScanFactor
        DataGridView1.Item("Col_Val", 13).Value = connectionMode
        DataGridView1.Item("Col_Val", 14).Value = webServiceRW_WaitCoe

        DataGridView1.Item("Col_Val", 15).Value = sparePara16
        DataGridView1.Item("Col_Val", 16).Value = sparePara17
        DataGridView1.Item("Col_Val", 17).Value = sparePara18
        DataGridView1.Item("Col_Val", 18).Value = sparePara19
        DataGridView1.Item("Col_Val", 19).Value = sparePara20
        DataGridView1.Item("Col_Val", 20).Value = sparePara21
        DataGridView1.Item("Col_Val", 21).Value = sparePara22
        DataGridView1.Item("Col_Val", 22).Value = sparePara23
        DataGridView1.Item("Col_Val", 23).Value = sparePara24
        DataGridView1.Item("Col_Val", 24).Value = sparePara25
        DataGridView1.Item("Col_Val", 25).Value = sparePara26
        DataGridView1.Item("Col_Val", 26).Value = sparePara27
        DataGridView1.Item("Col_Val", 27).Value = sparePara28

        DataGridView1.Item("Col_Val", 28).Value = NumUnit
        DataGridView1.Item("Col_Val", 29).Value = debugDataCollect


        'Activate menu item if local & server IP address are the same
        If DeveloperMode Then
        Else
            ' Outside developer mode the online and server menu items follow
            ' compareLocalIPandSvrIP on every refresh. In developer mode they keep whatever state
            ' they already had.
            If compareLocalIPandSvrIP() Then
                OnlineToolStripMenuItem1.Enabled = True
                WBServerToolStripMenuItem.Enabled = True
            Else
                OnlineToolStripMenuItem1.Enabled = False
                WBServerToolStripMenuItem.Enabled = False
            End If
        End If

        ' Importing data for emulation is only offered when DebugDC is exactly "T".
        If DebugDC = "T" Then
            ImportDataForEmulationToolStripMenuItem.Enabled = True
        Else
            ImportDataForEmulationToolStripMenuItem.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Maps tree depth to selection state: level 0 is the root, 1 a unit, 2 an application and 3 a
    ''' child folder of an application. SelectedUnitIndex keeps the tree position, while
    ''' SelectedUnit is that position translated through ActUnit. Fields not meaningful at a level
    ''' are set to -1, which RefreshPanel relies on to pick a page.
    ''' </summary>
    Public Sub GetSelectedNode(ByVal nodeSelected As TreeNode)
        Try
            SelectedTreeLvl = nodeSelected.Level
            SelectedTreeIndex = nodeSelected.Index

            ' A root node has no parent, so its parent index is forced to 0 instead of reading
            ' nodeSelected.Parent.
            If SelectedTreeLvl = 0 Then
                SelectedParentIndex = 0
            Else
                SelectedParentIndex = nodeSelected.Parent.Index
            End If

            Select Case SelectedTreeLvl
                Case 0
                    SelectedRoot = True
                    SelectedUnit = -1
                    SelectedUnitIndex = -1
                    SelectedApp = -1
                    SelectedChildFolder = -1
                    AddToolStripMenuItem.Enabled = True
                    RemoveToolStripMenuItem.Enabled = False
                    CopyToolStripMenuItem1.Enabled = False
                    PasteToolStripMenuItem1.Enabled = False
                Case 1
                    SelectedRoot = False
                    SelectedUnitIndex = SelectedTreeIndex
                    SelectedUnit = ActUnit(SelectedTreeIndex)
                    SelectedApp = -1
                    SelectedChildFolder = -1
                    AddToolStripMenuItem.Enabled = True
                    RemoveToolStripMenuItem.Enabled = True
                    CopyToolStripMenuItem1.Enabled = False
                    ' At unit level, Paste is enabled only while UnitCopied is zero or more.
                    If UnitCopied < 0 Then
                        PasteToolStripMenuItem1.Enabled = False
                    Else
                        PasteToolStripMenuItem1.Enabled = True
                    End If
                Case 2
                    SelectedRoot = False
                    ' Levels 2 and 3 read ancestors through TreeView1Folder.SelectedNode, not
                    ' nodeSelected, so the argument is expected to be the tree's current
                    ' selection.
                    SelectedUnitIndex = TreeView1Folder.SelectedNode.Parent.Index
                    SelectedUnit = ActUnit(TreeView1Folder.SelectedNode.Parent.Index)
                    SelectedApp = SelectedTreeIndex
                    SelectedChildFolder = -1
                    AddToolStripMenuItem.Enabled = False
                    RemoveToolStripMenuItem.Enabled = True
                    CopyToolStripMenuItem1.Enabled = True
                    PasteToolStripMenuItem1.Enabled = False
                Case 3
                    SelectedRoot = False
                    SelectedUnitIndex = TreeView1Folder.SelectedNode.Parent.Parent.Index
                    SelectedUnit = ActUnit(TreeView1Folder.SelectedNode.Parent.Parent.Index)
                    SelectedApp = TreeView1Folder.SelectedNode.Parent.Index
                    SelectedChildFolder = SelectedTreeIndex
                    ' Entering a child folder resets SelectedInputNo, so the data collection page
                    ' opens at input 0.
                    SelectedInputNo = 0
                    AddToolStripMenuItem.Enabled = False
                    RemoveToolStripMenuItem.Enabled = False
                    CopyToolStripMenuItem1.Enabled = False
                    PasteToolStripMenuItem1.Enabled = False
            End Select
        Catch ex As Exception
            ' Any failure here, such as a missing ancestor or an ActUnit index out of range, is
            ' shown in a message box. Selection fields already assigned before the failure keep
            ' their new values.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "GALLENEX Manager")
        End Try
    End Sub

    ''' <summary>
    ''' Hides the sheet and the navigation buttons before any page is built, so a page that does not
    ''' use them leaves them hidden.
    ''' </summary>
    Public Sub RefreshPanel()
        ReoSheet.Visible = False
        Button1_Recovery.Visible = False
        Button1_Next.Visible = False
        Button2_Previous.Visible = False

        If SelectedRoot Then  'main content
            InitMainContentPanel()
        Else
            ' Adding 1 maps "no child folder" (-1) to Case 0 and folders 0 to 3 to pages 1 to 4.
            ' For example, folder index 1 gives Case 2, the data collection page. In Case 0, the
            ' most specific valid selection wins: application, then unit. With neither, the grid
            ' keeps its previous content.
            Select Case SelectedChildFolder + 1
                Case 1 ' Model Page 
                    InitMdlPanel(SelectedUnit, SelectedApp)
                Case 2 ' Data Collect page
                    InitDataCollectPanel(SelectedUnit, SelectedApp, SelectedInputNo)
                Case 3 ' Pattern page
                    InitPatternPanel(CStr(SelectedUnit), SelectedApp)
                Case 4 ' Simulation page
                    InitSimuPanel(CStr(SelectedUnit), SelectedApp)
                Case 0  ' Application level
                    If SelectedApp >= 0 Then 'application management
                        InitAppPanel(SelectedUnit, SelectedApp)
                    ElseIf SelectedUnit >= 0 Then 'unit management
                        InitUnitPanel(SelectedUnit)
                    Else    'plant management

                    End If

            End Select
        End If

        ' The window title is rebuilt on every refresh from the current project path and
        ' configuration name.
        Me.Text = "GALLENEX Manager (Project: " + PrjPath + "\" + PrjCfgName + ")"
    End Sub

    ''' <summary>
    ''' Lays out 17 fixed rows (0 to 16), then one weight row per application with PositionNo of 1
    ''' or more, one position list row, and for each position a header row followed by its assigned
    ''' applications. The row count 18 + 2*NumMdlAssessed + NumPosition matches this only when the
    ''' number of applications with a position equals NumMdlAssessed and each has one position in
    ''' range. Example: 2 such applications and 1 position give 23 rows, indices 0 to 22.
    ''' </summary>
    Public Sub InitUnitPanel(ByVal iUnit As Integer)
        Dim r, pos, NEXT_ROW_OFFSET As Integer
        Dim tmpStr As String

        DataGridView1.RowCount = 18 + 2 * Units(iUnit).NumMdlAssessed + Units(iUnit).NumPosition

        ' Numbers and resets every row. Descriptions for rows after 16 are filled in later, as
        ' rows are placed.
        For r = 0 To DataGridView1.RowCount - 1
            DataGridView1.Item("Col_No", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Desc", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", r).Style.ForeColor = Color.Blue
            DataGridView1.Item("Col_Val", r).ReadOnly = False

            DataGridView1.Item("Col_No", r).Value = r + 1
        Next

        For r = 0 To 16
            DataGridView1.Item("Col_No", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Desc", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", r).Style.ForeColor = Color.Blue
            DataGridView1.Item("Col_Val", r).ReadOnly = False

            DataGridView1.Item("Col_Desc", r).Value = UnitDesc(r)
        Next

        'disable few cells
        DataGridView1.Item("Col_Val", 2).Style.ForeColor = Color.DimGray
        ' Row 2 (number of applications) and row 16 (number assessed) are counts, so they are
        ' shown but locked.
        DataGridView1.Item("Col_Val", 2).ReadOnly = True
        DataGridView1.Item("Col_Val", 16).Style.ForeColor = Color.DimGray
        DataGridView1.Item("Col_Val", 16).ReadOnly = True

        DataGridView1.Item("Col_Val", 0).Value = Units(iUnit).UnitName
        DataGridView1.Item("Col_Val", 1).Value = Units(iUnit).UnitDesc

        DataGridView1.Item("Col_Val", 2).Value = Units(iUnit).NumMdl

        ' Produces "count:name1,name2", e.g. "2:A,B". GrpName(0) is read even when NumGrp is 0.
        tmpStr = Units(iUnit).GrpName(0)
        If Units(iUnit).NumGrp > 1 Then
            For r = 1 To Units(iUnit).NumGrp - 1
                tmpStr = tmpStr + "," + Units(iUnit).GrpName(r)
            Next
        End If
        DataGridView1.Item("Col_Val", 3).Value = CStr(Units(iUnit).NumGrp) + ":" + tmpStr

        ' Each shift length is cut to the first 4 characters of its text. For example, 8.3333
        ' becomes "8.33" and 12 stays "12", giving a value such as "3:8,8,8".
        tmpStr = Strings.Left(Units(iUnit).ShiftLength(0).ToString(), 4)
        If Units(iUnit).NumShiftPerDay > 1 Then
            For r = 1 To Units(iUnit).NumShiftPerDay - 1
                tmpStr = tmpStr + "," + Strings.Left(Units(iUnit).ShiftLength(r).ToString(), 4)
            Next
        End If
        DataGridView1.Item("Col_Val", 4).Value = CStr(Units(iUnit).NumShiftPerDay) + ":" + tmpStr

        tmpStr = Units(iUnit).ShiftTableDesc(0)
        ' This list uses the array's upper bound rather than a stored count, and no count prefix
        ' is added.
        For r = 1 To UBound(Units(iUnit).ShiftTableDesc)
            tmpStr = tmpStr + "," + Units(iUnit).ShiftTableDesc(r)
        Next
        DataGridView1.Item("Col_Val", 5).Value = tmpStr
        DataGridView1.Item("Col_Val", 6).Value = Units(iUnit).ShiftStartDate.ToString
        ' Each report flag shows "Y" only for "T"; every other value shows "N".
        DataGridView1.Item("Col_Val", 7).Value = IIf(Units(iUnit).EnableShiftRpt = "T", "Y", "N")
        DataGridView1.Item("Col_Val", 8).Value = IIf(Units(iUnit).EnableDailyRpt = "T", "Y", "N")
        DataGridView1.Item("Col_Val", 9).Value = IIf(Units(iUnit).EnableWeeklyRpt = "T", "Y", "N")
        DataGridView1.Item("Col_Val", 10).Value = IIf(Units(iUnit).EnableMonthlyRpt = "T", "Y", "N")
        DataGridView1.Item("Col_Val", 11).Value = IIf(Units(iUnit).EnableQuarterlyRpt = "T", "Y", "N")
        DataGridView1.Item("Col_Val", 12).Value = IIf(Units(iUnit).EnableAnnualRpt = "T", "Y", "N")
        DataGridView1.Item("Col_Val", 13).Value = Units(iUnit).ToEmail
        DataGridView1.Item("Col_Val", 14).Value = Units(iUnit).CcEmail
        DataGridView1.Item("Col_Val", 15).Value = Units(iUnit).SignatureEmail

        DataGridView1.Item("Col_Val", 16).Value = Units(iUnit).NumMdlAssessed

        ' Starts at the last fixed row and is incremented before each write, so it always points
        ' at the row just filled.
        NEXT_ROW_OFFSET = 16

        For Each eachApp In Units(iUnit).MdlPara
            If eachApp.PositionNo >= 1 Then
                NEXT_ROW_OFFSET = NEXT_ROW_OFFSET + 1
                DataGridView1.Item("Col_Desc", NEXT_ROW_OFFSET).Value = eachApp.NameMdl + UnitDesc(17)
                DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET).Value = eachApp.UnitWeight
            End If
        Next

        ' One more row is used for the position list, after the application weight rows.
        NEXT_ROW_OFFSET = NEXT_ROW_OFFSET + 1

        tmpStr = Units(iUnit).PositionName(0)
        If Units(iUnit).NumPosition > 1 Then
            For r = 1 To Units(iUnit).NumPosition - 1
                tmpStr = tmpStr + "," + Units(iUnit).PositionName(r)
            Next
        End If

        DataGridView1.Item("Col_Desc", NEXT_ROW_OFFSET).Value = UnitDesc(18)
        DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET).Value = CStr(Units(iUnit).NumPosition) + ":" + tmpStr

        ' Positions are 1-based in PositionNo, so position index pos matches applications whose
        ' PositionNo is pos + 1. The position name row is locked; it is edited through the list
        ' row above.
        For pos = 0 To Units(iUnit).NumPosition - 1
            NEXT_ROW_OFFSET = NEXT_ROW_OFFSET + 1
            DataGridView1.Item("Col_Desc", NEXT_ROW_OFFSET).Value = UnitDesc(19) + CStr(pos + 1)
            DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET).Value = Units(iUnit).PositionName(pos)
            DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET).Style.ForeColor = Color.DimGray
            DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET).ReadOnly = True
            For Each eachApp In Units(iUnit).MdlPara
                If eachApp.PositionNo = pos + 1 Then
                    NEXT_ROW_OFFSET = NEXT_ROW_OFFSET + 1
                    DataGridView1.Item("Col_Desc", NEXT_ROW_OFFSET).Value = eachApp.NameMdl + UnitDesc(20)
                    ' The three position weights are each cut to 4 characters and joined with
                    ' commas.
                    DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET).Value = Strings.Left(eachApp.PositionWeight(0).ToString(), 4) + "," + Strings.Left(eachApp.PositionWeight(1).ToString(), 4) + "," + Strings.Left(eachApp.PositionWeight(2).ToString(), 4)
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' Shows 32 fixed parameter rows (0 to 31) labelled from AppDesc, then one locked row per
    ''' output tag. AppDesc(32) is used as the label prefix for outputs, so AppDesc needs at least
    ''' 33 entries. Example: NumOut = 3 gives 35 rows, numbered 33 to 35 and labelled AppDesc(32) +
    ''' "1" to "3".
    ''' </summary>
    Public Sub InitAppPanel(ByVal iUnit As Integer, ByVal iApp As Integer)
        Dim r, NEXT_ROW_OFFSET As Integer

        NEXT_ROW_OFFSET = 32

        DataGridView1.RowCount = NEXT_ROW_OFFSET + Units(iUnit).MdlPara(iApp).NumOut

        For r = 0 To NEXT_ROW_OFFSET - 1
            DataGridView1.Item("Col_No", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Desc", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", r).Style.ForeColor = Color.Blue
            DataGridView1.Item("Col_Val", r).ReadOnly = False

            DataGridView1.Item("Col_No", r).Value = r + 1
            DataGridView1.Item("Col_Desc", r).Value = AppDesc(r)
        Next

        ' Shows the application name without the "UnitName_" text. Replace removes every
        ' occurrence, not only a leading one: "U1_Pump" becomes "Pump".
        DataGridView1.Item("Col_Val", 0).Value = Replace(Units(iUnit).MdlPara(iApp).NameMdl, Units(iUnit).UnitName + "_", "")
        DataGridView1.Item("Col_Val", 1).Value = Units(iUnit).MdlPara(iApp).Desc
        DataGridView1.Item("Col_Val", 2).Value = Units(iUnit).MdlPara(iApp).PositionNo.ToString
        DataGridView1.Item("Col_Val", 3).Value = Units(iUnit).MdlPara(iApp).EnableRun
        DataGridView1.Item("Col_Val", 4).Value = Units(iUnit).MdlPara(iApp).ScanRate.ToString
        DataGridView1.Item("Col_Val", 5).Value = Units(iUnit).MdlPara(iApp).ScanOffset.ToString
        DataGridView1.Item("Col_Val", 6).Value = Units(iUnit).MdlPara(iApp).InitLength.ToString
        ' The three border values are each cut to the first 6 characters of their text.
        DataGridView1.Item("Col_Val", 7).Value = Strings.Left(Units(iUnit).MdlPara(iApp).BoxBorder(0).ToString(), 6) + "," + Strings.Left(Units(iUnit).MdlPara(iApp).BoxBorder(1).ToString(), 6) + "," + Strings.Left(Units(iUnit).MdlPara(iApp).BoxBorder(2).ToString(), 6)
        DataGridView1.Item("Col_Val", 8).Value = Strings.Left(Units(iUnit).MdlPara(iApp).OptPC(0).ToString(), 6) + "," + Strings.Left(Units(iUnit).MdlPara(iApp).OptPC(1).ToString(), 6) + "," + Strings.Left(Units(iUnit).MdlPara(iApp).OptPC(2).ToString(), 6)
        ' The OptPC values are display-only on this page.
        DataGridView1.Item("Col_Val", 8).Style.ForeColor = Color.DimGray
        DataGridView1.Item("Col_Val", 8).ReadOnly = True
        DataGridView1.Item("Col_Val", 9).Value = Units(iUnit).MdlPara(iApp).EnableOPT
        ' Combines the trigger number and the trigger value, cut to 8 characters, as
        ' "number,value".
        DataGridView1.Item("Col_Val", 10).Value = Units(iUnit).MdlPara(iApp).TriggerNo.ToString + "," + Strings.Left(Units(iUnit).MdlPara(iApp).TriggerVal.ToString(), 8)
        DataGridView1.Item("Col_Val", 11).Value = Units(iUnit).MdlPara(iApp).EnableAlmEmail
        DataGridView1.Item("Col_Val", 12).Value = Units(iUnit).MdlPara(iApp).EnablePreAltEmail
        DataGridView1.Item("Col_Val", 13).Value = Units(iUnit).MdlPara(iApp).EnableSSAlmEmail
        DataGridView1.Item("Col_Val", 14).Value = Units(iUnit).MdlPara(iApp).EnableSSPreAltEmail
        DataGridView1.Item("Col_Val", 15).Value = Units(iUnit).MdlPara(iApp).processType
        DataGridView1.Item("Col_Val", 16).Value = Units(iUnit).MdlPara(iApp).existOptCtrller
        DataGridView1.Item("Col_Val", 17).Value = Units(iUnit).MdlPara(iApp).newPara6
        DataGridView1.Item("Col_Val", 18).Value = Units(iUnit).MdlPara(iApp).newPara7
        DataGridView1.Item("Col_Val", 19).Value = Units(iUnit).MdlPara(iApp).newPara8
        DataGridView1.Item("Col_Val", 20).Value = Units(iUnit).MdlPara(iApp).newPara9
        DataGridView1.Item("Col_Val", 21).Value = Units(iUnit).MdlPara(iApp).newPara10
        DataGridView1.Item("Col_Val", 22).Value = Units(iUnit).MdlPara(iApp).newPara11
        DataGridView1.Item("Col_Val", 23).Value = Units(iUnit).MdlPara(iApp).newPara12
        DataGridView1.Item("Col_Val", 24).Value = Units(iUnit).MdlPara(iApp).newPara13
        DataGridView1.Item("Col_Val", 25).Value = Units(iUnit).MdlPara(iApp).newPara14
        DataGridView1.Item("Col_Val", 26).Value = Units(iUnit).MdlPara(iApp).newPara15
        DataGridView1.Item("Col_Val", 27).Value = Units(iUnit).MdlPara(iApp).newPara16
        DataGridView1.Item("Col_Val", 28).Value = Units(iUnit).MdlPara(iApp).newPara17
        DataGridView1.Item("Col_Val", 29).Value = Units(iUnit).MdlPara(iApp).newPara18
        DataGridView1.Item("Col_Val", 30).Value = Units(iUnit).MdlPara(iApp).newPara19
        DataGridView1.Item("Col_Val", 31).Value = Units(iUnit).MdlPara(iApp).NumOut

        'disable few cells
        For r = 17 To 31
            ' Rows 17 to 31 are locked, including the output count in row 31.
            DataGridView1.Item("Col_Val", r).Style.ForeColor = Color.DimGray
            DataGridView1.Item("Col_Val", r).ReadOnly = True
        Next

        'display o/p list
        For r = 0 To Units(iUnit).MdlPara(iApp).NumOut - 1
            ' Output rows continue numbering after the fixed rows and are always locked; each
            ' shows one TagOut entry in order.
            DataGridView1.Item("Col_No", NEXT_ROW_OFFSET + r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Desc", NEXT_ROW_OFFSET + r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET + r).Style.BackColor = Color.White
            DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET + r).Style.ForeColor = Color.DimGray
            DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET + r).ReadOnly = True
            DataGridView1.Item("Col_No", NEXT_ROW_OFFSET + r).Value = NEXT_ROW_OFFSET + r + 1
            DataGridView1.Item("Col_Desc", NEXT_ROW_OFFSET + r).Value = AppDesc(NEXT_ROW_OFFSET) + (r + 1).ToString
            DataGridView1.Item("Col_Val", NEXT_ROW_OFFSET + r).Value = Units(iUnit).MdlPara(iApp).TagOut(r)
        Next

    End Sub

End Class
