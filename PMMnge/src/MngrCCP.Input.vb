Partial Public Class MngrCCP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The RTDB client's security key: the callers of OpenRemoteConnect pass 0.
    ''' </summary>
    Public Const SECURITY_KEY As Integer = 0

    ''' <summary>
    ''' Reads DataGridView2_input back into the current input's fields: the inverse of
    ''' FreshInputPara (rows 0 ROC, 1 engineering range with the transform code, 2 operating
    ''' range flag/limits and optimum value, 4 delay and filters, 6 WMA).
    ''' </summary>
    Private Sub ReadDataGridViewInput()
        Dim OprLmtYN As String
        Dim StdCode As String

        With Units(CurrentUnitNo).MdlPara(CurrentAppNo)
            .EnableROC(CurrentVarNo) = IIf(UCase(DataGridView2_input.Item(0, 0).Value) = "Y", "T", "F")
            .RocUpLmt(CurrentVarNo) = DataGridView2_input.Item(1, 0).Value
            .RocDwnLmt(CurrentVarNo) = DataGridView2_input.Item(2, 0).Value
            .RocDuration(CurrentVarNo) = DataGridView2_input.Item(3, 0).Value

            .EngHiLmt(CurrentVarNo) = DataGridView2_input.Item(1, 1).Value
            .EngLoLmt(CurrentVarNo) = DataGridView2_input.Item(2, 1).Value
            StdCode = UCase(DataGridView2_input.Item(3, 1).Value)
            OprLmtYN = UCase(DataGridView2_input.Item(0, 2).Value)
            ' Row 1 shows the standardization letter: any entry other than L, E or S is stored as
            ' "N", as in the application panel. Row 2 shows "Y" only for EnableOprLmt "T"; a flag
            ' the grid does not change keeps its stored value.
            .EnableStandardization(CurrentVarNo) = IIf(StdCode <> "L" And StdCode <> "E" And StdCode <> "S", "N", StdCode)
            If OprLmtYN = "Y" Then
                .EnableOprLmt(CurrentVarNo) = "T"
            ElseIf .EnableOprLmt(CurrentVarNo) = "T" Then
                .EnableOprLmt(CurrentVarNo) = "F"
            End If
            .OprHiLmt(CurrentVarNo) = DataGridView2_input.Item(1, 2).Value
            .OprLoLmt(CurrentVarNo) = DataGridView2_input.Item(2, 2).Value
            .OptVal(CurrentVarNo) = DataGridView2_input.Item(3, 2).Value

            .DelayTime(CurrentVarNo) = DataGridView2_input.Item(0, 4).Value
            .AlfaLP(CurrentVarNo) = DataGridView2_input.Item(1, 4).Value
            .AlfaHP(CurrentVarNo) = DataGridView2_input.Item(2, 4).Value

            .WmaTime(CurrentVarNo) = DataGridView2_input.Item(0, 6).Value
            .MaxWmaWeight(CurrentVarNo) = DataGridView2_input.Item(1, 6).Value
            .MinWmaWeight(CurrentVarNo) = DataGridView2_input.Item(2, 6).Value
        End With
    End Sub

End Class
