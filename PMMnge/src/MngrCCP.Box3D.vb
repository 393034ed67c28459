' Draws a three-view diagram of an ellipsoid on PictureBox_WB (front, top and side ellipses with
' dashed guides) and places a 3-D point, PC, into each view. Init3dBox adds the overlay icons and
' labels once, clears the box, then outlines and fills each ellipse: a linear gradient placed by
' GradientBrushLocation when EnableOPT is "Y", otherwise a radial lime-to-green fill. calcNewPC3D
' takes the point's coordinate pairs, turns each around its ellipse with spinPC, which uses
' calcEccAng for the angle conversions, and scales the result into pixel positions around the
' shared view-center fields. drawPcPoint paints a shaded dot. All drawing goes through
' CreateGraphics, so it lasts only until the next repaint, and the Refresh in Init3dBox wipes dots
' drawn earlier.
Imports System.Math

Imports unvell.ReoGrid
Imports unvell.ReoGrid.Data
Imports unvell.ReoGrid.Chart
Imports unvell.ReoGrid.Events
Imports unvell.ReoGrid.Formula
Imports unvell.ReoGrid.Utility
Imports unvell.ReoGrid.Actions
Imports unvell.ReoGrid.Drawing
Imports unvell.Common
Imports unvell.ReoGrid.Rendering
Imports System.Drawing.Drawing2D

Partial Public Class MngrCCP
    Inherits Form

    'Processed Data binding


    Private Sub Init3dBox()
        Try
            ' Both try blocks swallow every exception, so a failure anywhere just leaves the
            ' picture partly drawn, with no message.
            Dim g = PictureBox_WB.CreateGraphics
            Dim pen1 = New Pen(Color.Black, 2)

            ' P1 and P2 are Integer arrays, so each fractional coordinate stored in them is
            ' rounded to a whole pixel, to even on .5.
            Dim P2 As Integer() = New Integer(1) {}
            Dim P1 As Integer() = New Integer(1) {}
            Dim P11 As New Point
            Dim P22 As New Point
            ' r(0) is the status from GradientBrushLocation, where 1 means success; r(1)..r(4) are
            ' the lime and royal-blue end points of the gradient.
            Dim r(4) As Double
            ' A single surround colour makes the whole rim of each radial fill ForestGreen.
            Dim clrTemp() As Color = {Color.ForestGreen}

            Try
                'if previous screen is refreshed
                If PictureBox_WB.Controls.Count = 0 Then
                    ' The icons and labels are added only while the box has no children, so
                    ' repeated calls do not add duplicates; later calls only hide the two icons.
                    PictureBox_WB.Controls.Add(picBoxHd3D)
                    picBoxHd3D.Hide()
                    If Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableOPT = "Y" Then
                        PictureBox_WB.Controls.Add(picBoxOpt3D)
                        picBoxOpt3D.Hide()
                    End If
                    PictureBox_WB.Controls.Add(labelPC)
                    PictureBox_WB.Controls.Add(labelPtnIndx)
                    PictureBox_WB.Controls.Add(labelSSIndx)
                    PictureBox_WB.Controls.Add(labelOptIndx)
                    PictureBox_WB.Controls.Add(labelETA)
                    PictureBox_WB.Controls.Add(labelRiskLvl)
                    PictureBox_WB.Controls.Add(labelRiskIndx)
                    PictureBox_WB.Controls.Add(labelPtnSts)
                Else
                    picBoxHd3D.Hide()
                    picBoxOpt3D.Hide()
                End If

                ' Refresh repaints the box at once, erasing anything drawn earlier through
                ' CreateGraphics before the new picture is drawn.
                PictureBox_WB.Refresh()
                Count4color = colorBegin
                ' This call comes before any of the OptLoc arrays are read below.
                calcNewOpt3D()

                'draw a circle of front view
                pen1.DashStyle = Drawing2D.DashStyle.Solid
                pen1.Width = 4
                pen1.Color = Color.DarkBlue
                P1(0) = FrontviewCenter(0) - XRadius
                P1(1) = FrontviewCenter(1) - YRadius
                P2(0) = FrontviewCenter(0) + XRadius
                P2(1) = FrontviewCenter(1) + YRadius
                ' The front ellipse spans 2*XRadius by 2*YRadius around FrontviewCenter. The top
                ' and side ellipses further down use fixed pixel sizes instead.
                g.DrawEllipse(pen1, P1(0), P1(1), P2(0) - P1(0), P2(1) - P1(1))

                If Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableOPT = "Y" Then

                    r = GradientBrushLocation(OptLocFrontView(0), OptLocFrontView(1), FrontviewCenter(0), FrontviewCenter(1), XRadius, YRadius)
                    ' On failure the message is shown but drawing continues with whatever r holds.
                    If r(0) <> 1 Then
                        MsgBox("Failed to determine OPT distribution location at front view ellipes.", , "GALLENEX CCP")
                    End If
                    P11 = New Point(r(1), r(2))
                    P22 = New Point(r(3), r(4))
                    Dim lgBrush As New LinearGradientBrush(P11, P22, Color.Lime, Color.RoyalBlue)
                    ' The fill is inset by half the pen width on each side and shrunk by a full
                    ' width, 2 px and 4 px for this 4 px pen, so the outline stays visible.
                    g.FillEllipse(lgBrush, P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, (P2(0) - P1(0)) - pen1.Width, (P2(1) - P1(1)) - pen1.Width)

                Else
                    'fill the ball
                    Dim path5 As New GraphicsPath
                    path5.AddEllipse(P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, (P2(0) - P1(0)) - pen1.Width, (P2(1) - P1(1)) - pen1.Width)
                    Dim pthGrBrush As New PathGradientBrush(path5)
                    pthGrBrush.CenterColor = Color.Lime
                    pthGrBrush.SurroundColors = clrTemp
                    g.FillEllipse(pthGrBrush, P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, (P2(0) - P1(0)) - pen1.Width, (P2(1) - P1(1)) - pen1.Width)

                End If

                pen1.DashStyle = Drawing2D.DashStyle.Dash
                pen1.Width = 1
                pen1.Color = Color.LightGray
                ' The start is one step left, because the loop adds 112 before drawing. The four
                ' vertical guides land at FrontviewCenter(0)-XRadius-10 plus 0, 112, 224 and 336,
                ' running from YbiasTop above the ellipse to 7 px below it.
                P1(0) = FrontviewCenter(0) - XRadius - 10 - 112
                P1(1) = FrontviewCenter(1) - YRadius - YbiasTop
                P2(0) = FrontviewCenter(0) - XRadius - 10 - 112
                P2(1) = FrontviewCenter(1) + YRadius + 7
                For count = 0 To 3
                    P1(0) += 112
                    P2(0) += 112
                    P11 = New Point(P1(0), P1(1))
                    P22 = New Point(P2(0), P2(1))
                    g.DrawLine(pen1, P11, P22)
                Next
                P1(0) = FrontviewCenter(0) - XRadius - 10
                ' The start is one step below, because the loop subtracts 99.5 first. The four
                ' horizontal guides begin at the grid bottom and climb in steps that integer
                ' rounding makes 99 or 100 px.
                P1(1) = FrontviewCenter(1) + YRadius + 7 + 99.5
                P2(0) = FrontviewCenter(0) + XRadius + XbiasRight
                P2(1) = FrontviewCenter(1) + YRadius + 7 + 99.5
                For count = 0 To 3
                    P1(1) -= 99.5
                    P2(1) -= 99.5
                    P11 = New Point(P1(0), P1(1))
                    P22 = New Point(P2(0), P2(1))
                    g.DrawLine(pen1, P11, P22)
                Next

                P1(0) = FrontviewCenter(0)
                P1(1) = FrontviewCenter(1)
                P2(0) = FrontviewCenter(0)
                P2(1) = FrontviewCenter(1)
                ' Three dashed rings around the front centre grow by 56 px horizontally and about
                ' 50 px vertically on each side, giving widths of 112, 224 and 336 px.
                For count = 0 To 2
                    P1(0) -= 112 / 2
                    P1(1) -= 99.5 / 2
                    P2(0) += 112 / 2
                    P2(1) += 99.5 / 2
                    g.DrawEllipse(pen1, P1(0), P1(1), P2(0) - P1(0), P2(1) - P1(1))
                Next

                pen1.DashStyle = Drawing2D.DashStyle.Solid
                pen1.Width = 4
                pen1.Color = Color.DarkBlue
                P1(0) = TopviewCenter(0) - XRadius
                P1(1) = TopviewCenter(1) - ZRadiusTop
                ' Fixed 428 by 64 px ellipse; ZRadiusTop places its top edge, but width and height
                ' are not derived from XRadius.
                g.DrawEllipse(pen1, P1(0), P1(1), 428, 64)
                If Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableOPT = "Y" Then

                    r = GradientBrushLocation(OptLocTopView(0), OptLocTopView(1), TopviewCenter(0), TopviewCenter(1), XRadius, ZRadiusTop)
                    If r(0) <> 1 Then
                        MsgBox("Failed to determine OPT distribution location at top view ellipes.", , "GALLENEX CCP")
                    End If
                    P22 = New Point(r(1), r(2))
                    P11 = New Point(r(3), r(4))
                    ' P22 holds (r(1), r(2)) here, so lime again sits at r(1), r(2), exactly as in
                    ' the front view despite the swapped names.
                    Dim lgBrush As New LinearGradientBrush(P22, P11, Color.Lime, Color.RoyalBlue)
                    g.FillEllipse(lgBrush, P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, 428 - pen1.Width, 64 - pen1.Width)

                Else
                    'fill the ball
                    Dim path5 As New GraphicsPath
                    path5.AddEllipse(P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, 428 - pen1.Width, 64 - pen1.Width)
                    Dim pthGrBrush As New PathGradientBrush(path5)
                    pthGrBrush.CenterColor = Color.Lime
                    pthGrBrush.SurroundColors = clrTemp
                    g.FillEllipse(pthGrBrush, P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, 428 - pen1.Width, 64 - pen1.Width)

                End If

                pen1.DashStyle = Drawing2D.DashStyle.Dash
                pen1.Width = 1
                pen1.Color = Color.LightGray
                P1(0) = FrontviewCenter(0) - XRadius - 10 - 112
                P1(1) = FrontviewCenter(1) + YRadius + 7
                ' The four slanted guides run from the front grid's bottom, at each vertical grid
                ' column, to fixed screen points (5 + 112k, 513) for k from 0 to 3.
                P2(0) = -107
                P2(1) = 513
                For count = 0 To 3
                    P1(0) += 112
                    P2(0) += 112
                    P11 = New Point(P1(0), P1(1))
                    P22 = New Point(P2(0), P2(1))
                    g.DrawLine(pen1, P11, P22)
                Next
                P1(0) = TopviewCenter(0) - XRadius - 10
                P1(1) = TopviewCenter(1)
                ' The line through the top-view centre spans from 10 px left of the ellipse to
                ' XbiasRight past its 428 px width.
                P2(0) = P1(0) + 10 + XbiasRight + 428
                P2(1) = TopviewCenter(1)
                P11 = New Point(P1(0), P1(1))
                P22 = New Point(P2(0), P2(1))
                g.DrawLine(pen1, P11, P22)

                pen1.DashStyle = Drawing2D.DashStyle.Solid
                pen1.Width = 4
                pen1.Color = Color.DarkBlue
                P1(0) = SideviewCenter(0) - ZRadiusSide
                P1(1) = SideviewCenter(1) - YRadius
                ' Fixed 64 by 384 px ellipse; ZRadiusSide and YRadius only place its top-left
                ' corner.
                g.DrawEllipse(pen1, P1(0), P1(1), 64, 384)
                If Units(CurrentUnitNo).MdlPara(CurrentAppNo).EnableOPT = "Y" Then

                    r = GradientBrushLocation(OptLocSideView(0), OptLocSideView(1), SideviewCenter(0), SideviewCenter(1), ZRadiusSide, YRadius)
                    If r(0) <> 1 Then
                        MsgBox("Failed to determine OPT distribution location at side view ellipes.", , "GALLENEX CCP")
                    End If
                    P22 = New Point(r(1), r(2))
                    P11 = New Point(r(3), r(4))
                    Dim lgBrush As New LinearGradientBrush(P22, P11, Color.Lime, Color.RoyalBlue)
                    g.FillEllipse(lgBrush, P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, 64 - pen1.Width, 384 - pen1.Width)

                Else
                    'fill the ball
                    Dim path5 As New GraphicsPath
                    path5.AddEllipse(P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, 64 - pen1.Width, 384 - pen1.Width)
                    Dim pthGrBrush As New PathGradientBrush(path5)
                    pthGrBrush.CenterColor = Color.Lime
                    pthGrBrush.SurroundColors = clrTemp
                    g.FillEllipse(pthGrBrush, P1(0) + pen1.Width / 2, P1(1) + pen1.Width / 2, 64 - pen1.Width, 384 - pen1.Width)

                End If

                pen1.DashStyle = Drawing2D.DashStyle.Dash
                pen1.Width = 1
                pen1.Color = Color.LightGray

                ' Three slanted guides start at the front grid's left edge, one at each of the
                ' upper horizontal grid heights, and end at x 5 with y near 418, 318 and 218 after
                ' rounding.
                P1(0) = FrontviewCenter(0) - XRadius - 10
                P1(1) = FrontviewCenter(1) + YRadius + 7
                P2(0) = 5
                P2(1) = 518
                For count = 0 To 2
                    P1(1) -= 99.5
                    P2(1) -= 99.5
                    P11 = New Point(P1(0), P1(1))
                    P22 = New Point(P2(0), P2(1))
                    g.DrawLine(pen1, P11, P22)
                Next
                ' The vertical guide through the side-view centre covers the same height range as
                ' the front grid's vertical lines.
                P1(0) = SideviewCenter(0)
                P1(1) = SideviewCenter(1) - YRadius - YbiasTop
                P2(0) = P1(0)
                P2(1) = SideviewCenter(1) + YRadius + 7
                P11 = New Point(P1(0), P1(1))
                P22 = New Point(P2(0), P2(1))
                g.DrawLine(pen1, P11, P22)

                'place optimum point icon
                picBoxOpt3D.Location = New System.Drawing.Point(OptLocTopView(0) - Bias, OptLocSideView(1) - Bias)

            Catch ex As Exception

            End Try
            ' The pen and graphics are disposed after the inner try, so they are released even
            ' when drawing throws.
            pen1.Dispose()
            g.Dispose()
        Catch ex As Exception

        End Try

    End Sub

    Public Sub drawPcPoint(x As Integer, y As Integer, radius As Integer, colorBlue As Integer)
        Dim g = PictureBox_WB.CreateGraphics
        ' Red and green rise with colorBlue. Input 156 gives (10,10,156), dark blue, and 240 gives
        ' (240,240,240), near white. Values far outside that range push a component beyond 0..255,
        ' and FromArgb then throws with no handler here.
        Dim a = CType((colorBlue - 156) / 84 * 230 + 10, Integer)
        Dim brush1 = New SolidBrush(Color.FromArgb(a, a, colorBlue))

        ' The dot is centred on (x, y) with a diameter of 2*radius.
        g.FillEllipse(brush1, x - radius, y - radius, 2 * radius, 2 * radius)
        brush1.Dispose()
        g.Dispose()

    End Sub

    'DLL: function to calculate eccentric angle
    Public Function calcEccAng(centralA As Double, ratio As Double) As Double
        Dim eccA As Double = 0
        Try
            'assume b/a =tan(alpha)
            If Abs(Abs(centralA) - PI / 2) < 0.0001 Then
                ' Near ±PI/2 the tangent blows up, so the vertical direction is returned directly
                ' with the input's sign.
                If centralA > 0 Then
                    eccA = PI / 2
                Else
                    eccA = -PI / 2
                End If

                Return eccA
            End If
            ' The result keeps tan(ecc) = ratio * tan(centralA). Atan only yields -PI/2..PI/2, so
            ' the branches add or subtract PI to keep the result in the input's half-plane.
            Dim temp1 = Tan(centralA)
            Select Case centralA
                Case Is >= PI / 2
                    ' Example: centralA = 3PI/4 with ratio 1 gives Atan(-1) = -PI/4, and adding PI
                    ' returns 3PI/4.
                    eccA = PI + Atan(temp1 * ratio)

                ' The second condition contains the first, so this branch covers everything from
                ' -PI/2 up to PI/2.
                Case Is >= 0, Is >= -PI / 2
                    ' Example: centralA = PI/4 with ratio 2 gives Atan(2), about 1.107 rad.
                    eccA = Atan(temp1 * ratio)

                Case Else
                    eccA = Atan(temp1 * ratio) - PI
            End Select

        Catch ex As Exception

        End Try


        ' If an exception was swallowed, 0 is returned.
        Return eccA

    End Function
    ' deg value with "+" counter-clockwise, staring from 0, ending at 360
    ''          The xLength and yLength is external border of ellipes
    Public Sub spinPC(deg As Double, spinAxis As Integer, xV As Double, yV As Double, xLength As Double, yLength As Double, xLengthPnt As Double, yLengthPnt As Double,
                   ByRef newX As Double, ByRef newY As Double)
        Dim eccAngle As Double
        Dim c, a, b, d, i, j As Double
        Dim qudrant As Integer = 0
        Dim m, n, k1, k2, t1, t2 As Double
        Dim temp, x_orig, y_orig, r_orig, s_orig As Double
        Dim r_pnt, s_pnt, ratio As Double
        Try
            ' Axis 2 turns the pair +90 degrees, (x, y) to (-y, x), and swaps the semi-axes. Each
            ' exit undoes this with (X, Y) to (Y, -X). Any other spinAxis leaves everything zero,
            ' so the output is (0, 0).
            Select Case spinAxis
                Case 0, 1
                    x_orig = xV
                    y_orig = yV
                    r_orig = xLength
                    s_orig = yLength
                    r_pnt = xLengthPnt
                    s_pnt = yLengthPnt
                Case 2
                    x_orig = -yV
                    y_orig = xV
                    r_orig = yLength
                    s_orig = xLength
                    r_pnt = yLengthPnt
                    s_pnt = xLengthPnt

            End Select

            'when input ellipe is within y-axis
            If Abs(r_orig) < 0.001 Then
                ' With a zero-width border the point is put on the y-axis unrotated and without
                ' aspect rescaling. The next check handles a flat border on the x-axis the same
                ' way.
                newX = 0
                newY = y_orig
                If spinAxis = 2 Then
                    temp = newX
                    newX = newY
                    newY = -temp
                End If
                Exit Sub
            End If
            'when input ellipe is within x-axis
            If Abs(s_orig) < 0.001 Then
                newY = 0
                newX = x_orig
                If spinAxis = 2 Then
                    temp = newX
                    newX = newY
                    newY = -temp
                End If
                Exit Sub
            End If

            ' ratio rescales y so the data ellipse takes the drawn ellipse's aspect, making angles
            ' match what is shown. Example: borders 10 and 10 with pixel semi-axes 200 and 50 give
            ' (50/10)/(200/10) = 0.25.
            ratio = s_pnt / s_orig / (r_pnt / r_orig)
            y_orig = ratio * y_orig
            s_orig = ratio * s_orig


            ' These are the target angles for the quadrant edges. The input edges 0, PI/2, PI and
            ' -PI/2 map to 0, (90-deg) degrees, PI and (-90-deg) degrees, so deg turns the y-axis
            ' and stretches the quadrants beside it; deg 0 maps each angle to itself.
            i = 0
            j = (90 - deg) * PI / 180
            t1 = j
            t2 = PI
            k1 = -t2
            k2 = (-90 - deg) * PI / 180
            m = k2
            n = 0
            ' Atan2 gives the point's polar angle in -PI..PI.
            a = Atan2(y_orig, x_orig)
            'calculate tangent = b/a
            eccAngle = calcEccAng(a, r_orig / s_orig)
            ' b and c are the semi-axes of the ellipse through the point with the border's aspect.
            ' Near the axes one of them comes from the aspect instead, to avoid dividing by a
            ' cosine or sine close to zero.
            If Abs(Cos(eccAngle)) < 0.0001 Then
                c = Abs(y_orig)
                b = c * r_orig / s_orig
            ElseIf Abs(Cos(eccAngle)) > 0.9999 Then
                b = Abs(x_orig)
                c = b * s_orig / r_orig
            Else
                b = Abs(x_orig / Cos(eccAngle))
                c = Abs(y_orig / Sin(eccAngle))
            End If

            'In which quadrant is a
            Select Case a
                ' Boundary angles fall into the higher-angled quadrant: PI/2 to 2, 0 to 1, -PI/2
                ' to 4, and only -PI to 3.
                Case Is >= PI / 2
                    qudrant = 2
                Case Is >= 0
                    qudrant = 1

                Case Is >= -PI / 2
                    qudrant = 4
                Case Else
                    qudrant = 3

            End Select
            'calculate new parameters
            Select Case qudrant
                Case 1
                    ' Linear remap within the quadrant. Example: deg = -55 gives j = 145 degrees,
                    ' so a = 45 degrees becomes d = 72.5 degrees.
                    d = (j - i) * (a - 0) / (PI / 2) + i
                Case 2
                    d = (t2 - t1) * (a - PI / 2) / (PI / 2) + t1
                Case 3
                    d = (k2 - k1) * (a - (-PI)) / (PI / 2) + k1
                Case 4
                    d = (n - m) * (a - (-PI / 2)) / (PI / 2) + m
            End Select
            ' newX briefly holds the eccentric angle for d, which is then turned back into a point
            ' on the same b, c ellipse.
            newX = calcEccAng(d, r_orig / s_orig)

            newY = Sin(newX) * c
            newX = Cos(newX) * b

            ' Dividing by ratio undoes the aspect stretch applied to y before the turn.
            newY = newY / ratio

            If spinAxis = 2 Then
                temp = newX
                newX = newY
                newY = -temp
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' PC rows 0, 1 and 2 are the point's x, y and z in column 0. Each view pairs two of them with
    ''' the matching BoxBorder semi-axes and the drawn ellipse's pixel semi-axes; ZRadiusTop and
    ''' ZRadiusSide are half the 64 px thickness of the top and side ellipses.
    ''' </summary>
    Public Sub calcNewPC3D()

        ' Each output is preloaded with the raw coordinate, so it keeps that value if spinPC
        ' swallows an error. With deg 0, the front view's spin returns the point unchanged up to
        ' rounding.
        FrontViewX = PC(0, 0)
        FrontViewY = PC(1, 0)
        spinPC(0, 0, PC(0, 0), PC(1, 0), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0),
                Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1), XRadius, YRadius, FrontViewX, FrontViewY)
        TopViewX = PC(0, 0)
        TopViewY = PC(2, 0)
        ' The top view pairs x with z and turns them by viewAngleCCP.
        spinPC(viewAngleCCP, 1, PC(0, 0), PC(2, 0), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0),
                Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2), XRadius, ZRadiusTop, TopViewX, TopViewY)
        SideViewX = PC(2, 0)
        SideViewY = PC(1, 0)
        ' The side view pairs z with y and turns them by -55 degrees on axis 2.
        spinPC(-55, 2, PC(2, 0), PC(1, 0), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2),
                Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1), ZRadiusSide, YRadius, SideViewX, SideViewY)

        'set location for front view point
        FrontViewX = FrontviewCenter(0) + FrontViewX / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0) * XRadius
        ' Each view scales a value by pixel radius over its border and adds it to the view centre.
        ' Y is subtracted because screen y grows downward. Example: border 10, XRadius 200 and x =
        ' 5 place the point 100 px right of centre.
        FrontViewY = FrontviewCenter(1) - FrontViewY / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1) * YRadius

        TopViewX = TopviewCenter(0) + TopViewX / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0) * XRadius
        ' A z border near zero pins the point to the view's centre line instead of dividing by it;
        ' the side view's x below is treated the same way.
        If Abs(Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2)) < 0.001 Then
            TopViewY = TopviewCenter(1)
        Else
            TopViewY = TopviewCenter(1) - TopViewY / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2) * ZRadiusTop
        End If


        If Abs(Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2)) < 0.001 Then
            SideViewX = SideviewCenter(0)
        Else
            SideViewX = SideviewCenter(0) + SideViewX / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2) * ZRadiusSide
        End If
        ' Side-view y uses the same y border and YRadius as the front view, so both views put the
        ' point at the same height offset.
        SideViewY = SideviewCenter(1) - SideViewY / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1) * YRadius

    End Sub


End Class
