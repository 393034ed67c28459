' ModifyDC checks one value edited in the grid's Col_Val column and writes it into the
' model-parameter arrays of the selected unit, application and input. The row index picks which
' parameter is set. A numeric cell is read into both a Double and an Integer, and a text cell is
' upper-cased into a string. High and low limits are checked against the partner value already
' stored, so the order of edits matters. Alarm-limit edits then call PreAlmLimitCalc.
Imports System.IO.Ports
Imports System.Security.Permissions

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Common Model Constant"

    '**** Analog Input Configuration : Model Parameters - Start ****
    Public Function ModifyDC(ByVal row As Integer) As Boolean
        ' If the cell is not numeric, K and num stay 0, so the numeric checks below compare 0
        ' against their limits.
        Dim K As Double, num As Integer
        ModifyDC = False
        Dim str As String = ""
        ' Any exception is swallowed by the empty Catch, so ModifyDC stays False and no message is
        ' shown.
        Try
            If IsNumeric(DataGridView1("Col_Val", row).Value) Then
                K = DataGridView1("Col_Val", row).Value
                ' The Integer conversion rounds half to even, so 1.6 becomes 2 and 2.5 becomes 2.
                num = DataGridView1("Col_Val", row).Value
            Else
                str = UCase(DataGridView1("Col_Val", row).Value)
            End If

            Select Case row
                Case 3
                    ' UCase makes "y" count as "Y". Any other text, or a numeric cell where str
                    ' stays empty, stores "F".
                    Units(SelectedUnit).MdlPara(SelectedApp).EnableROC(SelectedInputNo) = IIf(str = "Y", "T", "F")
                Case 4
                    If K < 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).RocUpLmt(SelectedInputNo) = K
                Case 5
                    If K > 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).RocDwnLmt(SelectedInputNo) = K
                Case 6
                    If num < 2 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).RocDuration(SelectedInputNo) = num
                Case 7
                    ' The high limit must exceed the stored low limit. With a low of 0, entering 0
                    ' is rejected and 0.1 is stored. Widening both limits past each other needs
                    ' the edits made in the right order.
                    If K <= Units(SelectedUnit).MdlPara(SelectedApp).EngLoLmt(SelectedInputNo) Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).EngHiLmt(SelectedInputNo) = K
                Case 8
                    If K >= Units(SelectedUnit).MdlPara(SelectedApp).EngHiLmt(SelectedInputNo) Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).EngLoLmt(SelectedInputNo) = K
                Case 9
                    Units(SelectedUnit).MdlPara(SelectedApp).EnableOprLmt(SelectedInputNo) = IIf(str = "Y", "T", "F")
                Case 10
                    If K <= Units(SelectedUnit).MdlPara(SelectedApp).OprLoLmt(SelectedInputNo) Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).OprHiLmt(SelectedInputNo) = K
                Case 11
                    If K >= Units(SelectedUnit).MdlPara(SelectedApp).OprHiLmt(SelectedInputNo) Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).OprLoLmt(SelectedInputNo) = K
                Case 12
                    ' Only L, E or S is kept, and any other entry is stored as "N".
                    Units(SelectedUnit).MdlPara(SelectedApp).EnableStandardization(SelectedInputNo) = IIf(str <> "L" And str <> "E" And str <> "S", "N", str)
                Case 13
                    If K < 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    ' CInt rounds half to even, so 2.5 is stored as 2 and 3.5 as 4.
                    Units(SelectedUnit).MdlPara(SelectedApp).DelayTime(SelectedInputNo) = CInt(K)
                Case 14
                    ' The accepted range is 0 up to but not including 1, so 1 is rejected and 0.99
                    ' is stored.
                    If K < 0 Or K >= 1 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).AlfaLP(SelectedInputNo) = K
                Case 15
                    If K < 0 Or K >= 1 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).AlfaHP(SelectedInputNo) = K
                Case 16
                    If K < 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).WmaTime(SelectedInputNo) = CInt(K)
                Case 17
                    If K < 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).MaxWmaWeight(SelectedInputNo) = K
                Case 18
                    If K < 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).MinWmaWeight(SelectedInputNo) = K
                Case 19
                    If K <= Units(SelectedUnit).MdlPara(SelectedApp).AlmLow(SelectedInputNo) Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    ' Entries of 888888 or more are stored as 999999. For example, 900000 becomes
                    ' 999999.
                    If K >= 888888 Then K = 999999
                    Units(SelectedUnit).MdlPara(SelectedApp).AlmHigh(SelectedInputNo) = K
                    ' PreAlmLimitCalc runs after the store so it sees the new alarm value. If it
                    ' throws, the value stays stored but the result is False.
                    PreAlmLimitCalc(SelectedUnit, SelectedApp, SelectedInputNo)
                Case 20
                    If K < 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).AlmHiEffective(SelectedInputNo) = K
                    PreAlmLimitCalc(SelectedUnit, SelectedApp, SelectedInputNo)
                ' Row 21 has no case and falls to Case Else.
                Case 22
                    If K >= Units(SelectedUnit).MdlPara(SelectedApp).AlmHigh(SelectedInputNo) Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    ' Entries of -888888 or less are stored as -999999.
                    If K <= -888888 Then K = -999999
                    Units(SelectedUnit).MdlPara(SelectedApp).AlmLow(SelectedInputNo) = K
                    PreAlmLimitCalc(SelectedUnit, SelectedApp, SelectedInputNo)
                Case 23
                    If K < 0 Then ShowMsg(vbCrLf & "Improper format of line " & CStr(row + 1) & " .") : Exit Function
                    Units(SelectedUnit).MdlPara(SelectedApp).AlmLowEffective(SelectedInputNo) = K
                    PreAlmLimitCalc(SelectedUnit, SelectedApp, SelectedInputNo)
                ' Rows 0 to 2, row 21 and rows above 23 change nothing and return False.
                Case Else
                    Exit Function
            End Select
            ' True is reached only when the Select finishes without a rejection or an exception.
            ModifyDC = True
        Catch ex As Exception
        End Try
    End Function
    '**** Analog Input Configuration : Model Parameters - End ****

#End Region

End Class
