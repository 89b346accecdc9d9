''' <summary>
''' Tests the registry routines against a faked Windows host. In each test WindowsHost sets a
''' platform and version and creates the TCP/IP keys. The test then writes or reads values under
''' those keys and checks what OS_Version, StartupRegCheck and ApplyDSLSettings do. Saved settings
''' live under the current user's VB and VBA settings key. For this reason the constructor clears
''' both program keys before every test, and tests that write them delete them again. A last test
''' starts a local HTTP listener to check GetHTML.
''' </summary>
Public Class RegistryTests
    ''' <summary>
    ''' GetSetting and SaveSetting store values under this key, followed by the application name and
    ''' the section name.
    ''' </summary>
    Private Const Settings As String = "Software\VB and VBA Program Settings\"

    Public Sub New()
        ' With False, the delete passes quietly when the key is absent.
        Registry.CurrentUser.DeleteSubKeyTree(Settings & "norvovan.com", False)
        Registry.CurrentUser.DeleteSubKeyTree(Settings & "norvovan", False)
    End Sub

    ''' <summary>
    ''' The last two rows check that an unlisted NT version and a non-Windows platform both give the
    ''' fallback label.
    ''' </summary>
    <Theory>
    <InlineData(PlatformID.Win32Windows, "4.0", "Windows 95")>
    <InlineData(PlatformID.Win32Windows, "4.10", "Windows 98")>
    <InlineData(PlatformID.Win32Windows, "4.90", "Windows Me")>
    <InlineData(PlatformID.Win32NT, "4.0", "Windows NT 4.0")>
    <InlineData(PlatformID.Win32NT, "5.0", "Windows 2000")>
    <InlineData(PlatformID.Win32NT, "5.1", "Windows XP")>
    <InlineData(PlatformID.Win32NT, "5.2", "Windows Server 2003")>
    <InlineData(PlatformID.Win32NT, "6.1", "Windows Vista")>
    <InlineData(PlatformID.Win32NT, "5.3", "Unknown Windows Version")>
    <InlineData(PlatformID.Unix, "5.1", "Unknown Windows Version")>
    Public Sub OSVersionLabelsThePlatform(ByVal platform As PlatformID, ByVal version As String, ByVal label As String)
        Using New WindowsHost(platform, New Version(version))
            Assert.Equal(label, OS_Version())
        End Using
    End Sub

    <Fact>
    Public Sub StartCheckOnXPRecordsTheValuesFound()
        Using host As New WindowsHost(PlatformID.Win32NT, New Version(5, 1))
            ' The restore point joins the values of MaxMTU, DefaultRcvWindow and DefaultTTL. For
            ' example, 1400, 8760 and 128 give "mtu: 1400 receivewindow: 8760 ttl: 128".
            Assert.Equal("mtu: 1400 receivewindow: 8760 ttl: 128", RecordedPoint(host, "1400", "8760", "128"))
            ' A second start with other values leaves the first* settings unchanged and overwrites
            ' the last* ones, as the check below shows.
            RecordedPoint(host, "576", "6096", "64")
        End Using
        Dim saved = Function(name As String) GetSetting("norvovan.com", ".netspeedboost", name)
        Assert.Equal({"1400", "8760", "128", "576", "6096", "64"},
                     {saved("firstmtu"), saved("firstreceivewindow"), saved("firstttl"), saved("lastmtu"), saved("lastreceivewindow"), saved("lastttl")})
        Registry.CurrentUser.DeleteSubKeyTree(Settings & "norvovan.com")
    End Sub

    ''' <summary>
    ''' Sets the three NT values that StartupRegCheck reads, runs it, and returns the text of the
    ''' single restore point it writes.
    ''' </summary>
    Private Function RecordedPoint(ByVal host As WindowsHost, ByVal mtu As String, ByVal window As String, ByVal ttl As String) As String
        Using key = host.Key(WindowsHost.Parameters)
            key.SetValue("MaxMTU", mtu)
            key.SetValue("DefaultRcvWindow", window)
            key.SetValue("DefaultTTL", ttl)
        End Using
        Return Recorded(AddressOf StartupRegCheck)
    End Function

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub OptimizingOnXPWritesTheExtraOptionsOnlyWhenRegistered(ByVal registered As Boolean)
        ' Registration is a saved "optimize" value of "yes" under netspeedboost60.
        If registered Then SaveSetting("norvovan", "netspeedboost60", "optimize", "yes")
        Using host As New WindowsHost(PlatformID.Win32NT, New Version(5, 1))
            ApplyDSLSettings()
            Using key = host.Key(WindowsHost.Parameters)
                Assert.Equal({"1500", "63888", "48", "0"}, {key.GetValue("MaxMTU"), key.GetValue("DefaultRcvWindow"), key.GetValue("DefaultTTL"), key.GetValue("PMTUBlackHoleDetect")})
                Dim extras = {key.GetValue("Tcp1323Opts"), key.GetValue("EnablePMTUDiscovery"), key.GetValue("SackOpts"), key.GetValue("TcpMaxDupAcks"), key.GetValue("EnablePMTUBHDetect")}
                ' A registered run adds five extra values: four are numbers, and
                ' EnablePMTUBHDetect is the string "0". An unregistered run leaves them absent, so
                ' GetValue gives Nothing.
                Assert.Equal(If(registered, New Object() {1, 1, 1, 2, "0"}, New Object() {Nothing, Nothing, Nothing, Nothing, Nothing}), extras)
            End Using
        End Using
        Registry.CurrentUser.DeleteSubKeyTree(Settings & "norvovan", False)
    End Sub

    <Fact>
    Public Sub OptimizingAndStartCheckOnWindowsMeUseThe9xLayout()
        ' On the 9x platform, MaxMTU goes to the NetTrans key while the window and TTL go to
        ' MSTCP. The start check reads them back from the same split.
        Using host As New WindowsHost(PlatformID.Win32Windows, New Version(4, 90))
            ApplyDSLSettings()
            Using netTrans = host.Key(WindowsHost.NetTrans), mstcp = host.Key(WindowsHost.MSTCP)
                Assert.Equal({"1500", "63888", "48"}, {netTrans.GetValue("MaxMTU"), mstcp.GetValue("DefaultRcvWindow"), mstcp.GetValue("DefaultTTL")})
            End Using
            Assert.Equal("mtu: 1500 receivewindow: 63888 ttl: 48", Recorded(AddressOf StartupRegCheck))
        End Using
    End Sub

    <Fact>
    Public Sub GetHTMLReturnsThePageAndPassesErrorsOn()
        ' Binding to port 0 makes the system pick a free port. The listener is stopped at once so
        ' that HttpListener can take that port.
        Dim port As New TcpListener(IPAddress.Loopback, 0)
        port.Start()
        Dim url = "http://127.0.0.1:" & CType(port.LocalEndpoint, IPEndPoint).Port & "/"
        port.Stop()
        Using server As New HttpListener()
            server.Prefixes.Add(url)
            server.Start()
            Dim serve = Async Function()
                            ' Two requests are served, one for each GetHTML call below.
                            For i = 1 To 2
                                Dim context = Await server.GetContextAsync()
                                If context.Request.Url.AbsolutePath = "/page" Then
                                    Dim body = Text.Encoding.UTF8.GetBytes("<html>speed</html>")
                                    context.Response.OutputStream.Write(body, 0, body.Length)
                                Else
                                    context.Response.StatusCode = 404
                                End If
                                context.Response.Close()
                            Next
                        End Function
            Dim served = serve()
            Assert.Equal("<html>speed</html>", GetHTML(url & "page"))
            ' The 404 reaches the caller of GetHTML as a WebException.
            Assert.Throws(Of WebException)(Function() GetHTML(url & "missing"))
            ' Waits up to five seconds for the server loop to finish before the listener is
            ' disposed.
            served.Wait(5000)
        End Using
    End Sub
End Class
