Module Module1
#Region "DEX"

    ''' <summary>
    ''' False once KillIt reaches 1576800 or on any error; FirstRun is cleared on first call.
    ''' </summary>
    Public Function DbCommFunc(ByRef DexCD As Long, ByRef FirstRun As Boolean, ByRef KillIt As Long) As Boolean

        Dim bReturnCode As Boolean = True

        On Error GoTo nogood

        If FirstRun = True Then

            'Unprotect
            FirstRun = False
            KillIt = 88

        End If

        ' Only 202002 lies in this range, so that value alone resets KillIt.
        If DexCD > 202001 And DexCD < 202003 Then

            ' Zero out Timer after Startup CD
            KillIt = 0

        End If

        If KillIt < 1576800 Then
        Else
            bReturnCode = False

        End If
        Return bReturnCode
        'Protect

nogood:
        ' On any error the caller's DexCD is overwritten with 2006.
        DexCD = 2006
        ' We are not fooling around folks, it didn't start
        Return False
    End Function

#End Region

End Module
