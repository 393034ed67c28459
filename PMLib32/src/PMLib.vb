''' <summary>
''' The services' own library: the message log and the input filters and checks of 011.
''' </summary>
Public Class PMLib

    Public Structure PMReturn_Struct
        Public Retn1 As Double
        Public RetnSts As Integer
        Public RetnFlag As Boolean
    End Structure

    ''' <summary>Appends one time-stamped line to the log file; a log that cannot be written is skipped.</summary>
    Public Sub WriteMsgFile(ByVal FileName As String, ByVal Msg As String)
        Try
            IO.File.AppendAllText(FileName, Now.ToString("yyyy-MM-dd HH:mm:ss") & "  " & Msg & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rate-of-change check: a rise above UpLmt (RetnSts 1) or a fall above DnLmt (RetnSts 2)
    ''' holds the last value; otherwise the current value passes (RetnSts 0).
    ''' </summary>
    Public Function CheckROC(ByVal CurVal As Double, ByVal LastVal As Double, ByVal UpLmt As Double, ByVal DnLmt As Double) As PMReturn_Struct
        CheckROC.Retn1 = CurVal
        If CurVal - LastVal > UpLmt Then
            CheckROC.RetnSts = 1
        ElseIf LastVal - CurVal > DnLmt Then
            CheckROC.RetnSts = 2
        End If
        If CheckROC.RetnSts <> 0 Then CheckROC.Retn1 = LastVal
        CheckROC.RetnFlag = True
    End Function

    ''' <summary>First-order low pass: LastFiltered + Alfa * (NewVal - LastFiltered).</summary>
    Public Function FilterLP(ByVal NewVal As Double, ByVal LastFiltered As Double, ByVal Alfa As Double) As PMReturn_Struct
        FilterLP.Retn1 = LastFiltered + Alfa * (NewVal - LastFiltered)
        FilterLP.RetnFlag = True
    End Function

    ''' <summary>Weighted moving average of Values(0..Num) with Weights(0..Num).</summary>
    Public Function FilterWma(ByVal Weights() As Double, ByVal Values() As Double, ByVal Num As Integer) As PMReturn_Struct
        Dim Sum As Double, SumWeight As Double
        For j As Integer = 0 To Num
            Sum += Weights(j) * Values(j)
            SumWeight += Weights(j)
        Next
        FilterWma.Retn1 = Values(0)
        If SumWeight <> 0 Then FilterWma.Retn1 = Sum / SumWeight
        FilterWma.RetnFlag = SumWeight <> 0
    End Function

    ''' <summary>First-order high pass: Alfa * (LastFiltered + NewVal - LastRaw).</summary>
    Public Function FilterHP(ByVal NewVal As Double, ByVal LastRaw As Double, ByVal LastFiltered As Double, ByVal Alfa As Double) As PMReturn_Struct
        FilterHP.Retn1 = Alfa * (LastFiltered + NewVal - LastRaw)
        FilterHP.RetnFlag = True
    End Function

End Class

''' <summary>Running status of a model, as the engine sets it (2: running).</summary>
Public Enum PMMdlRunSts
    EenabledByHMI = 2
End Enum

Public Enum PMAlertLevel
    Normall = 0
    Warning = 1
    Alarm = 2
    Shutdown = 3
End Enum
