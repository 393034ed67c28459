' Refreshes the MngrCCP form's status pictures, labels and lists for the current unit,
' Units(CurrentUnitNo), and its current application, MdlPara(CurrentAppNo), so both indexes must
' be set before any routine runs. Each routine builds a tag name, reads it with
' AxDbCommOcxFC71.GetData and takes element 0 of the result. A Nothing result gets a fallback such
' as 0, 2, -99, -999 or "read DB error". Every routine swallows exceptions, so a failure stops
' only the rest of that routine and leaves earlier updates on screen. FreshForm6 and
' FreshContributionList fill the three list boxes, and FreshForm6 also sets their look.
Imports System.Globalization    'for time
Imports unvell.ReoGrid
Imports unvell.ReoGrid.Actions
Imports unvell.ReoGrid.DataFormat
Partial Public Class MngrCCP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shows the unit's whole-breaker checkpoint indicators and the standby breakdown, all read
    ''' from tags under "&lt;UnitName&gt;\WB_STATUS".
    ''' </summary>
    Private Sub FreshForm3()
        Dim iWB_Preset As Integer
        Dim iWB_Value As Integer
        Dim iWB_Sum As Integer
        Dim iDBcP_StndBy As Integer
        Dim ObjValue As Object
        Dim sWBcP_StndBy As String = ""

        Try

            'Whole breaker checkpoint
            ObjValue = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\" & "WB_STATUS.H4")
            If ObjValue Is Nothing Then
                iWB_Preset = 0
            Else
                ' The result is late-bound, so element 0 is converted to Integer here, and a
                ' non-numeric value throws into the empty Catch.
                iWB_Preset = ObjValue(0)
            End If


            ' Only the value 1 lights green, and any other value, including the 0 used when the
            ' read fails, shows yellow.
            If iWB_Preset <> 1 Then
                PictureBox23_DB_Yel.Show()
                PictureBox25_DB_Grn.Hide()
            Else
                PictureBox25_DB_Grn.Show()
                PictureBox23_DB_Yel.Hide()
            End If

            ObjValue = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\" & "WB_STATUS.H3")
            If ObjValue Is Nothing Then
                iWB_Preset = 0
            Else
                iWB_Preset = ObjValue(0)
            End If


            ' The H3 indicator goes green only on the value 3.
            If iWB_Preset <> 3 Then
                PictureBox27_WB_yel.Show()
                PictureBox28_WB_grn.Hide()
            Else
                PictureBox28_WB_grn.Show()
                PictureBox27_WB_yel.Hide()
            End If


            Label31_SubAppNum.Text = "Applications: " & Units(CurrentUnitNo).NumMdl.ToString

            ObjValue = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\" & "WB_STATUS.L3")
            If ObjValue Is Nothing Then
                ' A failed L3 read counts as -99 both in the running sum and in the displayed
                ' text.
                iWB_Sum = -99
                sWBcP_StndBy = iWB_Sum.ToString
            Else
                iWB_Sum = ObjValue(0)
                ' The text keeps L3's raw value, while H5 and L4 are appended later with
                ' fixed-width space gaps.
                sWBcP_StndBy = ObjValue(0)
            End If

            ObjValue = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\" & "WB_STATUS.H5")
            If ObjValue Is Nothing Then
                iWB_Value = -99
                ' iWB_Sum starts as L3 and runs on as the total of L3 + H5 + L4, and iWB_Value
                ' holds the current term.
                iWB_Sum = iWB_Value + iWB_Sum
                sWBcP_StndBy = sWBcP_StndBy & "           " & "-99"
            Else
                iWB_Value = ObjValue(0)
                iWB_Sum = iWB_Value + iWB_Sum
                sWBcP_StndBy = sWBcP_StndBy & "           " & ObjValue(0)
            End If
            ObjValue = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\" & "WB_STATUS.L4")
            If ObjValue Is Nothing Then
                iWB_Value = -99
                iWB_Sum = iWB_Value + iWB_Sum
                sWBcP_StndBy = sWBcP_StndBy & "       " & "-99"
            Else
                iWB_Value = ObjValue(0)
                iWB_Sum = iWB_Value + iWB_Sum
                sWBcP_StndBy = sWBcP_StndBy & "       " & ObjValue(0)
            End If

            ' The remainder is the application count minus L3 + H5 + L4. For example, NumMdl 10
            ' with L3 2, H5 3 and L4 1 gives 4, and each failed read takes 99 off the total.
            iDBcP_StndBy = Units(CurrentUnitNo).NumMdl - iWB_Sum

            ' The label reads as the remainder followed by L3, H5 and L4, so the example above
            ' shows "4       2           3       1".
            Label23_BrkDnAppNum.Text = iDBcP_StndBy.ToString & "       " & sWBcP_StndBy

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the pattern and subsystem indicators for the chosen application, or hides them all when
    ''' its Sts is 3.
    ''' </summary>
    Private Sub FreshForm4()
        'Characteristics of choosen application
        Dim iCurrentAppSts As Integer
        Dim ObjValue As Object
        Dim sMdlName As String = ""

        Try
            ' Underscores become backslashes, so a model named "A_B" reads tags such as
            ' "A\B_STATUS.L4".
            sMdlName = Replace(Units(CurrentUnitNo).MdlPara(CurrentAppNo).NameMdl, "_", "\")

            'Pattern indicator status
            ObjValue = AxDbCommOcxFC71.GetData(sMdlName & "_STATUS" & "." & "L4")
            If ObjValue Is Nothing Then
                ' CurrentPtnSts is a class-level field, so this refresh also leaves the pattern
                ' status for other code in the class; a failed read counts as 0.
                CurrentPtnSts = 0
            Else
                CurrentPtnSts = ObjValue(0)

            End If

            ' Sts 3 hides all three pattern pictures, whatever CurrentPtnSts holds.
            If Units(CurrentUnitNo).MdlPara(CurrentAppNo).Sts = 3 Then
                PictureBox14_PtnInd_Grn.Hide()
                PictureBox12_PtnInd_Yel.Hide()
                PictureBox13_PtnIndRed.Hide()
            Else
                ' 0 shows green, 1 yellow and 2 red, and any other value leaves the pictures as
                ' they were.
                Select Case CurrentPtnSts
                    Case 0
                        PictureBox14_PtnInd_Grn.Show()
                        PictureBox12_PtnInd_Yel.Hide()
                        PictureBox13_PtnIndRed.Hide()
                    Case 1
                        PictureBox14_PtnInd_Grn.Hide()
                        PictureBox12_PtnInd_Yel.Show()
                        PictureBox13_PtnIndRed.Hide()
                    Case 2
                        PictureBox14_PtnInd_Grn.Hide()
                        PictureBox12_PtnInd_Yel.Hide()
                        PictureBox13_PtnIndRed.Show()
                End Select
            End If


            'Subsystem indicator status
            If Units(CurrentUnitNo).MdlPara(CurrentAppNo).Sts = 3 Then
                PictureBox17_SSInd_Grn.Hide()
                PictureBox15_SSInd_yel.Hide()
                PictureBox16_SSInd_Red.Hide()
            Else
                ' L3 is read only when Sts is not 3, and a failed read counts as 2, which shows
                ' red.
                ObjValue = AxDbCommOcxFC71.GetData(sMdlName & "_STATUS" & "." & "L3")
                If ObjValue Is Nothing Then
                    iCurrentAppSts = 2
                Else
                    iCurrentAppSts = ObjValue(0)

                End If

                Select Case iCurrentAppSts
                    Case 0
                        PictureBox17_SSInd_Grn.Show()
                        PictureBox15_SSInd_yel.Hide()
                        PictureBox16_SSInd_Red.Hide()
                    Case 1
                        PictureBox17_SSInd_Grn.Hide()
                        PictureBox15_SSInd_yel.Show()
                        PictureBox16_SSInd_Red.Hide()
                    Case 2
                        PictureBox17_SSInd_Grn.Hide()
                        PictureBox15_SSInd_yel.Hide()
                        PictureBox16_SSInd_Red.Show()

                End Select
            End If


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Fills the application's descriptive labels: titles, mode, run status, scan settings,
    ''' trigger, elapsed time, STUP state, input count, position and opt point.
    ''' </summary>
    Private Sub FreshForm5()
        Dim AppName As String
        Dim trigNo As Integer
        Dim ObjValue As Object
        Dim sMdlName As String = ""
        Dim sOne As String
        Dim dOne As Double

        Try
            sMdlName = Replace(Units(CurrentUnitNo).MdlPara(CurrentAppNo).NameMdl, "_", "\")

            'call appmodel number in unit and show its title     
            Label9_AppTitle.Text = "Application: " & Units(CurrentUnitNo).MdlPara(CurrentAppNo).NameMdl

            ' The project name comes from the "MASCOT\<UnitName>_STS.DESC" tag, and a single space
            ' is used when it can't be read.
            ObjValue = AxDbCommOcxFC71.GetData("MASCOT\" & Units(CurrentUnitNo).UnitName & "_STS.DESC")
            If ObjValue Is Nothing Then
                AppName = " "

            Else
                AppName = ObjValue(0).ToString()
            End If

            Label2_prjTitle.Text = AppName & " " & Units(CurrentUnitNo).UnitDesc & " " & _
                                   Units(CurrentUnitNo).UnitName & " Advanced Pattern Management System"

            'Mode: Emulation/ simulation
            If DebugDC = "T" Then
                Label52_mode.Text = "Mode: Emulation"
            Else
                Label52_mode.Text = "Mode: Actual"
            End If


            'update status: run/ hold/ init
            Label53_AppMdlSts.Text = "Status: " & Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableRun

            'picture rub
            If Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableRun = "RUN" Then
                PictureBox11_AppMdlSts_gry.Hide()
                PictureBox9_AppMdlSts_grn.Show()
            Else
                PictureBox11_AppMdlSts_gry.Show()
                PictureBox9_AppMdlSts_grn.Hide()

            End If

            Label64_ScanRate.Text = "Scan rate: " & Units(CurrentUnitNo).MdlPara(CurrentAppNo).ScanRate
            Label65_Offset.Text = "Offset: " & Units(CurrentUnitNo).MdlPara(CurrentAppNo).ScanOffset


            ' TriggerNo is 1-based, so TagOut(trigNo - 1) is the trigger's output tag, and a
            ' TriggerNo of 0 throws here.
            trigNo = Units(CurrentUnitNo).MdlPara(CurrentAppNo).TriggerNo

            'threshold of trigger value
            Label54_StupCond.Text = "Symbol tag of STUP status: " & _
                            Units(CurrentUnitNo).MdlPara(CurrentAppNo).TagOut(trigNo - 1) & "" & "   = "

            Label50_Trigger.Text = "1. Threshold of STUP symbol " & _
                            Units(CurrentUnitNo).MdlPara(CurrentAppNo).TagOut(trigNo - 1) & "" & " >"

            ' Numbers are cut to their first 6 characters, so 12.34567 shows as "12.345".
            TextBox1_Trigger.Text = Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo). _
                            TriggerVal.ToString, 6)

            ObjValue = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).MdlPara(CurrentAppNo).TagOut(trigNo - 1))
            If ObjValue Is Nothing Then
                ' The number is assigned to a String, so the fallback text is "-999".
                sOne = -999
            Else
                sOne = Microsoft.VisualBasic.Left(ObjValue(0).ToString, 6)
            End If

            ' This finishes the label started above, appending the trigger tag's current value
            ' after "= ".
            Label54_StupCond.Text = Label54_StupCond.Text & "" & sOne
            'Threshold of transition status
            TextBox1_Transition.Text = Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo). _
                                 InitLength.ToString, 5)

            'process elapsed time
            ObjValue = AxDbCommOcxFC71.GetData(sMdlName & "_ALMIND" & "." & "HH")
            ' The elapsed time is read from "_ALMIND.HH", and the same ObjValue is used again
            ' below for the STUP state.
            If ObjValue Is Nothing Then
                sOne = -999
            Else
                sOne = Microsoft.VisualBasic.Left(ObjValue(0).ToString, 6)
            End If

            Label22_ElapsedTime.Text = "Elapsed time (minutes): " & sOne


            'see if process STUP
            dOne = If(ObjValue Is Nothing, sOne, ObjValue(0))
            ' dOne is the elapsed-time value itself, or -999 from the fallback text. For example,
            ' 0.5 gives "Starting ...", while 0 or -999 gives "Started".
            If dOne > 0.01 Then
                Label9_STUPsts.Text = "Process STUP status: Starting ..."
            ElseIf dOne < 0.01 Then
                Label9_STUPsts.Text = "Process STUP status: Started"
            Else
                Label9_STUPsts.Text = "Process STUP status: SHDN or STNBY"
            End If


            ' The "Process Inputs" count shows NumOut, which also bounds the list loops in the
            ' routines below.
            Label21_OutNum.Text = "Process Inputs: " & _
                Units(CurrentUnitNo).MdlPara(CurrentAppNo).NumOut

            'Post name
            Label37_PosionName.Text = "Position: " & _
                Units(CurrentUnitNo).PositionName(Units(CurrentUnitNo).MdlPara(CurrentAppNo).PositionNo - 1)

            'Origin point coordinate 
            Label42_OptCoord.Text = "Opt point (" & Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(0).ToString, 6) & _
                                 ", " & Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(1).ToString, 6) & _
                                 ", " & Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(2).ToString, 6) & _
                                 ")"
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Shows the box border values, the average score and the pattern contribution list, then sets
    ''' the look of all three list boxes from Sts.
    ''' </summary>
    Private Sub FreshForm6()
        Dim I As Integer
        Dim ObjValue As Object
        Dim dOne As Double
        Dim sMdlName As String
        Dim sOne As String = ""

        Try

            ' BoxBorder(0) to (2) fill the X, Y and Z boxes, each cut to 6 characters.
            TextBox1_X.Text = Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0).ToString, 6)
            TextBox2_Y.Text = Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1).ToString, 6)
            TextBox3_Z.Text = Microsoft.VisualBasic.Left(Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2).ToString, 6)

            sMdlName = Replace(Units(CurrentUnitNo).MdlPara(CurrentAppNo).NameMdl, "_", "\")
            'clear whatever in listbox1_pattern list
            ListBox1_Ptn.Items.Clear()

            'Read average score
            ObjValue = AxDbCommOcxFC71.GetData(sMdlName & "_PC1" & "." & "HH")
            If ObjValue Is Nothing Then
                dOne = -999

            Else
                dOne = ObjValue(0)
            End If

            ' The score is cut to 5 characters before the percent sign, so 87.654 shows "87.65%"
            ' and a failed read shows "-999%".
            Label34_AveScore.Text = Microsoft.VisualBasic.Left(dOne.ToString, 5) & "%"

            ' One entry is added per output, with tags numbered from 1 as "_NCTB1", "_NCTB2" and
            ' so on. A NumOut of 0 or less leaves the list empty.
            For I = 0 To Units(CurrentUnitNo).MdlPara(CurrentAppNo).NumOut - 1

                'add pattern contribution to list
                ObjValue = AxDbCommOcxFC71.GetData(sMdlName & "_NCTB" & I + 1 & "." & "DESC")
                If ObjValue Is Nothing Then
                    sOne = "read DB error"
                Else
                    ' "__" becomes seven spaces and each "(" gets two spaces before it, so
                    ' "T__(1.2)" becomes "T" and nine spaces, then "(1.2)".
                    sOne = Replace(ObjValue(0).ToString, "__", "       ")
                End If

                sOne = Replace(sOne, "(", "  (")

                ListBox1_Ptn.Items.Add(CStr(I + 1) + "     " + sOne)

            Next I


            ' Sts 3 greys out all three lists and drops their scrollbars, including the two lists
            ' filled by FreshContributionList.
            If Units(CurrentUnitNo).MdlPara(CurrentAppNo).Sts = 3 Then
                ListBox1_Ptn.BackColor = Color.DimGray
                ListBox2_SS.BackColor = Color.DimGray
                ListBox3_Opt.BackColor = Color.DimGray
                ListBox1_Ptn.HorizontalScrollbar = False
                ListBox1_Ptn.ScrollAlwaysVisible = False
                ListBox2_SS.HorizontalScrollbar = False
                ListBox2_SS.ScrollAlwaysVisible = False
                ListBox3_Opt.HorizontalScrollbar = False
                ListBox3_Opt.ScrollAlwaysVisible = False

            Else
                ListBox1_Ptn.BackColor = System.Drawing.SystemColors.Window
                ListBox2_SS.BackColor = System.Drawing.SystemColors.Window
                ListBox3_Opt.BackColor = System.Drawing.SystemColors.Window
                ListBox1_Ptn.HorizontalScrollbar = True
                ListBox1_Ptn.ScrollAlwaysVisible = True
                ListBox2_SS.HorizontalScrollbar = True
                ListBox2_SS.ScrollAlwaysVisible = True
                ListBox3_Opt.HorizontalScrollbar = True
                ListBox3_Opt.ScrollAlwaysVisible = True
            End If


        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the subsystem list from "_DCTB&lt;n&gt;.DESC" and the opt point list from
    ''' "_OCTB&lt;n&gt;.DESC", one entry per output numbered from 1.
    ''' </summary>
    Private Sub FreshContributionList()
        Dim I As Integer
        Dim ObjValue As Object
        Dim dOne As Double = 0.0
        Dim sMdlName As String
        Dim sOne As String

        Try
            sMdlName = Replace(Units(CurrentUnitNo).MdlPara(CurrentAppNo).NameMdl, "_", "\")

            ListBox2_SS.Items.Clear()

            ListBox3_Opt.Items.Clear()
            For I = 0 To Units(CurrentUnitNo).MdlPara(CurrentAppNo).NumOut - 1

                ObjValue = AxDbCommOcxFC71.GetData(sMdlName & "_DCTB" & I + 1 & "." & "DESC")
                If ObjValue Is Nothing Then
                    sOne = "read DB error"
                Else
                    sOne = Replace(ObjValue(0).ToString, "__", "       ")
                End If
                ' The same spacing as the pattern list is used, so both list boxes line up.
                sOne = Replace(sOne, "(", "  (")
                ListBox2_SS.Items.Add(CStr(I + 1) + "     " + sOne)
            Next I

            'add opt point contribution to SS        
            For I = 0 To Units(CurrentUnitNo).MdlPara(CurrentAppNo).NumOut - 1

                ObjValue = AxDbCommOcxFC71.GetData(sMdlName & "_OCTB" & I + 1 & "." & "DESC")
                If ObjValue Is Nothing Then
                    sOne = "read DB error"
                Else
                    ' "__(" is collapsed first, so "T__(1.2)" ends up as "T  (1.2)". Any other
                    ' "__" still becomes seven spaces below.
                    sOne = Replace(ObjValue(0).ToString, "__(", "(")
                End If
                sOne = Replace(sOne, "__", "       ")
                sOne = Replace(sOne, "(", "  (")
                ListBox3_Opt.Items.Add(CStr(I + 1) + "     " + sOne)
            Next I
        Catch ex As Exception

        End Try
    End Sub

End Class
