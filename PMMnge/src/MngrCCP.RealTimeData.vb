' Pulls live values from the real-time database control for the current unit and application. It
' keeps a rolling history of the three PC readings and of their screen coordinates, and redraws
' the 3D box with trail points, a header picture and guide lines. MngrCCP_Load connects through
' ConnectDBok, lays out the indicator labels and starts Timer1. RefreshAll clears the history
' arrays and calls FreshBox, which calls getData_DB before drawing; getData_DB fills the text
' labels and then calls the FreshForm refreshers in a fixed order. All history arrays share the
' bound numHist, with index 0 holding the newest entry.
Imports System.Drawing.Drawing2D

Partial Public Class MngrCCP
    Inherits Form


    ''' <summary>
    ''' Reads each tag for the current unit and application with one GetData call and writes the
    ''' results into PC and the labels. A read returning Nothing falls back to a fixed placeholder
    ''' for that tag instead of failing. Any exception skips the remaining reads and the FreshForm
    ''' calls, leaving the labels partly updated.
    ''' </summary>
    Public Sub getData_DB()

        Dim currHist As Integer, vCurrHist As Integer
        Dim tmpData(2) As Double, tmpFindInfo As Object
        Dim HistSplit() As String, tempstr As String

        Dim A As Graphics = PictureBox_WB.CreateGraphics
        Dim tmpNum As Integer
        Dim ReadCoor(1) As Integer, WriteCoor(1) As Integer
        Dim p1 As Pen, tmpData2(2) As Double
        Dim tmpDataArray() As Double, tmpData1 As Double
        Dim tmpTStr As String

        p1 = New Pen(Color.White, 2)

        Try


            ' The tag prefix is the model name with each underscore turned into a backslash, so a
            ' NameMdl of "U1_M1" yields tags such as "U1\M1_PC1.PV".
            tempstr = Replace(Units(CurrentUnitNo).MdlPara(CurrentAppNo).NameMdl, "_", "\")

            'pc history points
            For currHist = 0 To 2

                ' Only the first element of the returned array is used. When the read returns
                ' Nothing, tmpData keeps its initial 0, so a missing PC still pushes 0 into the
                ' history.
                tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_PC" & currHist + 1 & ".PV")

                If (tmpFindInfo Is Nothing) Then
                Else
                    tmpData(currHist) = tmpFindInfo(0)

                End If

            Next

            For currHist = 0 To 2

                ' Shifts each PC row one slot older, walking down from numHist so every slot is
                ' copied before it is overwritten. With numHist = 3 the copies run 3←2, 2←1, 1←0,
                ' and slot 0 then takes the new reading. The second dimension of PC must reach
                ' numHist.
                For vCurrHist = numHist To 1 Step -1

                    PC(currHist, vCurrHist) = PC(currHist, vCurrHist - 1)
                Next

                PC(currHist, 0) = tmpData(currHist)

            Next

            ' Shift status is 1-based: a value of 2 selects GrpName(1), and a missing read falls
            ' back to 1, the first group. A value of 0 gives index -1, which throws and ends the
            ' refresh through the Catch.
            tmpFindInfo = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\SCORE_STS.PV")
            If (tmpFindInfo Is Nothing) Then
                tmpNum = 1
            Else
                tmpNum = tmpFindInfo(0)

            End If

            Label38_CurrentGrp.Text = "Current Shift: [" & Units(CurrentUnitNo).GrpName(tmpNum - 1) & "]"

            tmpFindInfo = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\SCORE_RT.DESC")
            If (tmpFindInfo Is Nothing) Then
                tempstr = Nothing
            Else
                tempstr = tmpFindInfo(0).ToString
            End If

            ' The description holds a start and an end separated by " ~ ". Without that separator
            ' both labels show a blank, so HistSplit(1) always exists; any parts after the second
            ' are ignored.
            If (tempstr Is Nothing OrElse tempstr.IndexOf(" ~ ") < 0) Then
                ReDim HistSplit(1)
                HistSplit(0) = " "
                HistSplit(1) = " "
            Else
                HistSplit = Split(tempstr, " ~ ")

            End If

            Label40_Start.Text = "Start: " & HistSplit(0)

            Label41_End.Text = " End: " & HistSplit(1)

            ' A missing total shows -999. Otherwise the value passes through the Integer currHist
            ' before display; currHist is only scratch here because the group loop below resets
            ' it.
            tmpFindInfo = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\WB_STATUS.LL")
            If (tmpFindInfo Is Nothing) Then
                tmpNum = -999
            Else
                currHist = tmpFindInfo(0)
                tmpNum = currHist.ToString
            End If

            Label14_TotInputs.Text = "Total Inputs: " & tmpNum


            ' Rebuilds the tag prefix because tempstr was overwritten by the description text
            ' above.
            tempstr = Replace(Units(CurrentUnitNo).MdlPara(CurrentAppNo).NameMdl, "_", "\")
            tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_ALMIND.H5")
            If (tmpFindInfo Is Nothing) Then
                tmpData1 = -99
            Else
                tmpData1 = tmpFindInfo(0)
            End If
            ' Left keeps the first four characters, truncating rather than rounding. For example,
            ' 12.3456 shows "12.3%", 123.45 shows "123.%", and a missing read shows "-99%".
            labelPtnIndx.Text = Microsoft.VisualBasic.Left(tmpData1.ToString, 4) & "%"


            tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_ALMIND.H4")
            If (tmpFindInfo Is Nothing) Then
                tmpData1 = -99
            Else
                tmpData1 = tmpFindInfo(0)
            End If
            labelSSIndx.Text = Microsoft.VisualBasic.Left(tmpData1.ToString, 4) & "%"

            tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_ALMIND.H3")
            If (tmpFindInfo Is Nothing) Then
                tmpData1 = -99
            Else
                tmpData1 = tmpFindInfo(0)
            End If
            labelOptIndx.Text = Microsoft.VisualBasic.Left(tmpData1.ToString, 4) & "%"

            tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_ALMIND.PV")
            If (tmpFindInfo Is Nothing) Then
                tmpData1 = -99
            Else
                tmpData1 = tmpFindInfo(0)
            End If
            labelETA.Text = Microsoft.VisualBasic.Left(tmpData1.ToString, 4) & "H"

            tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_X1.H3")
            If (tmpFindInfo Is Nothing) Then
                tmpData1 = -1
            Else
                tmpData1 = tmpFindInfo(0)
            End If
            ' CInt rounds to the nearest integer, halves to even, before the first two characters
            ' are kept. So 2.5 shows "2", 3.7 shows "4", and a missing read shows "-1".
            labelRiskLvl.Text = Microsoft.VisualBasic.Left(CInt(tmpData1).ToString, 2)

            tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_X1.HH")
            If (tmpFindInfo Is Nothing) Then
                tmpData1 = -99
            Else
                tmpData1 = tmpFindInfo(0)
            End If
            labelRiskIndx.Text = Microsoft.VisualBasic.Left(tmpData1.ToString, 4) & "%"

            tmpFindInfo = AxDbCommOcxFC71.GetData(tempstr & "_STATUS.PV")
            If (tmpFindInfo Is Nothing) Then
                tmpData1 = -1
            Else
                tmpData1 = tmpFindInfo(0)
            End If
            ' A missing status reads as -1 and falls to Case Else, like any code outside 0 to 3;
            ' fractional values are rounded by CInt first.
            Select Case CInt(tmpData1)
                Case Is = 0
                    tmpTStr = "Normal"
                Case Is = 1
                    tmpTStr = "Pre-Alart"
                Case Is = 2
                    tmpTStr = "Alarm"
                Case Is = 3
                    tmpTStr = "Standby"
                Case Else
                    tmpTStr = "Error!"
            End Select
            labelPtnSts.Text = tmpTStr

            tempstr = ""
            ' Builds one score per group, NumGrp entries, joined with two spaces. "###.000" drops
            ' a leading zero before Left takes four characters: 12.3456 becomes "12.346" then
            ' "12.3", and 0.5 becomes ".500". A missing score adds "-999".
            For currHist = 0 To Units(CurrentUnitNo).NumGrp - 1

                tmpFindInfo = AxDbCommOcxFC71.GetData(Units(CurrentUnitNo).UnitName & "\SCORE" & currHist + 1 & ".PV")
                If (tmpFindInfo Is Nothing) Then
                    tempstr = tempstr & "-999  "
                Else
                    tmpData1 = tmpFindInfo(0)
                    tempstr = tempstr & (Microsoft.VisualBasic.Left(tmpData1.ToString("###.000"), 4) & "  ")
                End If


            Next
            Label62_GrpScore.Text = tempstr

            ' The refreshers run only after every read above has succeeded; an earlier exception
            ' jumps past them.
            FreshForm1()    'refresh form1 under progress bar
            FreshForm2()    'refresh grp node on the right
            FreshForm3()    'refresh grp score on the bottom of the form
            FreshForm4()    'refresh PC
            FreshForm5()    'refresh table
            FreshForm6()
            FreshContributionList()

        Catch ex As Exception

        Finally
            ' Runs on every path, including after a swallowed exception, so the pen and the
            ' graphics from PictureBox_WB are released on each call.
            p1.Dispose()
            A.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Performs one redraw of the 3D box. getData_DB refreshes the readings first, then Init3dBox
    ''' and calcNewPC3D run before FrontViewX, TopViewX and SideViewX are read below, so these three
    ''' calls keep this order. The screen history then shifts like PC, trail points are painted
    ''' oldest first, and the header, optional target and guide lines go on top.
    ''' </summary>
    Private Sub FreshBox()

        Dim currHist As Integer, vCurrHist As Integer
        Dim tmpData(2) As Double, tmpFindInfo() As Object
        Dim tmpStr As String
        Dim tmpData2(2) As Double
        Dim A As Graphics = PictureBox_WB.CreateGraphics
        Dim tmpPointTarget As Point
        Dim tmpNum As Integer
        Dim ReadCoor(1) As Integer, WriteCoor(1) As Integer
        Dim p1 As Pen
        p1 = New Pen(Color.White, 2)
        Try

            getData_DB()

            Init3dBox()  'draw the 3d axis

            calcNewPC3D()   'calculate new PC 3D coordinate

            ' Row 0 holds x and row 1 holds y for each view, matching the assignments just below.
            For currHist = 0 To 1

                For vCurrHist = numHist To 1 Step -1

                    pcPntCoordHistFront(currHist, vCurrHist) = pcPntCoordHistFront(currHist, vCurrHist - 1)
                    pcPntCoordHistTop(currHist, vCurrHist) = pcPntCoordHistTop(currHist, vCurrHist - 1)
                    pcPntCoordHistSide(currHist, vCurrHist) = pcPntCoordHistSide(currHist, vCurrHist - 1)
                Next

            Next

            pcPntCoordHistFront(0, 0) = FrontViewX
            pcPntCoordHistFront(1, 0) = FrontViewY

            pcPntCoordHistTop(0, 0) = TopViewX
            pcPntCoordHistTop(1, 0) = TopViewY

            pcPntCoordHistSide(0, 0) = SideViewX
            pcPntCoordHistSide(1, 0) = SideViewY

            ' Trail points are drawn from oldest to newest so newer ones paint over older ones.
            ' Count4color drops by 3 per point and is clamped at 156: starting from 200 with
            ' numHist = 5, the points get 197, 194, 191, 188 and 185. It is not reset in this
            ' method, so across calls it settles at 156.
            For currHist = numHist To 1 Step -1

                Count4color = Count4color - 3
                If Count4color <= 156 Then Count4color = 156

                drawPcPoint(pcPntCoordHistFront(0, currHist), pcPntCoordHistFront(1, currHist), 8, Count4color)
                drawPcPoint(pcPntCoordHistTop(0, currHist), pcPntCoordHistTop(1, currHist), 8, Count4color)
                drawPcPoint(pcPntCoordHistSide(0, currHist), pcPntCoordHistSide(1, currHist), 8, Count4color)
            Next

            ' The current point is drawn last, with 156 (the floor of the trail values), so it
            ' lands on top.
            drawPcPoint(pcPntCoordHistFront(0, 0), pcPntCoordHistFront(1, 0), 8, 156)
            drawPcPoint(pcPntCoordHistTop(0, 0), pcPntCoordHistTop(1, 0), 8, 156)
            drawPcPoint(pcPntCoordHistSide(0, 0), pcPntCoordHistSide(1, 0), 8, 156)

            'refresh header
            picBoxHd3D.Location = New Point(TopViewX - (22.5), SideViewY - (22.5))

            ' The anchor pairs the top-view x with the side-view y. This is the same spot where
            ' the 45-pixel header picture is centred by the 22.5 offset above.
            ReadCoor(0) = TopViewX
            ReadCoor(1) = SideViewY

            'draw line on slicer
            If Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableOPT = "Y" Then
                ' Two lines are drawn on the same segment: a 13-pixel solid slate-gray band, then
                ' a 1-pixel silver dash over it. Swapping the order would hide the dash under the
                ' band.
                p1.EndCap = LineCap.NoAnchor
                p1.Color = Color.SlateGray
                p1.DashStyle = Drawing2D.DashStyle.Solid
                p1.Width = 13
                ' The target takes x from the top view and y from the side view, mirroring how the
                ' anchor is built.
                WriteCoor(0) = OptLocTopView(0)
                WriteCoor(1) = OptLocSideView(1)
                A.DrawLine(p1, New Point(ReadCoor(0), ReadCoor(1)), New Point(WriteCoor(0), WriteCoor(1)))

                'draw line for adjust opt location
                p1.Color = Color.Silver
                p1.Width = 1
                p1.DashStyle = Drawing2D.DashStyle.Dash
                A.DrawLine(p1, New Point(ReadCoor(0), ReadCoor(1)), New Point(WriteCoor(0), WriteCoor(1)))

            End If

            ' Every pen property used is set again here because the optional block above may have
            ' left the pen wide, dashed or silver. The three dotted purple lines join the anchor
            ' to each view's current point.
            p1.DashStyle = Drawing2D.DashStyle.Dot
            p1.Width = 1
            p1.Color = Color.Purple
            WriteCoor(0) = FrontViewX
            WriteCoor(1) = FrontViewY
            A.DrawLine(p1, New Point(ReadCoor(0), ReadCoor(1)), New Point(WriteCoor(0), WriteCoor(1)))

            WriteCoor(0) = TopViewX
            WriteCoor(1) = TopViewY
            A.DrawLine(p1, New Point(ReadCoor(0), ReadCoor(1)), New Point(WriteCoor(0), WriteCoor(1)))


            WriteCoor(0) = SideViewX
            WriteCoor(1) = SideViewY
            A.DrawLine(p1, New Point(ReadCoor(0), ReadCoor(1)), New Point(WriteCoor(0), WriteCoor(1)))

            'show which header first
            If TopViewY >= OptLocTopView(1) Then
                ' Whichever picture is brought to front wins where the two overlap: the header
                ' when TopViewY is at least OptLocTopView(1), otherwise the target.
                Me.picBoxHd3D.BringToFront()
            Else
                Me.picBoxOpt3D.BringToFront()
            End If

            Me.picBoxHd3D.Show()

            ' The header picture is always shown; the target picture is shown only when the
            ' model's EnableOPT is "Y".
            If Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableOPT = "Y" Then
                Me.picBoxOpt3D.Show()
            End If

            'show PC Value
            labelPC.Text = Microsoft.VisualBasic.Left(PC(0, 0).ToString, 5) & "  " & Microsoft.VisualBasic.Left(PC(1, 0).ToString, 5) & "  " & Microsoft.VisualBasic.Left(PC(2, 0).ToString, 5)


        Catch ex As Exception

        Finally
            p1.Dispose()
            A.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Stops Timer1 before setup; it is restarted at the end only when the connection succeeds. On
    ''' success, Load sizes the two 3D pictures and places the value labels relative to the
    ''' front-view centre and radii. It then fills the project counts and the unit list before
    ''' enabling the timer.
    ''' </summary>
    Private Sub MngrCCP_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Timer1.Stop()

        Form1.ShowMsg("Connecting RTDB ...")

        'Try RTDB connection
        If ConnectDBok(GALLENEXSvrIP, GALLENEXSvrPort) = False Then
            ' Closing from inside Load skips the rest of the setup, so Timer1 stays stopped.
            Me.Close()
        Else

            Form1.ShowMsg("     Loading real time data step 1/3...")

            Label2_loading.Visible = False
            ProgressBar1.Visible = False

            ' The header picture is 45 pixels square, which is why FreshBox offsets its location
            ' by 22.5 to centre it on the anchor.
            picBoxOpt3D.Size = New Point(30, 30)
            Me.picBoxOpt3D.Image = My.Resources.NorthStar
            Me.picBoxOpt3D.SizeMode = PictureBoxSizeMode.StretchImage

            picBoxHd3D.Size = New Point(45, 45)
            Me.picBoxHd3D.Image = My.Resources.Header
            Me.picBoxHd3D.SizeMode = PictureBoxSizeMode.StretchImage

            'show PC value under the PC 3D screen
            labelPC.AutoSize = True
            labelPC.Location = New Point(FrontviewCenter(0) + XRadius - 70, FrontviewCenter(1) + YRadius - Bias)
            labelPC.Font = New Font("Arial", 8)
            labelPC.BackColor = Color.GreenYellow

            'show Risk Indicator
            labelPtnIndx.AutoSize = True
            ' The indicator labels stack down from FrontviewCenter(1) - YRadius - 38 at offsets
            ' 13, YbiasTop, 39, 52, 65 and 78. With a centre y of 300 and a YRadius of 100, the
            ' base is 162 and the fixed rows sit at 175, 201, 214, 227 and 240.
            labelPtnIndx.Location = New Point(FrontviewCenter(0) + XRadius - 10, FrontviewCenter(1) - YRadius - 38 + 13)
            labelPtnIndx.Font = New Font("Arial", 7)
            labelPtnIndx.BackColor = Color.GreenYellow

            'show SS risk indicator
            labelSSIndx.AutoSize = True
            labelSSIndx.Location = New Point(FrontviewCenter(0) + XRadius - 10, FrontviewCenter(1) - YRadius - 38 + YbiasTop)
            labelSSIndx.Font = New Font("Arial", 7)
            labelSSIndx.BackColor = Color.GreenYellow

            'show Opex risk indicator
            labelOptIndx.AutoSize = True
            labelOptIndx.Location = New Point(FrontviewCenter(0) + XRadius - 10, FrontviewCenter(1) - YRadius - 38 + 39)
            labelOptIndx.Font = New Font("Arial", 7)
            labelOptIndx.BackColor = Color.GreenYellow

            'show buffer time value
            labelETA.AutoSize = True
            labelETA.Location = New Point(FrontviewCenter(0) + XRadius - 10, FrontviewCenter(1) - YRadius - 38 + 52)
            labelETA.Font = New Font("Arial", 7)
            labelETA.BackColor = Color.GreenYellow

            'show risk level
            labelRiskLvl.AutoSize = True
            labelRiskLvl.Location = New Point(FrontviewCenter(0) + XRadius - 10, FrontviewCenter(1) - YRadius - 38 + 65)
            labelRiskLvl.Font = New Font("Arial", 7)
            labelRiskLvl.BackColor = Color.GreenYellow

            'show risk indicator
            labelRiskIndx.AutoSize = True
            labelRiskIndx.Location = New Point(FrontviewCenter(0) + XRadius - 10, FrontviewCenter(1) - YRadius - 38 + 78)
            labelRiskIndx.Font = New Font("Arial", 7)
            labelRiskIndx.BackColor = Color.GreenYellow

            'show Pattern Status
            labelPtnSts.AutoSize = True
            labelPtnSts.Location = New Point(FrontviewCenter(0) + 9, 5)
            labelPtnSts.Font = New Font("Arial", 9)
            labelPtnSts.BackColor = Color.GreenYellow

            Me.Label25_PrjName.Text = PrjName
            Me.Label27_AppNum.Text = "Applications: " & NumApp
            Me.Label26_UnitNum.Text = "Units: " & NumUnit
            Me.Label28_DbPtNum.Text = "DB Points: " & GetDbPtNum()


            Form1.ShowMsg("     Loading real time data step 2/3...")

            'Fresh unit list under progress bar
            InitUnitList()

            Form1.ShowMsg("     Loading real time data step 3/3...")

            ' Counter and FirstRun are set before the timer is enabled, so they hold these values
            ' when the first tick arrives.
            Counter = 1
            FirstRun = True

            ' The timer ticks every 5000 ms; setting Enabled and calling Start both turn it on.
            Timer1.Interval = 5000
            Timer1.Enabled = True
            Timer1.Start()

        End If

    End Sub

    ''' <summary>
    ''' Connects only when not already connected, then waits 5 seconds on the calling thread and
    ''' reports success only if the control says it is connected. If a connection already exists, it
    ''' is closed and False is returned, so a second call after a success leaves the form
    ''' disconnected. Any exception also yields False.
    ''' </summary>
    Public Function ConnectDBok(svrIP As String, svrPort As Long) As Boolean
        Dim tmpPort As Integer = 0
        Dim msg As String = ""

        Try
            'make sure just connect RTDB once
            If AxDbCommOcxFC71.IsConnected = False Then
                ' A returned port of 0 or less counts as failure without any wait.
                tmpPort = AxDbCommOcxFC71.OpenRemoteConnect(svrIP, svrPort, msg, SECURITY_KEY)
                If (tmpPort > 0) Then
                    System.Threading.Thread.Sleep(5000)

                    If AxDbCommOcxFC71.IsConnected Then
                        Form1.ShowMsg("RTDB connection succeeded. ")
                        Return True
                    Else
                        Form1.ShowMsg("RTDB connection FAILED. ")
                        Return False
                    End If
                Else
                    Form1.ShowMsg("RTDB connection FAILED. ")
                    Return False
                End If
            Else
                AxDbCommOcxFC71.CloseConnect()
                Form1.ShowMsg("RTDB disconnected and close validatoin. Try again !")
                Return False
            End If
        Catch ex As Exception
            Form1.ShowMsg("RTDB connection FAILED. ")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the tag count, or 0 if the control throws.
    ''' </summary>
    Private Function GetDbPtNum() As Integer
        Dim numPt As Integer = 0

        Try
            numPt = AxDbCommOcxFC71.GetAllTagCount
        Catch ex As Exception

        End Try

        Return numPt

    End Function

    ''' <summary>
    ''' Disabling Timer1 stops further ticks while the form closes.
    ''' </summary>
    Private Sub MngrCCP_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False

    End Sub

    ''' <summary>
    ''' Walks the progress bar from 60 to 90 with 200 ms pauses, about 800 ms blocking the UI
    ''' thread, then clears all history and redraws. PC rows are zeroed and every screen coordinate
    ''' is set to -3000 before FreshBox shifts in the first new point. Init3dBox runs here and again
    ''' inside FreshBox.
    ''' </summary>
    Private Sub RefreshAll()

        Dim i As Integer, j As Integer

        ProgressBar1.Value = 60
        System.Threading.Thread.Sleep(200)
        ProgressBar1.Value = 70
        System.Threading.Thread.Sleep(200)
        ProgressBar1.Value = 80
        System.Threading.Thread.Sleep(200)
        ProgressBar1.Value = 90
        System.Threading.Thread.Sleep(200)

        'Reset history points
        For i = 0 To 2
            ' The bounds run to numHist inclusive, matching the shift loops in getData_DB and
            ' FreshBox.
            For j = 0 To numHist
                PC(i, j) = 0
            Next
        Next

        For i = 0 To 1
            For j = 0 To numHist
                pcPntCoordHistFront(i, j) = -3000
                pcPntCoordHistTop(i, j) = -3000
                pcPntCoordHistSide(i, j) = -3000
            Next
        Next

        Init3dBox() 'Draw 3D plot box
        FreshBox()  'Fresh the 3D plot

        Label2_loading.Visible = False
        ProgressBar1.Visible = False

    End Sub

    ''' <summary>
    ''' Updates the clock, the position count and the shift lengths. Exceptions are swallowed, so a
    ''' bad unit entry leaves the labels set before it updated.
    ''' </summary>
    Private Sub FreshForm1()
        Dim i As Integer

        Dim tmpstr As String = ""

        Try



            Label3_Time.Text = Now

            Label8_Position.Text = "Positions: " & Units(CurrentUnitNo).NumPosition

            tmpstr = "Shift hrs: "


            For i = 0 To Units(CurrentUnitNo).NumShiftPerDay - 1

                ' Each length is formatted with "##.0" and cut to three characters: 8 shows
                ' "[8.0]", 12 shows "[12.]" and 0.5 shows "[.5]".
                tmpstr = tmpstr & "[" & Microsoft.VisualBasic.Left(Units(CurrentUnitNo).ShiftLength(i).ToString("##.0"), 3) & "]"
            Next

            Label32_ShiftLength.Text = tmpstr

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Lists the group names and shows one picture per group beyond the first, up to five pictures
    ''' for groups 2 to 6.
    ''' </summary>
    Private Sub FreshForm2()

        Dim tmpStr As String = ""
        Dim i As Integer

        Try

            tmpStr = ""
            For i = 0 To Units(CurrentUnitNo).NumGrp - 1

                tmpStr = tmpStr & "[" & Units(CurrentUnitNo).GrpName(i) & "] "

            Next

            Label61_GrpName.Text = tmpStr

            ' NumGrp - 1 counts the extra groups, so 3 groups show Grp2 and Grp3 only. Six or more
            ' groups, and also a NumGrp of 0 or less, fall to Case Else and show all five.
            Select Case Units(CurrentUnitNo).NumGrp - 1
                Case Is = 0
                    Me.PictureBox18_Grp2.Hide()
                    Me.PictureBox19__Grp3.Hide()
                    Me.PictureBox20__Grp4.Hide()
                    Me.PictureBox21__Grp5.Hide()
                    Me.PictureBox22__Grp6.Hide()
                Case Is = 1
                    Me.PictureBox18_Grp2.Show()
                    Me.PictureBox19__Grp3.Hide()
                    Me.PictureBox20__Grp4.Hide()
                    Me.PictureBox21__Grp5.Hide()
                    Me.PictureBox22__Grp6.Hide()
                Case Is = 2
                    Me.PictureBox18_Grp2.Show()
                    Me.PictureBox19__Grp3.Show()
                    Me.PictureBox20__Grp4.Hide()
                    Me.PictureBox21__Grp5.Hide()
                    Me.PictureBox22__Grp6.Hide()
                Case Is = 3
                    Me.PictureBox18_Grp2.Show()
                    Me.PictureBox19__Grp3.Show()
                    Me.PictureBox20__Grp4.Show()
                    Me.PictureBox21__Grp5.Hide()
                    Me.PictureBox22__Grp6.Hide()
                Case Is = 4
                    Me.PictureBox18_Grp2.Show()
                    Me.PictureBox19__Grp3.Show()
                    Me.PictureBox20__Grp4.Show()
                    Me.PictureBox21__Grp5.Show()
                    Me.PictureBox22__Grp6.Hide()
                Case Else    'default is 5
                    Me.PictureBox18_Grp2.Show()
                    Me.PictureBox19__Grp3.Show()
                    Me.PictureBox20__Grp4.Show()
                    Me.PictureBox21__Grp5.Show()
                    Me.PictureBox22__Grp6.Show()
            End Select


        Catch ex As Exception

        End Try

    End Sub


End Class
