' Stand-in for the plant real-time database (RTDB) server and its DbComm SOAP web front,
' neither of which is to be had here. It keeps tags in memory (current value, Double or String,
' and the timed history of the values written) and answers:
'  - the client stand-in stubs/RTDBClient (DBCOMMOCXLibFC7) on a TCP port, one text line per
'    request and one reply line ("OK [value]", "NONE" for an unknown tag, "ERR"):
'      SET <tag> <value>                 GET <tag>             COUNT
'      SETAT <time> <tag> <value>        HIS <from> <to> <count> <tag>       STATUS
'    (times as yyyy-MM-ddTHH:mm:ss, local; HIS values are separated by tabs; a shell can seed a
'    tag: printf 'SET U1\\FAN_X.PV 5\n' > /dev/tcp/127.0.0.1/PORT)
'  - the DbComm SOAP 1.1 operations that 010's ZalviRen.Class1 calls, on an HTTP port:
'    CreateDbCommHandle, DestoryDbCommHandle, GetDbTagParNo, GetDbTagParDataEx, SetDbTagParDataEx.
' Usage: RTDBServer.exe <tcpPort> [httpPort=8080] [bindIP=127.0.0.1]
Imports System.Globalization
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Xml

Namespace RTDBServer

    Public Class Program
        Public Shared Sub Main(ByVal args() As String)
            If args.Length < 1 Then
                Console.WriteLine("usage: RTDBServer.exe <tcpPort> [httpPort=8080] [bindIP=127.0.0.1]")
                Environment.Exit(2)
            End If
            Dim srv As New Server()
            srv.Start(CInt(args(0)), If(args.Length > 1, CInt(args(1)), 8080), If(args.Length > 2, args(2), "127.0.0.1"))
            Console.WriteLine("RTDBServer: TCP " & srv.TcpPort & ", HTTP " & srv.HttpPort)
            Thread.Sleep(Timeout.Infinite)
        End Sub
    End Class

    ' The tags: name (case-insensitive) -> history of (time, value), oldest first.
    Public Class TagStore
        Private ReadOnly tags As New Dictionary(Of String, List(Of KeyValuePair(Of Date, Object)))(StringComparer.OrdinalIgnoreCase)

        Public Shared Function ToValue(ByVal s As String) As Object
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
            Return s
        End Function

        Public Shared Function ToText(ByVal v As Object) As String
            If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
            Return CStr(v)
        End Function

        Public Sub SetValue(ByVal tag As String, ByVal value As Object, ByVal time As Date)
            SyncLock tags
                Dim h As List(Of KeyValuePair(Of Date, Object)) = Nothing
                If Not tags.TryGetValue(tag, h) Then
                    h = New List(Of KeyValuePair(Of Date, Object))
                    tags(tag) = h
                End If
                Dim i = h.Count
                While i > 0 AndAlso h(i - 1).Key > time
                    i -= 1
                End While
                h.Insert(i, New KeyValuePair(Of Date, Object)(time, value))
            End SyncLock
        End Sub

        ' The value at or before time (-9999 when there is none); Nothing for an unknown tag.
        Public Function GetValue(ByVal tag As String, ByVal time As Date) As Object
            SyncLock tags
                Dim h As List(Of KeyValuePair(Of Date, Object)) = Nothing
                If Not tags.TryGetValue(tag, h) Then Return Nothing
                For i = h.Count - 1 To 0 Step -1
                    If h(i).Key <= time Then Return h(i).Value
                Next
                Return -9999.0
            End SyncLock
        End Function

        Public Function GetValue(ByVal tag As String) As Object
            SyncLock tags
                Dim h As List(Of KeyValuePair(Of Date, Object)) = Nothing
                If Not tags.TryGetValue(tag, h) Then Return Nothing
                Return h(h.Count - 1).Value
            End SyncLock
        End Function

        ' count evenly spaced samples from fromTime to toTime; Nothing for an unknown tag.
        Public Function GetHistory(ByVal fromTime As Date, ByVal toTime As Date, ByVal count As Integer, ByVal tag As String) As Object()
            If GetValue(tag) Is Nothing Then Return Nothing
            Dim vals(Math.Max(count, 0) - 1) As Object
            For i = 0 To count - 1
                Dim t = If(count > 1, fromTime.AddTicks(CLng((toTime - fromTime).Ticks * (i / (count - 1)))), fromTime)
                vals(i) = GetValue(tag, t)
            Next
            Return vals
        End Function

        Public Function Count() As Integer
            SyncLock tags
                Return tags.Count
            End SyncLock
        End Function

        Public Function Id(ByVal tag As String) As Integer
            SyncLock tags
                Dim i = 0
                For Each k In tags.Keys
                    i += 1
                    If String.Equals(k, tag, StringComparison.OrdinalIgnoreCase) Then Return i
                Next
                Return 0
            End SyncLock
        End Function
    End Class

    Public Class Server
        Public ReadOnly Tags As New TagStore()
        Public TcpPort As Integer
        Public HttpPort As Integer
        Private tcp As TcpListener
        Private http As HttpListener
        Private nextHandle As Long = 0

        Public Sub Start(ByVal tcpPortNum As Integer, ByVal httpPortNum As Integer, Optional ByVal bindIP As String = "127.0.0.1")
            tcp = New TcpListener(IPAddress.Parse(bindIP), tcpPortNum)
            tcp.Start()
            TcpPort = CType(tcp.LocalEndpoint, IPEndPoint).Port
            Run(AddressOf AcceptLoop)
            If httpPortNum > 0 Then
                HttpPort = httpPortNum
                http = New HttpListener()
                http.Prefixes.Add("http://" & bindIP & ":" & httpPortNum & "/")
                http.Start()
                Run(AddressOf HttpLoop)
            End If
        End Sub

        Public Sub [Stop]()
            Try
                tcp.Stop()
                If http IsNot Nothing Then http.Close()
            Catch ex As Exception
            End Try
        End Sub

        Private Shared Sub Run(ByVal work As ThreadStart)
            Dim t As New Thread(work)
            t.IsBackground = True
            t.Start()
        End Sub

        '--- TCP line protocol for the client stand-in
        Private Sub AcceptLoop()
            Try
                Do
                    Dim c = tcp.AcceptTcpClient()
                    Run(Sub() Serve(c))
                Loop
            Catch ex As Exception
            End Try
        End Sub

        Private Sub Serve(ByVal c As TcpClient)
            Try
                Using c
                    Dim s = c.GetStream()
                    Dim r As New IO.StreamReader(s, System.Text.Encoding.UTF8)
                    Dim w As New IO.StreamWriter(s, New System.Text.UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbLf}
                    Do
                        Dim line = r.ReadLine()
                        If line Is Nothing Then Exit Do
                        w.WriteLine(Answer(line.TrimEnd(ControlChars.Cr)))
                    Loop
                End Using
            Catch ex As Exception
            End Try
        End Sub

        Public Function Answer(ByVal line As String) As String
            Try
                Dim p = line.Split(New Char() {" "c}, 2)
                Dim rest = If(p.Length > 1, p(1), "")
                Select Case p(0).ToUpperInvariant()
                    Case "SET"
                        Dim a = rest.Split(New Char() {" "c}, 2)
                        Tags.SetValue(a(0), TagStore.ToValue(If(a.Length > 1, a(1), "")), Date.Now)
                        Return "OK"
                    Case "SETAT"
                        Dim a = rest.Split(New Char() {" "c}, 3)
                        Tags.SetValue(a(1), TagStore.ToValue(If(a.Length > 2, a(2), "")), Date.Parse(a(0), CultureInfo.InvariantCulture))
                        Return "OK"
                    Case "GET"
                        Dim v = Tags.GetValue(rest)
                        Return If(v Is Nothing, "NONE", "OK " & TagStore.ToText(v))
                    Case "HIS"
                        Dim a = rest.Split(New Char() {" "c}, 4)
                        Dim vals = Tags.GetHistory(Date.Parse(a(0), CultureInfo.InvariantCulture), Date.Parse(a(1), CultureInfo.InvariantCulture), CInt(a(2)), a(3))
                        If vals Is Nothing Then Return "NONE"
                        Return "OK " & String.Join(ControlChars.Tab, Array.ConvertAll(vals, AddressOf TagStore.ToText))
                    Case "COUNT"
                        Return "OK " & Tags.Count()
                    Case "STATUS"
                        Return "OK 0"
                End Select
            Catch ex As Exception
            End Try
            Return "ERR"
        End Function

        '--- DbComm SOAP 1.1 web front
        Private Const SoapNs = "http://schemas.xmlsoap.org/soap/envelope/"
        Private Const DataNs = "urn:DbComm"

        Private Sub HttpLoop()
            Try
                Do
                    Dim ctx = http.GetContext()
                    Run(Sub() ServeSoap(ctx))
                Loop
            Catch ex As Exception
            End Try
        End Sub

        Private Sub ServeSoap(ByVal ctx As HttpListenerContext)
            Try
                Dim req As New XmlDocument()
                req.Load(ctx.Request.InputStream)
                Dim ns As New XmlNamespaceManager(req.NameTable)
                ns.AddNamespace("s", SoapNs)
                Dim op = CType(req.SelectSingleNode("/s:Envelope/s:Body/*", ns), XmlElement)
                Dim body = SoapReply(op)
                Dim bytes = System.Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><s:Envelope xmlns:s=""" & SoapNs & """><s:Body>" & body & "</s:Body></s:Envelope>")
                ctx.Response.StatusCode = If(body.StartsWith("<s:Fault"), 500, 200)
                ctx.Response.ContentType = "text/xml; charset=utf-8"
                ctx.Response.ContentLength64 = bytes.Length
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Catch ex As Exception
                Try
                    ctx.Response.StatusCode = 500
                    ctx.Response.Close()
                Catch
                End Try
            End Try
        End Sub

        Private Shared Function Esc(ByVal s As String) As String
            Return System.Security.SecurityElement.Escape(s)
        End Function

        ' The children named name (in any namespace) of e's child list, e.g. the items of an array.
        Private Shared Function Items(ByVal e As XmlElement, ByVal list As String) As List(Of XmlElement)
            Dim r As New List(Of XmlElement)
            For Each l As XmlNode In e.ChildNodes
                If l.LocalName = list Then
                    For Each i As XmlNode In l.ChildNodes
                        If TypeOf i Is XmlElement Then r.Add(CType(i, XmlElement))
                    Next
                End If
            Next
            Return r
        End Function

        Private Shared Function Child(ByVal e As XmlElement, ByVal name As String) As XmlElement
            For Each n As XmlNode In e.ChildNodes
                If n.LocalName = name AndAlso TypeOf n Is XmlElement Then Return CType(n, XmlElement)
            Next
            Return Nothing
        End Function

        Private Function SoapReply(ByVal op As XmlElement) As String
            Dim sb As New System.Text.StringBuilder()
            Select Case op.LocalName
                Case "CreateDbCommHandle"
                    sb.Append("<d:pDbCommHandle>" & Interlocked.Increment(nextHandle) & "</d:pDbCommHandle>")
                Case "DestoryDbCommHandle"
                    sb.Append("<d:pbRet>true</d:pbRet>")
                Case "GetDbTagParNo"
                    sb.Append("<d:tagparidarray>")
                    For Each i In Items(op, "tagparnamearray")
                        Dim id = Tags.Id(i.InnerText)
                        If id > 0 Then sb.Append("<d:item><d:lTagId>" & id & "</d:lTagId><d:shParId>0</d:shParId></d:item>")
                    Next
                    sb.Append("</d:tagparidarray>")
                Case "GetDbTagParDataEx"
                    sb.Append("<d:realtimedataarray>")
                    For Each i In Items(op, "tagparnamearray")
                        Dim v = Tags.GetValue(i.InnerText)
                        If v Is Nothing Then
                            sb.Append("<d:item><d:emvaltype>val-none</d:emvaltype></d:item>")
                        ElseIf TypeOf v Is Double Then
                            sb.Append("<d:item><d:emvaltype>val-double</d:emvaltype><d:dbVal>" & TagStore.ToText(v) & "</d:dbVal></d:item>")
                        Else
                            sb.Append("<d:item><d:emvaltype>val-string</d:emvaltype><d:szVal>" & Esc(CStr(v)) & "</d:szVal></d:item>")
                        End If
                    Next
                    sb.Append("</d:realtimedataarray>")
                Case "SetDbTagParDataEx"
                    Dim n = 0
                    For Each i In Items(op, "tagpardataarrayex")
                        Dim name = Child(i, "szLongTagParName")
                        Dim v = If(Child(i, "dbVal"), If(Child(i, "lVal"), Child(i, "szVal")))
                        If name Is Nothing OrElse v Is Nothing Then Continue For
                        Tags.SetValue(name.InnerText, If(v.LocalName = "szVal", CObj(v.InnerText), TagStore.ToValue(v.InnerText)), Date.Now)
                        n += 1
                    Next
                    sb.Append("<d:pnRet>" & n & "</d:pnRet>")
                Case Else
                    Return "<s:Fault><faultcode>s:Client</faultcode><faultstring>unknown operation " & Esc(op.LocalName) & "</faultstring></s:Fault>"
            End Select
            ' The reply wrapper takes the request wrapper's namespace; its children are in urn:DbComm.
            Return "<" & op.LocalName & "Response xmlns=""" & op.NamespaceURI & """ xmlns:d=""" & DataNs & """>" & sb.ToString() & "</" & op.LocalName & "Response>"
        End Function

    End Class

End Namespace
