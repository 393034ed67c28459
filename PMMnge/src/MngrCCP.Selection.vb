' Drives the selection side of the form: three combo boxes pick a unit, a model/app within it and
' an output variable. Each pick stores its index in CurrentUnitNo, CurrentAppNo or CurrentVarNo
' before refilling the next list and the two parameter grids from Units(...).MdlPara(...). Setting
' SelectedIndex to 0 after clearing a list raises that list's change event, so InitUnitList
' cascades through InitAppList, InitVarList, FreshPtnPara and FreshInputPara. Timer1 is paused
' around each reload and otherwise ticks once a minute. The download button copies grid and text
' box values back into the same model entry, saves the project and runs the deploy program on the
' saved configuration.
Imports System.Windows.Forms
Imports PMMnge.PMMngeModule

Partial Public Class MngrCCP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Create table entries for Input Parameters grid
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FreshInputPara()
        Dim EnableROC As String
        Dim EnableOprLmt As String
        Dim OprLmtYN As String
        Dim EnableStandardization As String

        Try
            ' Seven fixed rows: rows 3 and 5 are read-only caption rows that name the columns of
            ' the blank-headed value rows 4 and 6 beneath them. Every cell is addressed as
            ' Item(column, row).
            DataGridView2_input.RowCount = 7

            DataGridView2_input.Rows(0).HeaderCell.Value = "ROC"
            DataGridView2_input.Rows(1).HeaderCell.Value = "EngRange"
            DataGridView2_input.Rows(2).HeaderCell.Value = "OprRange"
            DataGridView2_input.Rows(3).HeaderCell.Value = "Dynamic"
            DataGridView2_input.Rows(4).HeaderCell.Value = ""
            DataGridView2_input.Rows(5).HeaderCell.Value = "WMA"
            DataGridView2_input.Rows(6).HeaderCell.Value = ""

            'ROC
            EnableROC = Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableROC(CurrentVarNo)
            ' IIf returns Object, so the result is converted back to String. Only "T" shows as
            ' "Y"; anything else, including an empty flag, shows as "N".
            EnableROC = IIf(EnableROC = "T", "Y", "N")
            DataGridView2_input.Item(0, 0).Value = EnableROC
            ' Numbers are shown as at most eight characters of their ToString text, so 0.123456789
            ' shows as "0.123456", while a shorter value such as 12.5 is left whole.
            DataGridView2_input.Item(1, 0).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).RocUpLmt(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(2, 0).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).RocDwnLmt(CurrentVarNo).ToString, 8)
            ' The duration is shown untruncated, unlike the limits beside it.
            DataGridView2_input.Item(3, 0).Value = Units(CurrentUnitNo).MdlPara(CurrentAppNo).RocDuration(CurrentVarNo)

            'Oper Range
            DataGridView2_input.Item(0, 1).Value = "X"
            ' Row 1 has no enable flag, so its first cell holds a grey read-only placeholder "X";
            ' the same marker fills the unused slots in both grids.
            DataGridView2_input.Item(0, 1).ReadOnly = True
            DataGridView2_input.Item(0, 1).Style.BackColor = Color.Gainsboro
            EnableOprLmt = Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableOprLmt(CurrentVarNo)
            EnableStandardization = Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableStandardization(CurrentVarNo)
            ' Column 3 of row 1 shows the standardization letter (N, L, E or S) that the loader, the
            ' application panel and the saver keep. OprLmtYN is "Y" only for EnableOprLmt "T".
            OprLmtYN = IIf(EnableOprLmt = "T", "Y", "N")
            ' Row 1 carries the engineering high and low limits; the operating limits and the
            ' optimum value go on row 2 beside the flag computed above.
            DataGridView2_input.Item(1, 1).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).EngHiLmt(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(2, 1).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).EngLoLmt(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(3, 1).Value = EnableStandardization

            'Operating Range
            DataGridView2_input.Item(0, 2).Value = OprLmtYN
            DataGridView2_input.Item(1, 2).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OprHiLmt(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(2, 2).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OprLoLmt(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(3, 2).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptVal(CurrentVarNo).ToString, 8)

            'Dynamic
            DataGridView2_input.Rows(3).ReadOnly = True
            ' The whole row is read-only, so these captions only label the delay and filter values
            ' in row 4. The grey fill is set cell by cell because ReadOnly does not change a
            ' cell's colour.
            DataGridView2_input.Item(0, 3).Value = "Delay"
            DataGridView2_input.Item(1, 3).Value = "LP"
            DataGridView2_input.Item(2, 3).Value = "HP"
            DataGridView2_input.Item(3, 3).Value = "X"

            DataGridView2_input.Item(0, 3).Style.BackColor = Color.Gainsboro
            DataGridView2_input.Item(1, 3).Style.BackColor = Color.Gainsboro
            DataGridView2_input.Item(2, 3).Style.BackColor = Color.Gainsboro
            DataGridView2_input.Item(3, 3).Style.BackColor = Color.Gainsboro

            DataGridView2_input.Item(0, 4).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).DelayTime(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(1, 4).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlfaLP(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(2, 4).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlfaHP(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(3, 4).Value = "X"
            ' Column 3 of row 4 has no value, so only this cell is locked and the other three row
            ' 4 cells stay editable.
            DataGridView2_input.Item(3, 4).ReadOnly = True
            DataGridView2_input.Item(3, 4).Style.BackColor = Color.Gainsboro

            ' Same caption pattern for row 6, which holds the window time and the max and min
            ' weights under the captions Length, Wt.0 and Wt.n.
            DataGridView2_input.Rows(5).ReadOnly = True
            DataGridView2_input.Item(0, 5).Value = "Length"
            DataGridView2_input.Item(1, 5).Value = "Wt.0"
            DataGridView2_input.Item(2, 5).Value = "Wt.n"
            DataGridView2_input.Item(3, 5).Value = "X"

            DataGridView2_input.Item(0, 5).Style.BackColor = Color.Gainsboro
            DataGridView2_input.Item(1, 5).Style.BackColor = Color.Gainsboro
            DataGridView2_input.Item(2, 5).Style.BackColor = Color.Gainsboro
            DataGridView2_input.Item(3, 5).Style.BackColor = Color.Gainsboro

            DataGridView2_input.Item(0, 6).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).WmaTime(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(1, 6).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).MaxWmaWeight(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(2, 6).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).MinWmaWeight(CurrentVarNo).ToString, 8)
            DataGridView2_input.Item(3, 6).Value = "X"
            DataGridView2_input.Item(3, 6).ReadOnly = True
            DataGridView2_input.Item(3, 6).Style.BackColor = Color.Gainsboro

        Catch ex As Exception
            ' Any exception, for instance an index past the end of a per-variable array, ends the
            ' fill without a message, leaving the cells written so far and the rest as they were.
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Create table entries for Nonlinear Patterns Block
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FreshPtnPara()

        ' Four rows, one per block, and seven columns: filter, DB value, ETA time, pre-alarm
        ' limit, alarm limit, comp and zero. ReadDataGridViewPtn reads back the same cells, so a
        ' layout change must be made in both methods.
        DataGridView1_Ptn.RowCount = 4
        DataGridView1_Ptn.Rows(0).HeaderCell.Value = "Operation"
        DataGridView1_Ptn.Rows(1).HeaderCell.Value = "Stability"
        DataGridView1_Ptn.Rows(2).HeaderCell.Value = "Optimization"
        DataGridView1_Ptn.Rows(3).HeaderCell.Value = "ETA"

        'Filter
        DataGridView1_Ptn.Item(0, 0).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertFilter.ToString, 6)
        DataGridView1_Ptn.Item(0, 1).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSFilter.ToString, 6)
        DataGridView1_Ptn.Item(0, 2).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OPTFilter.ToString, 6)
        DataGridView1_Ptn.Item(0, 3).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredFilter.ToString, 6)

        ' The Operation row has no DB value.
        DataGridView1_Ptn.Item(1, 0).Value = "X"
        DataGridView1_Ptn.Item(1, 0).ReadOnly = True
        DataGridView1_Ptn.Item(1, 0).Style.BackColor = Color.Gainsboro

        DataGridView1_Ptn.Item(1, 1).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSDB.ToString, 6)
        DataGridView1_Ptn.Item(1, 2).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OPTDB.ToString, 6)
        DataGridView1_Ptn.Item(1, 3).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredDB.ToString, 6)

        'ETA
        DataGridView1_Ptn.Columns(2).ReadOnly = True
        ' Column 2 is locked as a whole, and only the ETA row cell is unlocked below, since a
        ' cell's own ReadOnly = False overrides the column setting. The three X cells here rely on
        ' the column lock alone.
        DataGridView1_Ptn.Item(2, 0).Value = "X"
        DataGridView1_Ptn.Item(2, 0).Style.BackColor = Color.Gainsboro

        DataGridView1_Ptn.Item(2, 1).Value = "X"
        DataGridView1_Ptn.Item(2, 1).Style.BackColor = Color.Gainsboro

        DataGridView1_Ptn.Item(2, 2).Value = "X"
        DataGridView1_Ptn.Item(2, 2).Style.BackColor = Color.Gainsboro

        DataGridView1_Ptn.Item(2, 3).ReadOnly = False
        DataGridView1_Ptn.Item(2, 3).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredMaxTime.ToString, 6)

        'Pre-Alarm
        DataGridView1_Ptn.Item(3, 0).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertAlmPreLmt.ToString, 6)
        DataGridView1_Ptn.Item(3, 1).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSPreAlmLmt.ToString, 6)
        ' Optimization has no pre-alarm or alarm limit, so both of its cells in columns 3 and 4
        ' are locked placeholders.
        DataGridView1_Ptn.Item(3, 2).Value = "X"
        DataGridView1_Ptn.Item(3, 2).ReadOnly = True
        DataGridView1_Ptn.Item(3, 2).Style.BackColor = Color.Gainsboro
        DataGridView1_Ptn.Item(3, 3).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredTPreAlmLmt.ToString, 6)

        'Alarm
        DataGridView1_Ptn.Item(4, 0).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertAlmLmt.ToString, 6)
        DataGridView1_Ptn.Item(4, 1).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSAlmLmt.ToString, 6)
        DataGridView1_Ptn.Item(4, 2).Value = "X"
        DataGridView1_Ptn.Item(4, 2).ReadOnly = True
        DataGridView1_Ptn.Item(4, 2).Style.BackColor = Color.Gainsboro
        DataGridView1_Ptn.Item(4, 3).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredTAlmLmt.ToString, 6)

        DataGridView1_Ptn.Item(5, 0).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertComp.ToString, 6)
        DataGridView1_Ptn.Item(5, 1).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSComp.ToString, 6)
        DataGridView1_Ptn.Item(5, 2).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OPTComp.ToString, 6)
        ' Only the ETA row lacks a comp value.
        DataGridView1_Ptn.Item(5, 3).Value = "X"
        DataGridView1_Ptn.Item(5, 3).ReadOnly = True
        DataGridView1_Ptn.Item(5, 3).Style.BackColor = Color.Gainsboro


        ' Column 6 follows the column 2 pattern: it is locked as a whole, and only the Operation
        ' row's zero value is reopened for editing.
        DataGridView1_Ptn.Columns(6).ReadOnly = True
        DataGridView1_Ptn.Item(6, 0).ReadOnly = False
        DataGridView1_Ptn.Item(6, 0).Value = Strings.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertZero.ToString, 6)
        DataGridView1_Ptn.Item(6, 1).Value = "X"
        DataGridView1_Ptn.Item(6, 1).Style.BackColor = Color.Gainsboro
        DataGridView1_Ptn.Item(6, 2).Value = "X"
        DataGridView1_Ptn.Item(6, 2).Style.BackColor = Color.Gainsboro
        DataGridView1_Ptn.Item(6, 3).Value = "X"
        DataGridView1_Ptn.Item(6, 3).Style.BackColor = Color.Gainsboro
    End Sub

    ''' <summary>
    ''' Update PV status during CCP start
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Stopping first keeps another tick from queuing while the refresh runs. Every path below,
        ' including the exception path, restarts the timer at 60000 ms (one minute), whatever
        ' interval it started with.
        Timer1.Stop()
        Try
            ' The first tick after start runs the full RefreshAll once and clears FirstRun; later
            ' ticks only call FreshBox.
            If FirstRun Then
                Form1.ShowMsg("CCP Started.")
                RefreshAll()
                FirstRun = False
                Timer1.Interval = 60000
                Timer1.Start()
            Else
                FreshBox()
                Timer1.Interval = 60000
                Timer1.Start()
            End If
        Catch ex As Exception
            ' A failed refresh is swallowed so that polling resumes on the next minute.
            Timer1.Interval = 60000
            Timer1.Start()
        End Try
    End Sub

    ''' <summary>
    ''' Initialize Unit combobox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitUnitList()
        Dim iUnit As Integer
        CurrentUnitNo = 0
        ComboBox1_unit.Items.Clear()
        For iUnit = 0 To NumUnit - 1
            ComboBox1_unit.Items.Add(Units(iUnit).UnitName)
        Next
        ' Clear left SelectedIndex at -1, so selecting 0 raises ComboBox1_SelectedIndexChanged and
        ' with it the app, variable and grid reloads. NumUnit must be at least 1, or this
        ' assignment throws.
        ComboBox1_unit.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Initialize Model/App combobox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitAppList()
        Dim appSts As Integer
        Dim iModel As Integer
        Dim stsData As Object
        Dim tmparr() As String
        Dim StsString() As String
        ' Status codes 0 to 3 index this array, giving the letter shown in front of each app name.
        StsString = {"N", "P", "A", "S"}
        CurrentAppNo = 0
        ComboBox4_App.Items.Clear()
        For iModel = 0 To Units(CurrentUnitNo).NumMdl - 1
            ' The displayed name is the second underscore-separated piece of NameMdl.
            tmparr = Split(Units(CurrentUnitNo).MdlPara(iModel).NameMdl, "_")

            ' The status tag is NameMdl with underscores turned into backslashes plus
            ' "_STATUS.PV", so "U1_APP" reads "U1\APP_STATUS.PV". Only element 0 of the returned
            ' data is used.
            stsData = AxDbCommOcxFC71.GetData(Replace(Units(CurrentUnitNo).MdlPara(iModel).NameMdl, "_", "\") + "_STATUS.PV")
            If stsData Is Nothing Then
                ' No data counts as status 3.
                appSts = 3
            Else
                appSts = stsData(0)
            End If
            ' Out-of-range codes fold into 3 so the StsString lookup stays in bounds; 7 or -1
            ' shows as "S". The clamped code is also stored on the model in Sts.
            appSts = IIf(appSts > 3 Or appSts < 0, 3, appSts)
            Units(CurrentUnitNo).MdlPara(iModel).Sts = appSts

            ComboBox4_App.Items.Add("(" & StsString(appSts) & ") " + tmparr(1))
        Next
        ' Raises ComboBox4_App_SelectedIndexChanged, which selects app 0 and reloads its variables
        ' and grids.
        ComboBox4_App.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Initialize Input/Output combobox
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitVarList()
        Dim iVar As Integer
        CurrentVarNo = 0
        ComboBox3_Input.Items.Clear()
        ' Only the output tags (NumOut, TagOut) are listed, so CurrentVarNo indexes the
        ' per-variable arrays read by FreshInputPara.
        For iVar = 0 To Units(CurrentUnitNo).MdlPara(CurrentAppNo).NumOut - 1
            ComboBox3_Input.Items.Add(Units(CurrentUnitNo).MdlPara(CurrentAppNo).TagOut(iVar))
        Next
        ' Raises ComboBox3_Input_SelectedIndexChanged and thus FreshInputPara for variable 0; an
        ' app with no outputs makes this assignment throw.
        ComboBox3_Input.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Show down down when Unit is selected; Re-create Model/App list
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1_unit.SelectedIndexChanged
        ' The timer is held off while the lists are rebuilt, so a tick cannot refresh with a
        ' half-updated set of indexes.
        Timer1.Stop()
        Label2_loading.Visible = True
        ' DoEvents lets the loading label paint before the sleeps and the blocking reloads that
        ' follow on the UI thread.
        Application.DoEvents()
        Threading.Thread.Sleep(100)
        ProgressBar1.Value = 10
        ProgressBar1.Visible = True
        Threading.Thread.Sleep(200)
        CurrentUnitNo = ComboBox1_unit.SelectedIndex
        ' InitAppList cascades into the app and variable handlers, each of which stops and
        ' restarts Timer1 itself.
        InitAppList()
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Update PV Status when the ComboBox is opened.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBox4_App_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4_App.DropDown
        Dim appSts As Integer
        Dim iModel As Integer
        Dim stsData As Object
        Dim tmparr() As String
        Dim StsString() As String
        StsString = {"N", "P", "A", "S"}

        ' Repeats the status read of InitAppList but rewrites the existing items in place by
        ' index, keeping the current selection. It relies on the list still holding NumMdl items
        ' for the current unit.
        For iModel = 0 To Units(CurrentUnitNo).NumMdl - 1
            tmparr = Split(Units(CurrentUnitNo).MdlPara(iModel).NameMdl, "_")

            stsData = AxDbCommOcxFC71.GetData(Replace(Units(CurrentUnitNo).MdlPara(iModel).NameMdl, "_", "\") + "_STATUS.PV")
            If stsData Is Nothing Then
                appSts = 3
            Else
                appSts = stsData(0)
            End If
            appSts = IIf(appSts > 3 Or appSts < 0, 3, appSts)
            Units(CurrentUnitNo).MdlPara(iModel).Sts = appSts

            ComboBox4_App.Items(iModel) = "(" & StsString(appSts) & ") " + tmparr(1)
        Next
    End Sub

    ''' <summary>
    ''' Initialize all parameters when Model/App is selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBox4_App_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox4_App.SelectedIndexChanged
        Timer1.Stop()
        Label2_loading.Visible = True
        Application.DoEvents()
        Threading.Thread.Sleep(100)
        ProgressBar1.Value = 30
        ProgressBar1.Visible = True
        Threading.Thread.Sleep(200)
        ' The order matters: the app index must be stored before InitVarList and the grid fills
        ' read MdlPara(CurrentAppNo). InitVarList itself triggers FreshInputPara through its own
        ' selection change.
        CurrentAppNo = ComboBox4_App.SelectedIndex
        InitVarList()
        ProgressBar1.Value = 50
        Threading.Thread.Sleep(200)
        FreshPtnPara()
        ' RefreshAll runs only after both grids are filled for the new app.
        RefreshAll()
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Initialize all parameters when InputOutput is selected
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBox3_Input_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox3_Input.SelectedIndexChanged
        Timer1.Stop()
        ' Only the input grid depends on the variable, so the pattern grid is left as it is.
        CurrentVarNo = ComboBox3_Input.SelectedIndex
        FreshInputPara()
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Read current parameters setting from cells
    ''' Call CCP Deploy program to save new parameters
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_download_Click(sender As System.Object, e As System.EventArgs) Handles Button1_download.Click

        Timer1.Stop()

        Try
            ' Grid and text box values are written into the current model entry before saving, so
            ' SavePrj sees the edits. A cell or text box that cannot convert to its field's type
            ' throws and lands in the Catch.
            ReadDataGridViewPtn()
            ReadDataGridViewInput()

            Units(CurrentUnitNo).MdlPara(CurrentAppNo).TriggerVal = TextBox1_Trigger.Text
            Units(CurrentUnitNo).MdlPara(CurrentAppNo).InitLength = TextBox1_Transition.Text
            Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0) = TextBox1_X.Text
            Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1) = TextBox2_Y.Text
            Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2) = TextBox3_Z.Text

            ' SavePrj reports success with the string "ok"; any other result shows the failure
            ' message and skips the deploy.
            If SavePrj(PrjPath, PrjCfgName, PrjName, False) = "ok" Then
                ' Both paths are wrapped in double quotes so spaces survive on the command line.
                ' Wait = True blocks the form until the deploy program exits, and only then is the
                ' timer restarted.
                Shell("""" & IO.Path.Combine(StartupPath, "PMMngrDeploy.exe") & """ """ & IO.Path.Combine(PrjPath, PrjCfgName) & """", AppWinStyle.NormalFocus, True)
            Else
                MsgBox("New parameters download FAILED !" + vbNewLine + """" + IO.Path.Combine(StartupPath, "PMMngrDeploy.exe") + """ """ + IO.Path.Combine(PrjPath, PrjCfgName) + """", vbInformation, "GALLENEX CCP")
                Timer1.Start()
                Exit Sub
            End If

        Catch ex As Exception
            ' The same message covers an exception while reading, saving or launching.
            MsgBox("New parameters download FAILED !" + vbNewLine + """" + IO.Path.Combine(StartupPath, "PMMngrDeploy.exe") + """ """ + IO.Path.Combine(PrjPath, PrjCfgName) + """", vbInformation, "GALLENEX CCP")
        End Try
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Read nonlinear pattern data from spreadsheet
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadDataGridViewPtn()

        ' Re-applies the layout from FreshPtnPara; with four rows already present, the cell values
        ' are untouched.
        DataGridView1_Ptn.RowCount = 4
        DataGridView1_Ptn.Rows(0).HeaderCell.Value = "Operation"
        DataGridView1_Ptn.Rows(1).HeaderCell.Value = "Stability"
        DataGridView1_Ptn.Rows(2).HeaderCell.Value = "Optimization"
        DataGridView1_Ptn.Rows(3).HeaderCell.Value = "ETA"

        ' Reads back exactly the editable cells filled by FreshPtnPara, skipping the X
        ' placeholders. Each Object cell value is converted implicitly to the field's type.
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertFilter = DataGridView1_Ptn.Item(0, 0).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSFilter = DataGridView1_Ptn.Item(0, 1).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).OPTFilter = DataGridView1_Ptn.Item(0, 2).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredFilter = DataGridView1_Ptn.Item(0, 3).Value

        Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSDB = DataGridView1_Ptn.Item(1, 1).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).OPTDB = DataGridView1_Ptn.Item(1, 2).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredDB = DataGridView1_Ptn.Item(1, 3).Value

        Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredMaxTime = DataGridView1_Ptn.Item(2, 3).Value

        Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertAlmPreLmt = DataGridView1_Ptn.Item(3, 0).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSPreAlmLmt = DataGridView1_Ptn.Item(3, 1).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredTPreAlmLmt = DataGridView1_Ptn.Item(3, 3).Value

        Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertAlmLmt = DataGridView1_Ptn.Item(4, 0).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSAlmLmt = DataGridView1_Ptn.Item(4, 1).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).PredTAlmLmt = DataGridView1_Ptn.Item(4, 3).Value

        Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertComp = DataGridView1_Ptn.Item(5, 0).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).SSComp = DataGridView1_Ptn.Item(5, 1).Value
        Units(CurrentUnitNo).MdlPara(CurrentAppNo).OPTComp = DataGridView1_Ptn.Item(5, 2).Value

        Units(CurrentUnitNo).MdlPara(CurrentAppNo).AlertZero = DataGridView1_Ptn.Item(6, 0).Value

    End Sub

End Class
