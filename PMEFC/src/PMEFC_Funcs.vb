' Wraps a DbCommOcxFC7 control to open, probe, query and close a link to an EFC21 server. Every
' method except EFC21_Init refreshes bConn from IsConnected before acting, so bConn holds the
' latest probe. DbCommOcxFC7 must be set before any of these calls.
Imports DBCOMMOCXLibFC7

Public Class PMEFC_Funcs

    Private Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    Public bConn As Boolean = False ' Was the Connection Successful
    Public DbCommOcxFC7 As DBCOMMOCXLibFC7.DbCommOcxFC7

    ''' <summary>
    ''' LocalPort goes to DbCommFunc as its code, so a LocalPort of 202002 resets TimerCounter to 0,
    ''' and a first run sets it to 88.
    ''' </summary>
    Public Sub EFC21_Init(SvrIP As String, SvrPort As Long, LocalIP As String, ByRef LocalPort As Long, ByRef FirstRun As Boolean, ByRef TimerCounter As Long)

        If (DbCommFunc(LocalPort, FirstRun, TimerCounter) = False) Then
        End If

    End Sub

    Public Sub EFC21_Disconnect()
        bConn = DbCommOcxFC7.IsConnected

        If bConn = True Then
            DbCommOcxFC7.CloseConnect()
        End If
    End Sub

    Public Function EFC21_Connect(EFC21SvrIP As String, EFC21SvrPortNum As Long, LocalIP As String, ByRef LocalPort As Long, ByRef FirstRun As Boolean, ByRef TimerCounter As Long) As Integer

        ' Returns 1 or 0 from the final probe; after an error it returns retVal, which holds the
        ' open call's result if that call had already run.
        On Error GoTo SafeExit
        Dim retVal As Integer = 0 ' initialize

        bConn = DbCommOcxFC7.IsConnected

        If bConn = False Then
            If EFC21SvrIP = LocalIP Then
                retVal = DbCommOcxFC7.OpenLocalConnect()
            Else
                retVal = DbCommOcxFC7.OpenRemoteConnect(EFC21SvrIP, EFC21SvrPortNum, "N/A", 0)

            End If

        End If

        ' Gives the control two seconds to finish connecting before the second probe, even when it
        ' was already connected.
        Sleep(2000)

        bConn = DbCommOcxFC7.IsConnected
        If bConn = True Then
            Return 1
        Else
            Return 0
        End If

SafeExit:
        Return retVal

    End Function

    Public Function EFC21_GetConnectStatus() As Boolean
        Dim retVal As Boolean = False

        On Error GoTo SafeExit

        bConn = DbCommOcxFC7.IsConnected
        retVal = bConn

SafeExit:
        Return retVal

    End Function

    Public Function EFC21_GetStatus() As Integer
        Dim retVal As Integer = -1 ' init 

        ' Returns -1 when not connected or when the control raises an error.
        On Error GoTo SafeExit
        bConn = DbCommOcxFC7.IsConnected

        ' status = 0 ready 1 waiting for reply
        If bConn = True Then
            retVal = DbCommOcxFC7.GetStatus()

        End If

SafeExit:

        Return retVal

    End Function

    Public Function EFC21_GetData(ByRef TagAndPar() As String, Num As Integer, ByRef Value() As Double, EFC21SvrIP As String, EFC21SvrPortNum As Long, LocalIP As String, ByRef LocalPort As Long, ByRef FirstRun As Boolean, ByRef TimerCounter As Long) As Integer
        Dim retVal As Integer = -1 ' init 
        Dim tmp

        On Error GoTo SafeExit

        bConn = DbCommOcxFC7.IsConnected

        ' status = 0 ready 1 waiting for reply
        If bConn = True Then
            ' retVal serves as the index, so a missing reply returns the count already filled:
            ' with the third tag missing, it returns 2. A full pass leaves retVal at Num.
            For retVal = 0 To Num - 1
                tmp = DbCommOcxFC7.GetData(TagAndPar(retVal))
                If tmp Is Nothing Then
                    ' data value reply not found return 
                    Return retVal
                End If
                ' Keeps only the first element of each reply.
                Value(retVal) = tmp(0)
            Next
            retVal = retVal ' successful exit loop when completed
        End If

SafeExit:
        Return retVal
    End Function

End Class
