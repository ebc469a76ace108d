' Gets an access token with the OAuth client-credentials grant. The constructor checks the key and
' secret and builds a Basic authorization header from their Base64 form. It posts
' grant_type=client_credentials through OPSWebServices.REST_Request_Core and parses the reply line
' by line. The result is kept in ResultCode, which ends as OK only when a non-empty access_token
' was read. Any exception or empty reply becomes unknownError rather than propagating. The
' read-only properties only expose what the constructor stored, so each instance is the result of
' a single request.
Imports System.Text

Public Class OPSAccessToken
    Private gIssued_at As String = Nothing
    Private gAccess_token As String = Nothing
    ''' <summary>
    ''' Every path through the constructor overwrites this value, so n_a is seen only if the
    ''' response header itself carries it.
    ''' </summary>
    Private gResultCode As OPSResponseHeader.enumStatusCode = OPSResponseHeader.enumStatusCode.n_a

    Public ReadOnly Property ResultCode() As OPSResponseHeader.enumStatusCode
        Get
            Return gResultCode
        End Get
    End Property
    Public ReadOnly Property issued_at() As String
        Get
            Return gIssued_at
        End Get
    End Property
    Public ReadOnly Property access_token() As String
        Get
            Return gAccess_token
        End Get
    End Property

#Region "Routine zum Holen eines AccessTokens"
    Public Sub New(ByVal ConsumerKey As String, ByVal ConsumerSecretKey As String)
        Dim Response As OPSWebServices.OPS_Result = Nothing
        Dim ReqBase64 As String

        ' In VB a string compared with Nothing is also equal when it is empty, so "" fails this
        ' check too and no request is sent.
        If ConsumerKey = Nothing Then
            gResultCode = OPSResponseHeader.enumStatusCode.CredentialsClientIDInvalid
            Exit Sub
        End If
        If ConsumerSecretKey = Nothing Then
            gResultCode = OPSResponseHeader.enumStatusCode.CredentialsClientCrecentialsInvalid
            Exit Sub
        End If


        Try
            Dim URL As String = Settings.OPS_URL_Authentication
            ReqBase64 = Base64Encoding(ConsumerKey, ConsumerSecretKey)
            Dim oREQ As Net.WebRequest = System.Net.WebRequest.Create(URL)

            oREQ.Method = "POST"

            oREQ.ContentType = "application/x-www-form-urlencoded"
            oREQ.Headers.Add(Net.HttpRequestHeader.Authorization, "Basic " & ReqBase64)

            ' The body is form-urlencoded to match the ContentType set above; the transport status
            ' is taken first, and the body is read only when it is OK.
            Response = OPSWebServices.REST_Request_Core(oREQ, "grant_type=client_credentials")

            gResultCode = Response.ResponseHeader.StatusCode
            If gResultCode = OPSResponseHeader.enumStatusCode.OK Then
                ' A missing or empty body on an OK status is still treated as a failure, because
                ' no token can be read from it.
                If Response.ByteArray Is Nothing Then
                    gResultCode = OPSResponseHeader.enumStatusCode.unknownError
                    Exit Sub
                Else
                    Dim strResponse As String
                    strResponse = Encoding.UTF8.GetString(Response.ByteArray)
                    If strResponse.Length > 0 Then
                        Call ParseJSONResponseForToken(strResponse)

                        ' A non-empty token is the only sign of success here; without it the code
                        ' downgrades OK to unknownError so callers never see OK with a Nothing
                        ' token.
                        If gAccess_token.Length = 0 Then
                            gAccess_token = Nothing
                            gResultCode = OPSResponseHeader.enumStatusCode.unknownError
                        End If
                    Else
                        gResultCode = OPSResponseHeader.enumStatusCode.unknownError
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            ' Outside debug mode the error is swallowed and only reported through ResultCode.
            If TaskManager.DebugMode Then
                MsgBox("Unbekannter Fehler in OPSAcessToken. Näher untersuchen und abfangen!")
                Debugger.Break()
            End If
            gResultCode = OPSResponseHeader.enumStatusCode.unknownError
        End Try
    End Sub

    ''' <summary>
    ''' Expects one key per line, as in pretty-printed JSON. Only issued_at and access_token are
    ''' stored; the other known keys are matched and ignored. For example, the line "access_token":
    ''' "abc", yields the pair access_token and abc.
    ''' </summary>
    Private Sub ParseJSONResponseForToken(ByVal str As String)

        Dim Zeilen() As String
        Dim Paar() As String

        ' A CRLF becomes two LFs, which only adds empty lines that the Count = 2 test later skips.
        str = str.Replace(New String(vbCr), New String(vbLf))
        str = str.Replace("{" & Chr(10), "")
        str = str.Replace(Chr(10) & "}", "")
        ' Removes the trailing commas so they do not stay attached to the values.
        str = str.Replace("," & Chr(10), Chr(10))

        Zeilen = str.Split(vbLf)

        For n As Integer = 0 To Zeilen.Count - 1
            Zeilen(n) = Zeilen(n).Trim
            ' A line whose value itself contains a colon splits into more than two parts and is
            ' skipped.
            Paar = Zeilen(n).Split(":")
            If Paar.Count = 2 Then
                Paar(0) = Paar(0).Trim
                Paar(0) = Paar(0).Trim(New String(""""))
                ' Only the key is lowercased, so matching is case-insensitive while values keep
                ' their case.
                Paar(0) = Paar(0).ToLower
                Paar(1) = Paar(1).Trim
                Paar(1) = Paar(1).Trim(New String(""""))
                Select Case Paar(0)
                    Case "issued_at"
                        gIssued_at = Paar(1)
                    Case "application_name"
                    Case "scope"
                    Case "status"
                    Case "expires_in"
                    Case "api_product_list"
                    Case "organization_id"
                    Case "access_token"
                        gAccess_token = Paar(1)
                    Case "organization_name"
                    Case "refresh_count"
                    Case "developer.email"
                    Case "client_id"
                    Case "refresh_token_expires_in"
                    Case Else
                        'unknown paramter
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Both parts are trimmed and joined with a colon before UTF-8 and Base64 encoding; for
    ''' example, key "a" and secret "b" give "a:b" and then "YTpi". Nothing is returned when either
    ''' part is missing.
    ''' </summary>
    Private Function Base64Encoding(ByVal ConsumerKey As String, ByVal ConsumerSecretKey As String) As String
        If ConsumerKey = Nothing Or ConsumerSecretKey = Nothing Then
            Return Nothing
        End If

        Dim utf8Bytes() As Byte
        Dim strCredentials As String

        strCredentials = ConsumerKey.Trim & ":" & ConsumerSecretKey.Trim
        utf8Bytes = Encoding.UTF8.GetBytes(strCredentials)

        Return Convert.ToBase64String(utf8Bytes)
    End Function
#End Region

End Class
