Imports System.Globalization
Imports Xunit

' ServerTime against the stand-in in stubs/TimeServices, whose own zone is not UTC.
Public Class ServerTimeTests
    Implements IDisposable

    ''' <summary>
    ''' The same ID both starts the server and finds the expected zone here, so it must be an ID
    ''' that TimeZoneInfo can resolve on this machine.
    ''' </summary>
    Private Const ServerZone As String = "Asia/Kolkata"
    Private ReadOnly server As Process
    Private ReadOnly service As New ServerTime()

    Public Sub New()
        Dim url As String = Nothing
        ' Start fills url with the server's base address, and the service path is appended to it.
        server = TimeServices.Server.Start(ServerZone, url)
        service.Url = url & "vsm/timeservice/servertime.asmx"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit builds a new instance for each test, so each test starts its own server and kills
        ' it here.
        server.Kill()
    End Sub

    ''' <summary>Each of the four forms gives the time now in the zone, to the second.</summary>
    Private Shared Sub AssertNowIn(ByVal zone As TimeZoneInfo, ByVal text As String, ByVal serial As Double, ByVal seconds As Integer, ByVal stamp As String)
        ' The expected now is taken after all four answers have arrived, so each answer should
        ' trail it by 0 to 5 seconds.
        Dim now = TimeZoneInfo.ConvertTimeFromUtc(DateTime.UtcNow, zone)
        For Each time In {DateTime.ParseExact(text, "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture),
                          DateTime.FromOADate(serial),
                          New DateTime(1970, 1, 1).AddSeconds(seconds),
                          DateTime.ParseExact(stamp, "yyyyMMddHHmmss", CultureInfo.InvariantCulture)}
            Assert.InRange((now - time).TotalSeconds, 0, 5)
        Next
    End Sub

    <Fact>
    Public Sub UtcFormsGiveTheTimeNow()
        AssertNowIn(TimeZoneInfo.Utc, service.GetUTC(), service.GetUTCSerial(), service.GetUTCInt(), service.GetUTCDts())
    End Sub

    <Fact>
    Public Sub LocalFormsGiveTheTimeNowInTheServersZone()
        AssertNowIn(TimeZoneInfo.FindSystemTimeZoneById(ServerZone), service.GetLocal(), service.GetLocalSerial(), service.GetLocalInt(), service.GetLocalDts())
        ' The asynchronous answer is fetched first and the blocking one second, so the blocking
        ' one must be equal to it or up to 5 seconds later.
        Dim early = service.EndGetLocalInt(service.BeginGetLocalInt(Nothing, Nothing))
        Assert.InRange(service.GetLocalInt() - early, 0, 5)
    End Sub
End Class
