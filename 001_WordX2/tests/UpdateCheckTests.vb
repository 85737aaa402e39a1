Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports WordX2.Modules

''' <summary>
''' The update check against the stand-in update site (stubs/update-site) on 127.0.0.1,
''' served by python3's http.server, whose request log tells whether the site was asked.
''' </summary>
Public Class UpdateCheckTests
    Implements IDisposable

    ''' <summary>
    ''' The python3 http.server process logs each request to standard error; lines containing
    ''' "HTTP/" are collected under a lock, because they arrive on another thread.
    ''' </summary>
    Private ReadOnly _server As Process
    Private ReadOnly _requests As New List(Of String)
    Private ReadOnly _site As String

    Public Sub New()
        ' Invariant culture keeps the dates written to and read from the registry in one format;
        ' the culture test sets its own.
        Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        M_Registry_Functions.InitiateRegistrySettings()
        ' Binding a listener to port 0 makes the system pick an unused port, which is released
        ' again for the server to take.
        Dim port = FreePort()
        _site = "http://127.0.0.1:" & port
        Dim folder = Path.Combine(AddInHost.Root, "stubs", "update-site")
        _server = Process.Start(New ProcessStartInfo("python3", "-m http.server " & port & " --bind 127.0.0.1 --directory """ & folder & """") With {
            .UseShellExecute = False, .RedirectStandardError = True, .RedirectStandardOutput = True})
        AddHandler _server.ErrorDataReceived, Sub(s, e) If e.Data IsNot Nothing AndAlso e.Data.Contains("HTTP/") Then SyncLock _requests : _requests.Add(e.Data) : End SyncLock
        _server.BeginErrorReadLine()
        ' Polls up to 100 times, 100 ms apart, until the server answers.
        For i = 1 To 100
            If MCheckForUpdates.UrlIsValid(_site) Then Exit For
            Thread.Sleep(100)
        Next
        ' The log line of the probe that answered arrives on its own thread.
        SpinWait.SpinUntil(Function() _requests.Count > 0, 5000)
        _requests.Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The server is killed and awaited, so the process and its port are gone before the next
        ' instance starts another one.
        _server.Kill()
        _server.WaitForExit()
    End Sub

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Private Sub PointAt(site As String, lastChecked As Date)
        M_Registry_Functions.SetRegistryKeyStringSetting("wx2UpdateSite", site)
        M_Registry_Functions.SetDateOfLastUpdate(lastChecked)
    End Sub

    <Fact>
    Public Sub SiteServingThisVersionsFileMeansNoUpdateAndKeepsTheDate()
        ' Forty days ago is past the thirty-day limit, so a check runs; the site serves this
        ' version's file, meaning no update, and the stored date stays as it was.
        Dim lastChecked = Date.UtcNow.AddDays(-40).Date
        PointAt(_site, lastChecked)

        MCheckForUpdates.CheckForWordXUpdate()

        Assert.Equal(lastChecked, M_Registry_Functions.F_GetDateLastUpdateChecked())
        Assert.Contains(_requests, Function(r) r.Contains("/addin_updates/WX2.4.0.txt") AndAlso r.Contains(" 200 "))
        ' A site without that file offers the update.
        M_Registry_Functions.SetRegistryKeyStringSetting("wx2UpdateSite", _site & "/addin_updates")
        Assert.True(MCheckForUpdates.CheckUpdates())
    End Sub

    <Fact>
    Public Sub CheckedWithinThirtyDaysAsksNothing()
        ' Exactly thirty days counts as within the limit: no request is made and the date is
        ' unchanged.
        Dim lastChecked = Date.UtcNow.AddDays(-30).Date
        PointAt(_site, lastChecked)

        MCheckForUpdates.CheckForWordXUpdate()

        Assert.Empty(_requests)
        Assert.Equal(lastChecked, M_Registry_Functions.F_GetDateLastUpdateChecked())
    End Sub

    <Fact>
    Public Sub NeverCheckedStartsTheThirtyDaysToday()
        ' Where dates are written day first with dots too.
        For Each culture In {New Globalization.CultureInfo("de-DE"), Globalization.CultureInfo.InvariantCulture}
            Thread.CurrentThread.CurrentCulture = culture
            M_Registry_Functions.SetRegistryKeyStringSetting("wx2UpdateSite", _site)
            M_Registry_Functions.SetRegistryKeyStringSetting("DateLastUpdateChecked", "01/01/2001 00:00:00")

            MCheckForUpdates.CheckForWordXUpdate()

            Assert.Empty(_requests)
            Assert.Equal(Date.UtcNow.Date, M_Registry_Functions.F_GetDateLastUpdateChecked().Date)
        Next
    End Sub

    <Fact>
    Public Sub SiteThatDoesNotAnswerMeansNoUpdate()
        Dim lastChecked = Date.UtcNow.AddDays(-40).Date
        ' A freed port has nothing listening on it, so the site does not answer: there is no
        ' update and the date is kept.
        PointAt("http://127.0.0.1:" & FreePort(), lastChecked)

        Assert.False(MCheckForUpdates.CheckUpdates())
        MCheckForUpdates.CheckForWordXUpdate()
        Assert.Equal(lastChecked, M_Registry_Functions.F_GetDateLastUpdateChecked())
    End Sub

End Class
