' Drives a DbComm SOAP client through a session handle kept in m_DbCommHandle, where 0 means no
' session. ConnectWebService opens the session; VerifyTagAndPar, ReadRealTimeData and
' WriteRealTimeData send that handle with tag-parameter names; DisconnectWebService destroys it.
' Every method shares the one client instance and the request and response fields, and
' ResetDbCommServiceClient replaces the client using endPointAddress, which UpdateEndPointAddress
' sets. A failed read or write calls ReadWriteErrorHandle, which disconnects and reconnects using
' the webService fields, so the caller must set those first. Exceptions are caught and reported
' only as status strings or Booleans. The My.MySettings class exposes a shared settings instance
' that, in WindowsForms builds, saves itself when the application shuts down.
Imports ZalviRen.ServiceReference1
Imports System.Xml
Imports System.Configuration
Namespace Global.ZalviRen
Public Class Class1

    ''' <summary>
    ''' ReadRealTimeData rebuilds this on every call as a step-by-step trace.
    ''' </summary>
    Public msgDebug As String

    ''' <summary>
    ''' Waits are in milliseconds and multiplied by the factors below. For example, 1000 × 5 = 5000
    ''' ms after each name lookup, and 1000 × 5 × 3 = 15000 ms around connect, disconnect and
    ''' recovery steps.
    ''' </summary>
    Public sleepPeriod As Integer = 1000
    Public maxNumBatchTag As Integer = 400
    Public factsOfSleepPeriod As Integer = 5
    Public factsOfSleep4Connect As Integer = 3

    ''' <summary>
    ''' ResetDbCommServiceClient replaces this instance, so other code must not hold on to the old
    ''' one.
    ''' </summary>
    Public DbCommClient As New ServiceReference1.DbCommServicePortTypeClient
    Public DbCommHdlReg As New ServiceReference1.CreateDbCommHandle
    Public DbCommHdlResp As New ServiceReference1.CreateDbCommHandleResponse
    ''' <summary>
    ''' ConnectWebService sets this handle and DisconnectWebService clears it to 0. Read and write
    ''' calls refuse to go on while it is 0.
    ''' </summary>
    Public m_DbCommHandle As ULong = 0

    ''' <summary>
    ''' ReadWriteErrorHandle reads these three fields to reconnect. webServiceDbCommSvrPort becomes
    ''' the port in the session request, and webServiceSvrIP becomes the server name.
    ''' </summary>
    Public webServiceSvrIP As String
    Public webServicePort As Integer
    Public webServiceDbCommSvrPort As Integer

    ''' <summary>
    ''' An empty value makes the client use the endpoint from the configuration file as loaded.
    ''' </summary>
    Public endPointAddress As String = ""

    '--- DestoryDbCommHandle
    Public destroyDbCommHdlReg As New ServiceReference1.DestoryDbCommHandle

    '===========================================
    '---SetDbTagParDataEx
    Public setDbTagParDataExReq As New ServiceReference1.SetDbTagParDataEx
    ''' <summary>
    ''' The write request object is kept and reused, and each call overwrites its handle and data
    ''' array.
    ''' </summary>
    Public setDbTagParDataExResp As New ServiceReference1.SetDbTagParDataExResponse

    '===========================================
    '--- GetDbTagParNo
    Public tagParNoResp As New ServiceReference1.GetDbTagParNoResponse
    ''' <summary>
    ''' VerifyTagAndPar replaces both lookup objects on each pass of its loop.
    ''' </summary>
    Public getDbTagParNoReq As New ServiceReference1.GetDbTagParNo

    '==============================================
    ' Requesting data flow services - DbComm 
    Public getDbTagParDataExReq As New ServiceReference1.GetDbTagParDataEx
    ''' <summary>
    ''' ReadRealTimeData recreates these before each read.
    ''' </summary>
    Public getDbTagParDataExResp As New ServiceReference1.GetDbTagParDataExResponse

    Public getDbTagParData As New ServiceReference1.GetDbTagParData
    Public getDbTagParDataResp As New ServiceReference1.GetDbTagParDataResponse

    ''' <summary>
    ''' Runs reset, disconnect and reconnect in order and stops at the first False. It waits 15 s
    ''' after each step, and the called methods add their own 15 s waits, so a full success takes
    ''' about 60–75 s. It returns True only when the reconnect produced a nonzero handle.
    ''' </summary>
    Public Function ReadWriteErrorHandle() As Boolean
        Dim statusToReturn = False
        Try
            Dim stWeb As Boolean = False

            stWeb = ResetDbCommServiceClient()
            If stWeb = True Then
                ' With the defaults, the wait is 1000 × 5 × 3 = 15000 ms.
                Threading.Thread.Sleep(sleepPeriod * factsOfSleepPeriod * factsOfSleep4Connect)
                stWeb = DisconnectWebService()

                If stWeb = True Then
                    Threading.Thread.Sleep(sleepPeriod * factsOfSleepPeriod * factsOfSleep4Connect)
                    ' The disconnect step has just set the handle to 0, so this call creates a new
                    ' session instead of tearing the old one down.
                    stWeb = ConnectWebService(webServiceSvrIP, webServiceDbCommSvrPort, webServicePort)

                    If stWeb = True Then
                        Threading.Thread.Sleep(sleepPeriod * factsOfSleepPeriod * factsOfSleep4Connect)

                        statusToReturn = True
                    Else
                        ' Leaving the Try here keeps statusToReturn False. The same happens when
                        ' an exception reaches the empty Catch.
                        Exit Try
                    End If
                Else
                    Exit Try
                End If
            Else
                Exit Try
            End If
        Catch ex As Exception
        End Try
        Return statusToReturn
    End Function

    ''' <summary>
    ''' The new client takes its endpoint from the configuration loaded at start, with the address
    ''' set by UpdateEndPointAddress once there is one. Returns False only if the constructor throws.
    ''' </summary>
    Public Function ResetDbCommServiceClient() As Boolean
        Dim stToReturn As Boolean = False
        Try
            DbCommClient = Nothing
            ' A non-empty address overrides only the address of the configured "DbCommService"
            ' endpoint. The rest of the endpoint configuration still comes from the file.
            DbCommClient = If(endPointAddress = "", New ServiceReference1.DbCommServicePortTypeClient, New ServiceReference1.DbCommServicePortTypeClient("DbCommService", endPointAddress))

            stToReturn = True
        Catch ex As Exception
        End Try
        Return stToReturn
    End Function

    ''' <summary>
    ''' Returns numData+1 slots, with the status in slot 0 and offending names from slot 1 on. A
    ''' format check runs first, and any badly formed name returns a count without contacting the
    ''' service. For example, {"A.B","C","D.E.F"} gives {"2","C","D.E.F",Nothing}. If every name is
    ''' well formed, each is looked up alone, and the result is "ok" or a count of missing names.
    ''' Slot 0 stays "fail" if an exception occurs.
    ''' </summary>
    Public Function VerifyTagAndPar(ByVal numData As Integer, ByRef tagArray() As String) As String()
        Dim arrayToReturn(0 To numData) As String
        Dim iCount As Integer
        Dim i As Integer
        Dim splitTagPar() As String
        iCount = 0
        Dim tagParReadReq(0 To 0) As String
        arrayToReturn(0) = "fail"

        Try
            '(1) 検索対象のタグのNAMEのみを書き直す
            For i = 0 To numData - 1
                splitTagPar = Nothing
                splitTagPar = Split(tagArray(i), ".")
                ' A name must split into exactly two parts on ".": "A.B" gives UBound 1 and
                ' passes, "C" gives 0 and fails, "D.E.F" gives 2 and fails.
                If UBound(splitTagPar) <> 1 Then
                    iCount = iCount + 1
                    arrayToReturn(iCount) = tagArray(i)
                End If
            Next
            '(2) タグもパラメーターがタグとなっている場合、件数と元のタグNAMEを返す
            If iCount > 0 Then
                arrayToReturn(0) = iCount.ToString
                Exit Try
            End If

            '(3) 検索対象のタグのデータタイプ判定取得
            For i = 0 To numData - 1
                ' Sending one name per request ties an empty result to exactly that name.
                tagParReadReq(0) = tagArray(i)
                getDbTagParNoReq = Nothing
                getDbTagParNoReq = New ServiceReference1.GetDbTagParNo

                getDbTagParNoReq.tagparnamearray = tagParReadReq
                getDbTagParNoReq.hDbCommHandle = m_DbCommHandle
                ' 結果を読み込み
                tagParNoResp = Nothing
                tagParNoResp = New ServiceReference1.GetDbTagParNoResponse

                tagParNoResp = DbCommClient.GetDbTagParNo(getDbTagParNoReq)
                ' The 5000 ms wait follows each lookup, so 10 names take at least 50 s.
                Threading.Thread.Sleep(sleepPeriod * factsOfSleepPeriod)
                ' An empty id array marks the name as not found. If the response carries no array,
                ' Length throws and slot 0 stays "fail".
                If tagParNoResp.tagparidarray.Length = 0 Then
                    iCount = iCount + 1
                    arrayToReturn(iCount) = tagArray(i)
                Else
                End If
            Next

            '(4) 存在しないタグがある場合、件数と元のタグNAMEを返す
            If iCount > 0 Then
                arrayToReturn(0) = iCount.ToString
            Else
                arrayToReturn(0) = "ok"
            End If
        Catch ex As Exception
        End Try
        Return arrayToReturn
    End Function

    ''' <summary>
    ''' Writes dataNew(i) to tagArray(i) in one request and returns "ok" or a "fail…"/"failed/…"
    ''' message. On a short write count it runs the full reconnect without resending the data, so
    ''' the caller must retry.
    ''' </summary>
    Public Function WriteRealTimeData(ByVal numData As Integer, ByRef tagArray() As String, ByRef dataNew() As Object) As String


        Dim stToReturn As String = "fail"
        ' For numData 0 this is an empty array (0 To -1).
        Dim setDbTagParDataExArray(0 To numData - 1) As ServiceReference1.tagpardataex

        Dim i As Integer

        Try
            ' create object 
            If m_DbCommHandle = 0 Then
                ' No service call is made without a session.
                stToReturn = "failed/web service not connected."
                Exit Try
            End If

            setDbTagParDataExReq.hDbCommHandle = m_DbCommHandle
            ' data array for write

            For i = 0 To numData - 1
                ' クリアリングデータを設定　＊あらかじめ設定を切ることも可能
                setDbTagParDataExArray(i) = Nothing
                setDbTagParDataExArray(i) = New ServiceReference1.tagpardataex
                setDbTagParDataExArray(i).szLongTagParName = tagArray(i)
                ' Item keeps the runtime type of each dataNew value.
                setDbTagParDataExArray(i).Item = dataNew(i)
            Next

            ' Only dataNew(0) decides the value type for all entries. For example, {"12.5","abc"}
            ' marks both entries valdouble, because "12.5" is numeric.
            If IsNumeric(dataNew(0)) = True Then
                For i = 0 To numData - 1
                    setDbTagParDataExArray(i).emvaltype = ServiceReference1.valtype.valdouble
                Next
            Else
                For i = 0 To numData - 1
                    setDbTagParDataExArray(i).emvaltype = ServiceReference1.valtype.valstring
                Next
            End If

            ' write requesting content
            setDbTagParDataExReq.tagpardataarrayex = setDbTagParDataExArray

            ' actual execute 
            setDbTagParDataExResp = DbCommClient.SetDbTagParDataEx(setDbTagParDataExReq)
            ' retrieve the write result
            Dim resSet As Nullable(Of Boolean) = (setDbTagParDataExResp.pnRet = numData)

            ' Success means the service reports exactly numData values set. For example, if 10 are
            ' sent and 9 are reported, the code goes down the reconnect path.
            If resSet = True Then
                stToReturn = "ok"
            Else
                ' 設定に失敗した場合は、失敗を意味を知らせる
                'バックグランドで情報をとりながら対処する
                If ReadWriteErrorHandle() = True Then
                    stToReturn = "failed/re-connected web service."
                Else
                    stToReturn = "failed/re-connect web service also failed. try to (1) restart web service server. (2) restart WB services."
                End If
            End If

        Catch ex As Exception
        End Try
        Return stToReturn
    End Function
    '================================================================================
    ' 12 Read data from the cache 
    '================================================================================
    Public Function ReadRealTimeData(ByVal numData As Integer, ByRef tagArray() As String, ByRef dataResults() As Object) As String()
        ' Copying exactly numData names means a longer tagArray still sends only the first
        ' numData. Only slot 0 of the returned array is set, and values go into dataResults, which
        ' the caller must size to at least numData.
        Dim arrayMidle(0 To numData - 1) As String
        Dim arrayToReturn(0 To numData) As String

        Dim i As Integer
        arrayToReturn(0) = "fail"


        ' debug msg retrieve -- debugging only 
        msgDebug = "information of class.ReadRealTimeData(): " & vbNewLine

        Try
            For i = 0 To numData - 1
                arrayMidle(i) = tagArray(i)
            Next

            ' With no session, slot 0 reports it and nothing is sent.
            If m_DbCommHandle = 0 Then
                arrayToReturn(0) = "failed/web service NOT connected"
            Else
                '--- OK to continue
                msgDebug = msgDebug & "step 1: setting objects for read " & vbNewLine

                getDbTagParDataExReq = Nothing
                getDbTagParDataExReq = New ServiceReference1.GetDbTagParDataEx

                'データを読み込み
                getDbTagParDataExReq.hDbCommHandle = m_DbCommHandle
                getDbTagParDataExReq.tagparnamearray = arrayMidle
                getDbTagParDataExResp = Nothing
                getDbTagParDataExResp = New ServiceReference1.GetDbTagParDataExResponse
                msgDebug = msgDebug & "step 2: DbCommHandle = " & getDbTagParDataExReq.hDbCommHandle & vbNewLine

                getDbTagParDataExResp = DbCommClient.GetDbTagParDataEx(getDbTagParDataExReq)


                ' msgDebug records how many values came back; fewer than numData triggers the
                ' reconnect below and no values are copied.
                msgDebug = msgDebug & "step 3: total num read = " & getDbTagParDataExResp.realtimedataarray.Length & vbNewLine
                If getDbTagParDataExResp.realtimedataarray.Length < numData Then
                    If ReadWriteErrorHandle() = True Then
                        arrayToReturn(0) = "failed/re-connected web service"
                    Else
                        arrayToReturn(0) = "failed/re-connect web service also failed. try to (1) restart web service server. (2) restart WB services"
                    End If
                Else

                    For i = 0 To numData - 1
                        ' Values are copied by position, so dataResults(i) pairs with tagArray(i)
                        ' only if the response keeps request order. Any extra entries are ignored.
                        dataResults(i) = getDbTagParDataExResp.realtimedataarray(i).Item
                    Next
                    arrayToReturn(0) = "ok"
                End If
            End If
        Catch ex As Exception
        End Try
        Return arrayToReturn
    End Function

    ''' <summary>
    ''' Returns True when there was no session or the destroy call returned, and False only if the
    ''' destroy call threw. Either way, the handle is cleared and the client rebuilt afterwards.
    ''' </summary>
    Public Function DisconnectWebService() As Boolean
        Dim stToReturn As Boolean = False

        Try
            If m_DbCommHandle = 0 Then
                ' just exit the routine to retrun a value True as already nothing to destroy;
            Else

                destroyDbCommHdlReg = Nothing
                destroyDbCommHdlReg = New ServiceReference1.DestoryDbCommHandle

                destroyDbCommHdlReg.hDbCommHandle = m_DbCommHandle
                DbCommClient.DestoryDbCommHandle(destroyDbCommHdlReg)
                ' The 15 s wait follows the destroy call before the state is cleared.
                Threading.Thread.Sleep(sleepPeriod * factsOfSleepPeriod * factsOfSleep4Connect)

            End If
            stToReturn = True

        Catch ex As Exception
        End Try

        ' This sits outside the Try, so even a failed destroy leaves the object in its "not
        ' connected" state for the next ConnectWebService.
        m_DbCommHandle = 0
        ResetDbCommServiceClient()
        Return stToReturn

    End Function

    ''' <summary>
    ''' svrIP and svrPort name the database server passed in the request; the service endpoint
    ''' itself is the one ResetDbCommServiceClient builds. A session is created only when the handle
    ''' is 0. With a session open, it closes that session and returns False, so the caller must call
    ''' again.
    ''' </summary>
    Public Function ConnectWebService(ByVal svrIP As String, ByVal svrPort As Integer, ByVal webServicePort As Integer) As Boolean
        Dim stToReturn As Boolean = False

        Try
            If m_DbCommHandle = 0 Then

                ' A fresh client is built before each session request, so it uses the current
                ' endPointAddress.
                ResetDbCommServiceClient()

                DbCommHdlReg = Nothing
                DbCommHdlReg = New ServiceReference1.CreateDbCommHandle

                DbCommHdlResp = Nothing
                DbCommHdlResp = New ServiceReference1.CreateDbCommHandleResponse
                DbCommHdlReg.szDbServer = svrIP
                DbCommHdlReg.nPort = svrPort

                DbCommHdlResp = DbCommClient.CreateDbCommHandle(DbCommHdlReg)
                Threading.Thread.Sleep(sleepPeriod * factsOfSleepPeriod * factsOfSleep4Connect)
                ' A zero handle from the service leaves the object disconnected, and reads and
                ' writes will refuse.
                m_DbCommHandle = DbCommHdlResp.pDbCommHandle
                ' Because the handle is a ULong, this test is true only for 0.
                If m_DbCommHandle <= 0 Then
                    stToReturn = False
                Else
                    stToReturn = True
                End If
            Else
                ' The disconnect result is ignored and False is returned either way, so a second
                ' call is needed to connect.
                If DisconnectWebService() = True Then
                Else
                End If
                stToReturn = False
            End If
        Catch ex As Exception
            ' The client is rebuilt on any exception, while the handle keeps its previous value.
            ResetDbCommServiceClient()
        End Try

        Return stToReturn
    End Function

    Public Function UpdateEndPointAddress(ByVal newIP As String, ByVal newPort As Integer) As Boolean
        Dim stToReturn As Boolean = False

        Dim exeConfigPath As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Dim xmlConfig As XmlDocument
        Dim rootNode As XmlElement


        Dim oldAddress As String
        Dim newAddress As String

        Try
            xmlConfig = New XmlDocument
            ' With no resolver, external resources referenced by the file are not loaded.
            xmlConfig.XmlResolver = Nothing
            xmlConfig.Load(exeConfigPath)
            rootNode = xmlConfig.DocumentElement
            ' Each SelectSingleNode takes the first child with that name. A missing element or
            ' attribute throws here, so the method returns False with the file unchanged.
            oldAddress = rootNode.SelectSingleNode("system.serviceModel").SelectSingleNode("client").SelectSingleNode("endpoint").Attributes("address").Value
            newAddress = "http://" + newIP + ":" + newPort.ToString
            rootNode.SelectSingleNode("system.serviceModel").SelectSingleNode("client").SelectSingleNode("endpoint").Attributes("address").Value = newAddress
            xmlConfig.Save(exeConfigPath)
            stToReturn = True

            endPointAddress = newAddress

        Catch ex As Exception
        End Try
        Return stToReturn
    End Function

End Class
End Namespace

Namespace My
    <System.Runtime.CompilerServices.CompilerGenerated()> _
    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0"), _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
    Partial Friend NotInheritable Class MySettings
        Inherits System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the single shared instance so that access to it is synchronized
        ''' across threads.
        ''' </summary>
        Private Shared defaultInstance As MySettings = CType(System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
        ''' <summary>
        ''' This flag and lock make the double-checked test in Default register the shutdown handler
        ''' at most once.
        ''' </summary>
        Private Shared addedHandler As Boolean

        Private Shared addedHandlerLockObject As New Object

        <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)> _
        Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
            ' Settings are saved at shutdown only when the application's SaveMySettingsOnExit is
            ' True.
            If My.Application.SaveMySettingsOnExit Then
                My.Settings.Save()
            End If
        End Sub
#End If
#End Region

        ''' <summary>
        ''' Returns the shared instance. In WindowsForms builds, the first access also hooks the
        ''' auto-save to application shutdown.
        ''' </summary>
        Public Shared ReadOnly Property [Default]() As MySettings
            Get

#If _MyType = "WindowsForms" Then
                   If Not addedHandler Then
                        SyncLock addedHandlerLockObject
                            If Not addedHandler Then
                                AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                                addedHandler = True
                            End If
                        End SyncLock
                    End If
#End If
                Return defaultInstance
            End Get
        End Property
    End Class
End Namespace
