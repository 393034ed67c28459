Partial Public Class MngrCCP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clicking the Optimization caption re-reads the contribution lists.
    ''' </summary>
    Private Sub Label19_Click(sender As Object, e As EventArgs) Handles Label19.Click
        FreshContributionList()
    End Sub

    ''' <summary>
    ''' Clicking the elapsed time re-reads the application panel that shows it.
    ''' </summary>
    Private Sub Label22_ElapsedTime_Click(sender As Object, e As EventArgs) Handles Label22_ElapsedTime.Click
        FreshForm5()
    End Sub

    ''' <summary>
    ''' The 3D plot is drawn with CreateGraphics, so a repaint wipes it: draw the box and the kept
    ''' history points again, newest last.
    ''' </summary>
    Private Sub SplitContainer3_Paint(sender As Object, e As PaintEventArgs) Handles SplitContainer3.Paint
        Dim currHist As Integer
        Init3dBox()
        For currHist = numHist To 0 Step -1
            drawPcPoint(pcPntCoordHistFront(0, currHist), pcPntCoordHistFront(1, currHist), 8, IIf(currHist = 0, 156, Count4color))
            drawPcPoint(pcPntCoordHistTop(0, currHist), pcPntCoordHistTop(1, currHist), 8, IIf(currHist = 0, 156, Count4color))
            drawPcPoint(pcPntCoordHistSide(0, currHist), pcPntCoordHistSide(1, currHist), 8, IIf(currHist = 0, 156, Count4color))
        Next
    End Sub

End Class
