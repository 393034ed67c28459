' Computes statistics over the first Num entries of a late-bound array: the population standard
' deviation as a percent of the mean, and the largest or smallest entry; any runtime error returns
' -99999.
Option Strict Off
Option Explicit On

Imports System.Math

Partial Module PMPtnRateFuncs


    Function StdPercent(ByRef PV As Object, ByVal Num As Integer) As Double
        On Error GoTo ErrHand
        Dim Avg As Double
        Dim idx As Integer
        Dim Std As Double
        Dim ErrVal As Double
        ErrVal = -99999

        Avg = 0
        Std = 0
        For idx = 0 To Num - 1
            Avg = Avg + PV(idx) / Num
        Next
        For idx = 0 To Num - 1
            ' Divides by Num for a population deviation: values 2 and 4 give mean 3, deviation 1
            ' and result 33.3.
            Std = Std + ((PV(idx) - Avg) ^ 2) / Num
        Next
        Std = Std ^ 0.5

        ' Near-zero means become 0.0001 so the division cannot fail.
        If Abs(Avg) <= 0.0001 Then
            Avg = 0.0001
        End If

        StdPercent = 100 * Std / Avg

        Exit Function
ErrHand:
        StdPercent = ErrVal
    End Function

    Function MaxMin(ByRef PV As Object, ByVal Num As Integer, ByVal Flag As String) As Double
        On Error GoTo ErrHand
        Dim rcnt As Integer
        Dim ErrVal As Double
        Dim RtnVal As Double
        ErrVal = -99999

        If Flag = "Max" Then
            ' When Num is zero, -9999 for Max or 99999 for Min is returned.
            RtnVal = If(Num > 0, PV(0), -9999)
            For rcnt = 0 To Num - 1
                RtnVal = If(RtnVal < PV(rcnt), PV(rcnt), RtnVal)
            Next
        ElseIf Flag = "Min" Then
            RtnVal = If(Num > 0, PV(0), 99999)
            For rcnt = 0 To Num - 1
                RtnVal = If(RtnVal > PV(rcnt), PV(rcnt), RtnVal)
            Next
        Else
            ' Unknown flags are only logged, and the default 0 is returned.
            Call PMDll.WriteMsgFile(MsgFileName, "Error: Flag parameter in MaxMin function is wrong. ")
        End If

        MaxMin = RtnVal

        Exit Function

ErrHand:
        MaxMin = ErrVal
    End Function

End Module
