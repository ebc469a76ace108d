Imports fenreNor
Imports Code = fenreNor.OPSResponseHeader.enumStatusCode

''' <summary>Response headers and the traffic information built from the OPS stand-in's replies.</summary>
Public Class OpsVerkehrTests
    Implements IDisposable

    Private Function Seite(Optional ByVal Bereich As String = "1") As OPSResponseHeader
        ' Requests one A1 page as a PDF; Bereich becomes the range parameter, and a non-numeric
        ' value such as "eins" gets a server error.
        Return OPSWebServices.REST_Request_Direkt(Settings.OPS_BasicURL & "published-data/images/EP/1000000/A1/fullimage.pdf?range=" & Bereich).ResponseHeader
    End Function

    Private ReadOnly Property Verkehr As OPSTrafficInformation
        Get
            ' Read anew on each access, so it reflects every response received so far.
            Return TaskManager.OPSTrafficInformation()
        End Get
    End Property

    <Fact>
    Public Sub OkAntwort_DrosselungUndQuotenGelesen()
        ' Each test starts the server itself, because the options differ from test to test.
        OpsStarten()
        Dim h As OPSResponseHeader = Seite()
        Assert.Equal(Code.OK, h.StatusCode)
        Assert.Equal(OPSResponseHeader.enumContentType.application_pdf, h.ContentType)
        Assert.Equal(OPSResponseHeader.enumThrottlingSystemState.idle, h.ThrottlingSystemState)
        Assert.Equal(OPSResponseHeader.enumThrottlingTrafficLight.green, h(OPSResponseHeader.enumThrottlingService.images).TrafficLight)
        ' Request limits are kept per service: images 60, search 20.
        Assert.Equal(60, h(OPSResponseHeader.enumThrottlingService.images).RequestLimit)
        Assert.Equal(20, h(OPSResponseHeader.enumThrottlingService.search).RequestLimit)
        Assert.True(h.QuotaAnonymousPerMinuteUsed > 0)
        ' The quota value from the header is carried into the traffic information.
        Assert.Equal(h.QuotaAnonymousPerMinuteUsed, Verkehr.Quotas.AnonymousQuotaPerMinuteUsed)
        Assert.Equal(1, Verkehr.SystemState.Idle)
        Assert.Equal(1, Verkehr.ServicesState.Images.Green)
        ' With only green lights, five connections are allowed.
        Assert.Equal(5, TaskManager.gMaxVerbindungen)
    End Sub

    <Fact>
    Public Sub Bildampel_GelbUndRot_DrosselnUndSchwarzIstRobot()
        OpsStarten("images=10")
        Dim Status As New List(Of Code)
        For i As Integer = 1 To 6
            Status.Add(Seite().StatusCode)
        Next
        ' 4 green and 2 yellow among the counted lights: more than 20 % yellow allows 3 connections.
        Assert.Equal(3, TaskManager.gMaxVerbindungen)
        ' Yellow lowers the connection count but sets no pause.
        Assert.Equal(0, Verkehr.SuspensionCounter)
        For i As Integer = 7 To 10
            Status.Add(Seite().StatusCode)
        Next
        ' Only the tenth answer is refused: red still answers OK, while black comes with the Robot
        ' status.
        Assert.Equal(Enumerable.Repeat(Code.OK, 9).Concat({Code.Robot}), Status)
        ' The light counters over the ten replies: 4 green, 3 yellow, 2 red, 1 black.
        Assert.Equal({4L, 3L, 2L, 1L}, {Verkehr.ServicesState.Images.Green, Verkehr.ServicesState.Images.Yellow, Verkehr.ServicesState.Images.Red, Verkehr.ServicesState.Images.Black})
        ' After the black reply, RetryAfter holds 10.
        Assert.Equal(10L, Verkehr.RetryAfter)
        ' A red light pauses for 20 ticks and allows one connection.
        Assert.Equal(1, TaskManager.gMaxVerbindungen)
        Assert.Equal(20, Verkehr.SuspensionCounter)
    End Sub

    <Fact>
    Public Sub ZehnMalSchwarz_LangePause()
        OpsStarten("images=1")
        For i As Integer = 1 To 10
            ' Every one of these replies is Robot.
            Assert.Equal(Code.Robot, Seite().StatusCode)
        Next
        ' Ten black lights in the last ten give 100 percent, a pause of 100 ticks and one
        ' connection.
        Assert.Equal(100, Verkehr.ServicesState.Images.PercentageLast10Requests_Black)
        Assert.Equal(100, Verkehr.SuspensionCounter)
        Assert.Equal(1, TaskManager.gMaxVerbindungen)
    End Sub

    <Fact>
    Public Sub MeistSchwarz_EineVerbindung()
        OpsStarten("images=3")
        For i As Integer = 1 To 11
            ' Eleven requests, whose status codes are not checked here.
            Seite()
        Next
        ' One yellow and nine black among the last ten: only the green share of the last 20 counts.
        Assert.Equal(90, Verkehr.ServicesState.Images.PercentageLast10Requests_Black)
        ' Mostly black lights limit the client to one connection.
        Assert.Equal(1, TaskManager.gMaxVerbindungen)
    End Sub

    <Fact>
    Public Sub AnonymeMinutenquote_AbgewiesenMitPause()
        OpsStarten("anonymProMinute=3000")
        Dim h As OPSResponseHeader
        ' The loop has no bound; it ends only when the quota rejects a request.
        Do
            h = Seite()
        Loop While h.StatusCode = Code.OK
        Assert.Equal(Code.AnonymousQuotaPerMinute, h.StatusCode)
        ' The rejection reason is stored as a string equal to the enum name.
        Assert.Equal("AnonymousQuotaPerMinute", Verkehr.LastRejectionReason)
        Assert.True(Verkehr.Quotas.Status_AnonymousQuotaPerMinute_Exceeded)
        ' An anonymous minute-quota rejection pauses 500 ticks and allows one connection.
        Assert.Equal(500, Verkehr.SuspensionCounter)
        Assert.Equal(1, TaskManager.gMaxVerbindungen)
    End Sub

    <Fact>
    Public Sub RegistrierteStundenquote_PauseMitZugangsdatenGekappt()
        OpsStarten("individuellProStunde=3000")
        ' With these credentials, requests go through the registered base with a token, so the
        ' hourly individual quota applies.
        OPSAccessTokenVerwaltung.EPOConsumerKey = Key
        OPSAccessTokenVerwaltung.EPOConsumerSecretKey = Secret
        OPSAccessTokenVerwaltung.UseEPOCredentials = True
        Dim h As OPSResponseHeader
        Do
            h = Seite()
        Loop While h.StatusCode = Code.OK
        Assert.Equal(Code.IndividualQuotaPerHour, h.StatusCode)
        Assert.True(Verkehr.Quotas.Status_IndividualQuotaPerHour_Exceeded)
        Assert.True(Verkehr.Quotas.IndividualQuotaPerHourUsed >= 3000)
        ' With credentials, the hourly rejection pauses 100 ticks, less than the 500 of the
        ' anonymous minute quota.
        Assert.Equal(100, Verkehr.SuspensionCounter)
    End Sub

    <Fact>
    Public Sub Serverfehler_500()
        OpsStarten()
        ' The non-numeric range gets a 500 error, seen as ServerDomainAccessError both in the
        ' header and as LastStatusCode.
        Assert.Equal(Code.ServerDomainAccessError, Seite("eins").StatusCode)
        Assert.Equal(Code.ServerDomainAccessError, Verkehr.LastStatusCode)
    End Sub

    ''' <summary>
    ''' Switches credentials off so that later tests start anonymous.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OPSAccessTokenVerwaltung.UseEPOCredentials = False
        OpsBeenden()
    End Sub

End Class
