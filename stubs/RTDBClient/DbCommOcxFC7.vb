' Stand-in for the plant real-time database (RTDB) client, the vendor COM/ActiveX library
' DBCOMMOCXLibFC7 (class DbCommOcxFC7), which is not to be had here. Every call goes over TCP
' to the server stand-in stubs/RTDBServer (one text line per request, one reply line).
' OpenLocalConnect connects to 127.0.0.1 at the port of the last OpenRemoteConnect, else LocalPort.
Imports System.Globalization
Imports System.Net.Sockets

Namespace DBCOMMOCXLibFC7

    Public Class DbCommOcxFC7

        Public Shared LocalPort As Integer = 50001

        Private client As TcpClient
        Private reader As IO.StreamReader
        Private writer As IO.StreamWriter
        Private lastPort As Integer = 0
        Private ReadOnly gate As New Object

        Public Sub New()
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return client IsNot Nothing AndAlso client.Connected
            End Get
        End Property

        ' Returns the local port of the connection (> 0), or 0 when the server cannot be reached.
        Public Function OpenRemoteConnect(ByVal ip As String, ByVal port As Integer, ByVal text As String, ByVal key As Integer) As Integer
            SyncLock gate
                CloseConnect()
                lastPort = port
                Try
                    Dim c As New TcpClient()
                    Dim ar = c.BeginConnect(ip, port, Nothing, Nothing)
                    If Not ar.AsyncWaitHandle.WaitOne(3000) OrElse Not c.Connected Then
                        c.Close()
                        Return 0
                    End If
                    c.EndConnect(ar)
                    Dim s = c.GetStream()
                    reader = New IO.StreamReader(s, System.Text.Encoding.UTF8)
                    writer = New IO.StreamWriter(s, New System.Text.UTF8Encoding(False)) With {.AutoFlush = True, .NewLine = vbLf}
                    client = c
                    Return CType(c.Client.LocalEndPoint, Net.IPEndPoint).Port
                Catch ex As Exception
                    CloseConnect()
                    Return 0
                End Try
            End SyncLock
        End Function

        Public Function OpenLocalConnect() As Integer
            Return OpenRemoteConnect("127.0.0.1", If(lastPort > 0, lastPort, LocalPort), "", 0)
        End Function

        Public Sub CloseConnect()
            SyncLock gate
                If client IsNot Nothing Then client.Close()
                client = Nothing
                reader = Nothing
                writer = Nothing
            End SyncLock
        End Sub

        ' 0 = ready; -1 = not connected.
        Public Function GetStatus() As Integer
            Dim r = Request("STATUS")
            If r Is Nothing Then Return -1
            Return CInt(r)
        End Function

        ' A 1-element array holding the value (Double or String), or Nothing for an unknown tag.
        Public Function GetData(ByVal tag As String) As Object
            Dim r = Request("GET " & tag)
            If r Is Nothing Then Return Nothing
            Return New Object() {ToValue(r)}
        End Function

        ' count evenly spaced samples from fromTime to toTime: each the last value written at or
        ' before that time, -9999 where there is none; Nothing for an unknown tag.
        Public Function GetHisData(ByVal fromTime As Date, ByVal toTime As Date, ByVal count As Integer, ByVal tag As String) As Object
            Dim r = Request("HIS " & fromTime.ToString("o", CultureInfo.InvariantCulture) & " " & toTime.ToString("o", CultureInfo.InvariantCulture) & " " & count & " " & tag)
            If r Is Nothing Then Return Nothing
            Dim parts = If(r = "", New String() {}, r.Split(ControlChars.Tab))
            Dim vals(parts.Length - 1) As Object
            For i = 0 To parts.Length - 1
                vals(i) = ToValue(parts(i))
            Next
            Return vals
        End Function

        Public Sub SetData(ByVal tag As String, ByVal value As Object)
            Dim f = TryCast(value, IFormattable)
            Dim s = If(f IsNot Nothing, f.ToString(Nothing, CultureInfo.InvariantCulture), CStr(value))
            Request("SET " & tag & " " & s.Replace(vbCr, " ").Replace(vbLf, " ").Replace(ControlChars.Tab, " "))
        End Sub

        Public Function GetAllTagCount() As Integer
            Dim r = Request("COUNT")
            If r Is Nothing Then Return 0
            Return CInt(r)
        End Function

        ' Sends one line; returns the text after "OK" (or after "OK "), Nothing for "NONE" or when not connected.
        Private Function Request(ByVal line As String) As String
            SyncLock gate
                If writer Is Nothing Then Return Nothing
                Try
                    writer.WriteLine(line)
                    Dim r = reader.ReadLine()
                    If r Is Nothing Then Throw New IO.IOException("closed")
                    If r = "OK" Then Return ""
                    If r.StartsWith("OK ") Then Return r.Substring(3)
                    Return Nothing
                Catch ex As Exception
                    CloseConnect()
                    Return Nothing
                End Try
            End SyncLock
        End Function

        Private Shared Function ToValue(ByVal s As String) As Object
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return d
            Return s
        End Function

    End Class

End Namespace
