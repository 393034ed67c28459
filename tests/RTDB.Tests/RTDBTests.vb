Imports System.Net
Imports System.Net.Sockets

' 008 PMEFC and 010 ZalviRen.Class1 against the RTDB server stand-in, started in-process on free
' loopback ports.
Public Class RTDBTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own server, started in the constructor and stopped in Dispose.
    ''' </summary>
    Private ReadOnly srv As New RTDBServer.Server()
    ''' <summary>
    ''' A GUID-named folder under the temp path keeps runs apart, and Dispose deletes it
    ''' recursively.
    ''' </summary>
    Private ReadOnly tmp As String = Path.Combine(Path.GetTempPath(), "rtdbtest" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        srv.Start(0, FreePort())
        Directory.CreateDirectory(tmp)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        srv.Stop()
        Directory.Delete(tmp, True)
    End Sub

    Private Shared Function FreePort() As Integer
        ' Binding to port 0 lets the OS choose an unused loopback port, which is read back and
        ' then released.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Function Efc() As PMEFC.PMEFC_Funcs
        Efc = New PMEFC.PMEFC_Funcs()
        Efc.DbCommOcxFC7 = New DBCOMMOCXLibFC7.DbCommOcxFC7()
    End Function

    <Fact>
    Public Sub PMEFC_ConnectsWritesAndReadsTagsBack()
        Dim e = Efc()
        Dim lp As Long = 0, first As Boolean = True, timer As Long = 0
        ' The same lp, first and timer variables are passed to every Connect and GetData call. A
        ' return of 1 means connected, with status 0 while connected and -1 after disconnect.
        Assert.Equal(1, e.EFC21_Connect("127.0.0.1", srv.TcpPort, "10.0.0.1", lp, first, timer))
        Assert.True(e.EFC21_GetConnectStatus())
        Assert.Equal(0, e.EFC21_GetStatus())
        e.DbCommOcxFC7.SetData("U1\U1_FAN_PC1.PV", 12.5)
        e.DbCommOcxFC7.SetData("U1\U1_FAN_PC2.PV", 3)
        Dim tags() As String = {"U1\U1_FAN_PC1.PV", "U1\U1_FAN_PC2.PV"}
        Dim vals(1) As Double
        ' Dim vals(1) gives two slots, indices 0 and 1, one per tag. GetData returns how many tags
        ' it read.
        Assert.Equal(2, e.EFC21_GetData(tags, 2, vals, "127.0.0.1", srv.TcpPort, "10.0.0.1", lp, first, timer))
        Assert.Equal(New Double() {12.5, 3}, vals)
        e.EFC21_Disconnect()
        Assert.False(e.EFC21_GetConnectStatus())
        Assert.Equal(-1, e.EFC21_GetStatus())
    End Sub

    <Fact>
    Public Sub PMEFC_UnknownTagStopsTheReadAndWrongPortDoesNotConnect()
        Dim e = Efc()
        Dim lp As Long = 0, first As Boolean = True, timer As Long = 0
        Assert.Equal(1, e.EFC21_Connect("127.0.0.1", srv.TcpPort, "10.0.0.1", lp, first, timer))
        e.DbCommOcxFC7.SetData("U1\KNOWN.PV", 1)
        Dim tags() As String = {"U1\KNOWN.PV", "U1\UNKNOWN.PV"}
        Dim vals(1) As Double
        ' KNOWN comes before UNKNOWN, and the count is 1, so the read stops at the unknown tag.
        Assert.Equal(1, e.EFC21_GetData(tags, 2, vals, "127.0.0.1", srv.TcpPort, "10.0.0.1", lp, first, timer))
        e.EFC21_Disconnect()
        ' A freshly freed port has no listener, so Connect returns 0.
        Assert.Equal(0, e.EFC21_Connect("127.0.0.1", FreePort(), "10.0.0.1", lp, first, timer))
    End Sub

    ' ZalviRen.Class1 takes its endpoint from the configuration, read once per AppDomain, so it runs in
    ' its own domain on a temp copy of this project's app.config pointed at the server's HTTP port.
    <Fact>
    Public Sub ZalviRen_ConnectsWritesAndReadsRealTimeValuesOverSoap()
        Dim cfg = Path.Combine(tmp, "web.config")
        File.WriteAllText(cfg, Text.RegularExpressions.Regex.Replace(File.ReadAllText(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile), "127\.0\.0\.1:\d+", "127.0.0.1:" & srv.HttpPort))
        ' Sharing the ApplicationBase lets the new domain load the test assemblies.
        Dim d = AppDomain.CreateDomain("web", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = cfg})
        Try
            ' WebJob derives from MarshalByRefObject, so w is a proxy and Run executes inside
            ' domain d.
            Dim w = CType(d.CreateInstanceAndUnwrap(GetType(WebJob).Assembly.FullName, GetType(WebJob).FullName), WebJob)
            ' The expected entries follow Run's order: connect, two write/read statuses, both
            ' values as strings, the string tag round trip, three VerifyTagAndPar entries, then
            ' disconnect.
            Assert.Equal({"True", "ok", "ok", "1.5", "2.5", "ok", "ok", "abc", "1", "U1\NOPE.PV", Nothing, "True"}, w.Run(srv.TcpPort))
        Finally
            ' Unloading in Finally discards the domain even when an assertion fails.
            AppDomain.Unload(d)
        End Try
        ' Checking the server's own tag store proves the string write reached the server.
        Assert.Equal("abc", srv.Tags.GetValue("U1\S.DESC"))
    End Sub

End Class

Public Class WebJob
    Inherits MarshalByRefObject

    Public Function Run(ByVal dbPort As Integer) As String()
        Dim c As New ZalviRen.Class1()
        c.sleepPeriod = 1
        Dim r As New List(Of String)
        r.Add(c.ConnectWebService("127.0.0.1", dbPort, 0).ToString())
        Dim tags() As String = {"U1\A.PV", "U1\B.PV"}
        Dim vals() As Object = {1.5, 2.5}
        r.Add(c.WriteRealTimeData(2, tags, vals))
        Dim res(1) As Object
        ' ReadRealTimeData fills res in place, and its returned array starts with the status text.
        r.Add(c.ReadRealTimeData(2, tags, res)(0))
        r.Add(CStr(res(0)))
        r.Add(CStr(res(1)))
        Dim stags() As String = {"U1\S.DESC"}
        Dim svals() As Object = {"abc"}
        r.Add(c.WriteRealTimeData(1, stags, svals))
        r.Add(c.ReadRealTimeData(1, stags, res)(0))
        r.Add(CStr(res(0)))
        Dim vtags() As String = {"U1\A.PV", "U1\NOPE.PV"}
        ' AddRange appends every entry VerifyTagAndPar returns, so that count fixes the expected
        ' array's length.
        r.AddRange(c.VerifyTagAndPar(2, vtags))
        r.Add(c.DisconnectWebService().ToString())
        Return r.ToArray()
    End Function
End Class
