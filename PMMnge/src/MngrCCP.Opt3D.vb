' Computes where a point appears in a three-view drawing, and where a linear gradient should start
' and end. calcNewOpt3D reads the current unit and application's OptPC and splits it into front
' (x,y), top (x,z) and side (z,y) pairs. When the top-view spin angle is 0 it passes those pairs
' to spinPC, and then it maps each pair into its view. GradientBrushLocation stands apart and
' reports success in slot 0 of its result.
Partial Public Class MngrCCP
    Inherits System.Windows.Forms.Form

    Public Const viewAngleCCP As Double = 35.0


    ''' <summary>
    ''' Slot 0 becomes 1 only after every step finishes. An exception, such as CInt overflowing when
    ''' X is tiny compared with Y, returns the array with slot 0 still 0. Slots 1-2 and 3-4 hold the
    ''' two endpoints, placed 1.66 radii from the center. The first endpoint lies on the side the
    ''' vector points to, with screen Y flipped.
    ''' </summary>
    Private Function GradientBrushLocation(ByVal X As Double, ByVal Y As Double, ByVal centerX As Integer, ByVal centerY As Integer, ByVal RadiusX As Integer, ByVal RadiusY As Integer) As Double()
        Dim theta, yoEgdeXt As Double
        Dim output(4) As Double
        output(0) = 0
        Try
            ' A near-vertical vector gets a vertical gradient running between y=0 and 1.66 Y radii
            ' below center. The order of the two endpoints is reversed when Y is not positive.
            If Math.Abs(X) < 0.001 Then
                If Y > 0 Then
                    output(1) = centerX
                    output(2) = 0
                    output(3) = centerX
                    output(4) = centerY + 1.66 * CDbl(RadiusY)
                Else
                    output(1) = centerX
                    output(2) = centerY + 1.66 * CDbl(RadiusY)
                    output(3) = centerX
                    output(4) = 0
                End If
            Else
                theta = Math.Atan2(Y, X)
                ' tan(atan2(Y, X)) is Y/X, so this equals Y/|X|*1.66*RadiusX. For example, X=1,
                ' Y=1, RadiusX=100 and center (200,150) give 166 and endpoints (366,-16) and
                ' (34,316).
                yoEgdeXt = Math.Tan(theta) * (1.66 * CDbl(RadiusX) * X / Math.Abs(X))

                If X > 0 Then
                    output(1) = centerX + 1.66 * CDbl(RadiusX)
                    output(2) = centerY - CInt(yoEgdeXt)
                    output(3) = centerX - 1.66 * CDbl(RadiusX)
                    output(4) = centerY + CInt(yoEgdeXt)
                Else
                    output(1) = centerX - 1.66 * CDbl(RadiusX)
                    output(2) = centerY - CInt(yoEgdeXt)
                    output(3) = centerX + 1.66 * CDbl(RadiusX)
                    output(4) = centerY + CInt(yoEgdeXt)
                End If
            End If
            output(0) = 1

            Return output

        Catch ex As Exception
            Return output
        End Try
    End Function

    Public Sub calcNewOpt3D()
        ' The coordinates are copied and rounded here, then optionally spun, then scaled. Scaling
        ' must come last.
        OptLocFrontView(0) = CInt(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(0))
        OptLocFrontView(1) = CInt(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(1))

        OptLocTopView(0) = CInt(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(0))
        OptLocTopView(1) = CInt(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(2))

        OptLocSideView(0) = CInt(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(2))
        OptLocSideView(1) = CInt(Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(1))

        ' spinPC gets each view's pair as its last two arguments, with angles 0, viewAngleCCP and
        ' -55.
        If Units(CurrentUnitNo).MdlPara(CurrentAppNo).TopViewSpinAngle = 0 Then
            spinPC(0, 0, Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(0), Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(1), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1), XRadius, YRadius, OptLocFrontView(0), OptLocFrontView(1))
            spinPC(viewAngleCCP, 1, Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(0), Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(2), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2), XRadius, ZRadiusTop, OptLocTopView(0), OptLocTopView(1))
            spinPC(-55, 2, Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(2), Units(CurrentUnitNo).MdlPara(CurrentAppNo).OptPC(1), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2), Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1), ZRadiusSide, YRadius, OptLocSideView(0), OptLocSideView(1))
        End If

        ' A value equal to the box border lands one radius from the view center, and vertical
        ' values are subtracted. For example, center 200, value 5, border 10 and radius 100 give
        ' 250.
        OptLocFrontView(0) = CInt(FrontviewCenter(0) + OptLocFrontView(0) / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0) * XRadius)
        OptLocFrontView(1) = CInt(FrontviewCenter(1) - OptLocFrontView(1) / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1) * YRadius)

        OptLocTopView(0) = CInt(TopviewCenter(0) + OptLocTopView(0) / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(0) * XRadius)
        ' With a Z border near zero, the Z coordinate is pinned to the view center in both the top
        ' and side views instead of being divided.
        If Math.Abs(Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2)) < 0.001 Then
            OptLocTopView(1) = TopviewCenter(1)
        Else
            OptLocTopView(1) = CInt(TopviewCenter(1) - OptLocTopView(1) / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2) * ZRadiusTop)
        End If
        If Math.Abs(Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2)) < 0.001 Then
            OptLocSideView(0) = SideviewCenter(0)
        Else
            OptLocSideView(0) = CInt(SideviewCenter(0) + OptLocSideView(0) / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(2) * ZRadiusSide)
        End If
        OptLocSideView(1) = CInt(SideviewCenter(1) - OptLocSideView(1) / Units(CurrentUnitNo).MdlPara(CurrentAppNo).BoxBorder(1) * YRadius)

    End Sub
End Class
