' Turns one web reply, given as either an HttpWebResponse or a WebException, into a fixed set of
' status values when the object is constructed. The constructor first takes the HTTP status,
' description and header collection. It then walks the headers once, filling content type, quota
' counters, retry delay, rejection reason and per-service throttling entries, and for some error
' codes reads the body as XML to tell token or credential errors apart. A last check on the HTTP
' status code can replace the status chosen from the headers. After construction the read-only
' properties and the service-keyed default indexer only read what the constructor stored.
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Xml.Linq

Public Class OPSResponseHeader

#Region "Enums and Structures"

    ''' <summary>
    ''' Set from the Content-Type header. Unknown is the first member, so it is also the value an
    ''' unset field holds.
    ''' </summary>
    Enum enumContentType
        unknown
        application_xml
        application_pdf
        application_json
    End Enum

    ''' <summary>
    ''' Final outcome chosen by the constructor. It starts as n_a and is set by transport errors,
    ''' the X-Rejection-Reason header, XML error bodies and the closing HTTP status check, in that
    ''' order; a later step can overwrite an earlier one.
    ''' </summary>
    Enum enumStatusCode
        n_a
        OK
        unknownError
        Timeout
        TokenExpired
        TokenIsNothing
        TokenInvalid
        BadRequest

        'Throttling Info Data Rejection '
        Robot
        FairUsePolicyViolationAnonymous
        AnonymousQuotaPerMinute
        RequestVolumePerIPSpike
        DataSizePerIPSpike

        ServerDomainAccessError

        CredentialsClientIDInvalid
        CredentialsClientCrecentialsInvalid
        ProxyAuthenticationRequired

        IndividualQuotaPerHour
        RegisteredQuotaPerWeek
    End Enum


    Enum enumThrottlingService
        unknown
        images
        inpadoc
        other
        retrieval
        search
    End Enum

    ''' <summary>
    ''' Each member of these throttling enums starts with unknown at value 0, which is what an
    ''' unmatched header token and a default structure both give.
    ''' </summary>
    Enum enumThrottlingTrafficLight
        unknown
        green
        yellow
        red
        black
    End Enum

    Enum enumThrottlingSystemState
        unknown
        idle
        busy
        overloaded
    End Enum

    ''' <summary>
    ''' One service entry parsed from X-Throttling-Control, such as "search=yellow:10" giving
    ''' search, yellow and a limit of 10.
    ''' </summary>
    Structure strThrottlingServiceState
        Dim Service As enumThrottlingService
        Dim TrafficLight As enumThrottlingTrafficLight
        Dim RequestLimit As Integer
    End Structure

#End Region

#Region "Throttling Service States - Collection of Structures"
    ''' <summary>
    ''' Holds boxed strThrottlingServiceState values in header order. Only the constructor adds to
    ''' it, and a service listed twice is stored twice.
    ''' </summary>
    Private arrThrottlingServiceState As New ArrayList

    ''' <summary>
    ''' Linear search that returns the first entry for the service. When none matches, Nothing
    ''' becomes a default structure, so Service and TrafficLight read as unknown and RequestLimit as
    ''' 0.
    ''' </summary>
    Default Public ReadOnly Property ThrottlingServiceState(Service As enumThrottlingService) As strThrottlingServiceState
        Get
            Dim i As Integer
            Dim xTmpThrottlingServiceState As strThrottlingServiceState

            For i = 0 To arrThrottlingServiceState.Count - 1
                xTmpThrottlingServiceState = arrThrottlingServiceState(i)
                If xTmpThrottlingServiceState.Service = Service Then Return xTmpThrottlingServiceState
            Next i

            Return Nothing
        End Get
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' These defaults stay in place for any header that is absent, and for all of them when the
    ''' constructor gets Nothing.
    ''' </summary>
    Private gContentType As OPSResponseHeader.enumContentType = OPSResponseHeader.enumContentType.unknown
    Private gStatusCode As enumStatusCode = OPSResponseHeader.enumStatusCode.n_a
    Private gStatusDescription As String = Nothing

    Private gQuotaIndividualPerHourUsed As Long = 0
    Private gQuotaRegisteredPerWeekUsed As Long = 0
    Private gQuotaAnonymousPerDayUsed As Long = 0
    Private gQuotaAnonymousPerMinuteUsed As Long = 0

    Private gThrottlingSystemState As enumThrottlingSystemState = enumThrottlingSystemState.unknown

    ''' <summary>
    ''' Filled from Retry-After through Val, so an HTTP-date value, which begins with a day name,
    ''' reads as 0. A value above 0 together with HTTP 403 marks the reply as Robot.
    ''' </summary>
    Private gRetryAfter As Long = 0
    Private gRejectionReason As String = Nothing

#End Region

#Region "Public Functions"

    Public ReadOnly Property ThrottlingSystemState() As enumThrottlingSystemState
        Get
            Return gThrottlingSystemState
        End Get
    End Property


    ''' <summary>Number of registered service user's anonymous Users that have used the service within past week. (DALS or OPS-DALS)</summary>
    Public ReadOnly Property QuotaRegisteredPerWeekUsed() As Long
        Get
            Return gQuotaRegisteredPerWeekUsed
        End Get
    End Property

    ''' <summary>Number of registered service user's individual Users that have used the service within past hour. (DALS or OPS-DALS)</summary>
    Public ReadOnly Property QuotaIndividualPerHourUsed() As Long
        Get
            Return gQuotaIndividualPerHourUsed
        End Get
    End Property

    Public ReadOnly Property QuotaAnonymousPerDayUsed() As Long
        Get
            Return gQuotaAnonymousPerDayUsed
        End Get
    End Property

    Public ReadOnly Property QuotaAnonymousPerMinuteUsed() As Long
        Get
            Return gQuotaAnonymousPerMinuteUsed
        End Get
    End Property


    '  Data 'Response Status Code' and status description '
    Public ReadOnly Property StatusDescription() As String
        Get
            Return gStatusDescription
        End Get
    End Property

    Public ReadOnly Property ContentType() As OPSResponseHeader.enumContentType
        Get
            Return gContentType
        End Get
    End Property

    Public ReadOnly Property StatusCode() As enumStatusCode
        Get
            Return gStatusCode
        End Get
    End Property

    Public ReadOnly Property RejectionReason() As String
        Get
            Return gRejectionReason
        End Get
    End Property

    Public ReadOnly Property RetryAfter() As Long
        Get
            Return gRetryAfter
        End Get
    End Property

    ''' <summary>
    ''' Response may be Nothing, an HttpWebResponse or a WebException; any other type skips the
    ''' header walk and leaves the status as n_a.
    ''' </summary>
    Public Sub New(Response As Object)

        Dim hwc As WebHeaderCollection = Nothing

        ' Keeps its default of 0 when no HttpWebResponse is reached, for example on a timeout, so
        ' none of the status-code checks at the end apply.
        Dim responseStatusCode As System.Net.HttpStatusCode
        Dim httpResponse As HttpWebResponse = Nothing

        If Response Is Nothing Then Exit Sub

        If (TypeOf (Response) Is HttpWebResponse) Then
            httpResponse = Response
            responseStatusCode = httpResponse.StatusCode

            ' A non-200 HttpWebResponse keeps n_a here; only the headers or the final status check
            ' can give it a more specific code.
            If httpResponse.StatusCode = HttpStatusCode.OK Then
                gStatusCode = enumStatusCode.OK
            End If

            gStatusDescription = httpResponse.StatusDescription
            hwc = httpResponse.Headers
        ElseIf (TypeOf (Response) Is WebException) Then
            Dim webEx As WebException = Response
            gStatusCode = enumStatusCode.unknownError
            gStatusDescription = webEx.Message

            If webEx.Status = WebExceptionStatus.Timeout Then
                gStatusCode = enumStatusCode.Timeout
            Else

                If Not webEx.Response Is Nothing AndAlso TypeOf (webEx.Response) Is HttpWebResponse Then
                    httpResponse = webEx.Response
                    responseStatusCode = httpResponse.StatusCode

                    gStatusDescription = httpResponse.StatusDescription
                    hwc = httpResponse.Headers
                End If
            End If
        End If

        If hwc IsNot Nothing Then
            For x = 0 To hwc.Keys.Count - 1
                ' Only the first value of each header is used.
                Dim strValue As String = hwc.GetValues(x)(0)

                ' Header names are matched without regard to case by upper-casing both sides.
                Select Case hwc.GetKey(x).ToUpper
                    Case "Retry-After".ToUpper
                        gRetryAfter = Val(strValue)

                    Case "X-Rejection-Reason".ToUpper
                        ' The trimmed text is kept even when it matches none of the names below;
                        ' in that case the status code is left unchanged.
                        gRejectionReason = strValue.Trim

                        Select Case gRejectionReason.ToUpper
                            Case "AnonymousQuotaPerMinute".ToUpper
                                gStatusCode = enumStatusCode.AnonymousQuotaPerMinute

                            Case "RequestVolumePerIPSpike".ToUpper
                                gStatusCode = enumStatusCode.RequestVolumePerIPSpike

                            Case "DataSizePerIPSpike".ToUpper
                                gStatusCode = enumStatusCode.DataSizePerIPSpike

                            Case "IndividualQuotaPerHour".ToUpper
                                gStatusCode = enumStatusCode.IndividualQuotaPerHour

                            Case "RegisteredQuotaPerWeek".ToUpper
                                gStatusCode = enumStatusCode.RegisteredQuotaPerWeek

                            ' DataSizeQuota is reported with the same code as DataSizePerIPSpike.
                            Case "DataSizeQuota".ToUpper
                                gStatusCode = enumStatusCode.DataSizePerIPSpike

                        End Select

                    Case "WWW-Authenticate".ToUpper
                        ' The body is read only for 400 or 500 replies, and only when an
                        ' HttpWebResponse is available.
                        If responseStatusCode = HttpStatusCode.BadRequest Or responseStatusCode = HttpStatusCode.InternalServerError Then

                            If httpResponse IsNot Nothing Then
                                Try
                                    ' Reading the body consumes the response stream. Any parse or
                                    ' read error is swallowed and leaves the status as it was.
                                    Using r As XmlReader = XmlReader.Create(httpResponse.GetResponseStream())
                                        Dim strErrorXML As String = XElement.Load(r).ToString.ToUpper

                                        ' The expired test runs first, so an expired-token body
                                        ' that also contains INVALIDACCESSTOKEN is reported as
                                        ' TokenExpired. Exit Select leaves the header Select, and
                                        ' the Using block still disposes the reader.
                                        If strErrorXML.Contains("INVALID") And strErrorXML.Contains("TOKEN") And strErrorXML.Contains("EXPIRED") Then
                                            gStatusCode = enumStatusCode.TokenExpired
                                            Exit Select
                                        End If

                                        If strErrorXML.Contains("INVALIDACCESSTOKEN") Then
                                            gStatusCode = enumStatusCode.TokenInvalid
                                        End If

                                    End Using
                                Catch ex As Exception
                                End Try
                            End If
                        End If

                    Case "Content-Type".ToUpper
                        ' The whole trimmed value must match, so a value with parameters, such as
                        ' "application/xml; charset=UTF-8", maps to unknown.
                        Select Case strValue.Trim.ToUpper
                            Case "application/xml".ToUpper
                                gContentType = enumContentType.application_xml
                            Case "application/pdf".ToUpper
                                gContentType = enumContentType.application_pdf
                            Case "application/json".ToUpper
                                gContentType = enumContentType.application_json
                            Case Else
                                gContentType = enumContentType.unknown
                        End Select

                    Case "X-IndividualQuotaPerHour-Used".ToUpper
                        gQuotaIndividualPerHourUsed = Val(strValue)

                    Case "X-RegisteredQuotaPerWeek-Used".ToUpper
                        gQuotaRegisteredPerWeekUsed = Val(strValue)
                    Case "X-AnonymousQuotaPerDay-Used".ToUpper
                        gQuotaAnonymousPerDayUsed = Val(strValue)
                    Case "X-AnonymousQuotaPerMinute-Used".ToUpper
                        gQuotaAnonymousPerMinuteUsed = Val(strValue)
                    Case "X-Throttling-Control".ToUpper
                        Dim intKlammerOpen As Integer
                        Dim strStateThrottling As String = Nothing
                        Dim strStateDetail As String = Nothing
                        Dim ArrStateDetails() As String = Nothing
                        Dim arrSingleStateDetails() As String = Nothing
                        Dim xThrottlingServiceState As New strThrottlingServiceState

                        ' Expected shape is a state word, then a bracketed list, as in "busy
                        ' (images=green:200, search=yellow:10)". Without "(" nothing is parsed and
                        ' the system state stays unknown.
                        intKlammerOpen = strValue.IndexOf("(")

                        If intKlammerOpen <> -1 Then
                            strStateThrottling = strValue.Substring(0, intKlammerOpen).Trim

                            Select Case strStateThrottling.ToUpper
                                Case "IDLE"
                                    gThrottlingSystemState = enumThrottlingSystemState.idle
                                Case "BUSY"
                                    gThrottlingSystemState = enumThrottlingSystemState.busy
                                Case "OVERLOADED"
                                    gThrottlingSystemState = enumThrottlingSystemState.overloaded

                                Case Else
                                    gThrottlingSystemState = enumThrottlingSystemState.unknown
                            End Select

                            ' Everything from the first "(" on is taken. All brackets are removed,
                            ' leaving "images=green:200, search=yellow:10" for the comma split.
                            strStateDetail = strValue.Substring(intKlammerOpen).Trim
                            strStateDetail = strStateDetail.Replace("(", "").Replace(")", "")

                            If strStateDetail.Length > 0 Then
                                ArrStateDetails = strStateDetail.Split(","c)

                                For x1 = 0 To ArrStateDetails.Count - 1
                                    ' Both ':' and '=' act as separators, so "images=green:200"
                                    ' yields images, green and 200. Any item that does not split
                                    ' into exactly three parts is skipped.
                                    arrSingleStateDetails = ArrStateDetails(x1).Split(":=".ToCharArray)
                                    If arrSingleStateDetails.Count = 3 Then
                                        ' The structure is reset for each item so that no field
                                        ' carries over from the previous entry.
                                        xThrottlingServiceState = Nothing

                                        Select Case arrSingleStateDetails(0).Trim.ToUpper
                                            Case "images".ToUpper
                                                xThrottlingServiceState.Service = enumThrottlingService.images
                                            Case "inpadoc".ToUpper
                                                xThrottlingServiceState.Service = enumThrottlingService.inpadoc
                                            Case "other".ToUpper
                                                xThrottlingServiceState.Service = enumThrottlingService.other
                                            Case "retrieval".ToUpper
                                                xThrottlingServiceState.Service = enumThrottlingService.retrieval
                                            Case "search".ToUpper
                                                xThrottlingServiceState.Service = enumThrottlingService.search
                                            Case Else
                                                xThrottlingServiceState.Service = enumThrottlingService.unknown
                                        End Select

                                        Select Case arrSingleStateDetails(1).Trim.ToUpper
                                            Case "green".ToUpper
                                                xThrottlingServiceState.TrafficLight = enumThrottlingTrafficLight.green
                                            Case "yellow".ToUpper
                                                xThrottlingServiceState.TrafficLight = enumThrottlingTrafficLight.yellow
                                            Case "red".ToUpper
                                                xThrottlingServiceState.TrafficLight = enumThrottlingTrafficLight.red
                                            Case "black".ToUpper
                                                xThrottlingServiceState.TrafficLight = enumThrottlingTrafficLight.black
                                            Case Else
                                                xThrottlingServiceState.TrafficLight = enumThrottlingTrafficLight.unknown
                                        End Select

                                        ' Val reads the leading number of the limit, and text that
                                        ' does not start with a digit gives 0.
                                        xThrottlingServiceState.RequestLimit = Val(arrSingleStateDetails(2))
                                        arrThrottlingServiceState.Add(xThrottlingServiceState)
                                    End If
                                Next
                            End If
                        End If
                End Select
            Next
        End If

        ' This check runs after all headers, so for 403 a positive Retry-After replaces any code
        ' set from X-Rejection-Reason.
        If responseStatusCode = HttpStatusCode.Forbidden Then
            If gRetryAfter > 0 Then gStatusCode = enumStatusCode.Robot
        ElseIf responseStatusCode = HttpStatusCode.InternalServerError And gStatusCode <> enumStatusCode.TokenInvalid Then
            gStatusCode = enumStatusCode.ServerDomainAccessError

        ElseIf responseStatusCode = HttpStatusCode.ProxyAuthenticationRequired Then
            gStatusCode = enumStatusCode.ProxyAuthenticationRequired

        ElseIf responseStatusCode = HttpStatusCode.Unauthorized Then
            Try
                Using r As XmlReader = XmlReader.Create(httpResponse.GetResponseStream())
                    Dim strErrorXML As String = XElement.Load(r).ToString.ToUpper

                    If strErrorXML.Contains("CLIENTID IS INVALID") Then
                        gStatusCode = enumStatusCode.CredentialsClientIDInvalid

                    End If

                    If strErrorXML.Contains("CLIENT CREDENTIALS ARE INVALID") Then
                        gStatusCode = enumStatusCode.CredentialsClientCrecentialsInvalid
                    End If

                End Using
            Catch ex As Exception
            End Try
        End If


    End Sub

#End Region

End Class
