''' <summary>
''' Keeps one shared access token for the configured key and secret. The token is fetched lazily
''' through OPSAccessToken the first time EPOAccessToken is read while UseEPOCredentials is on. The
''' cached token, the invalid-credentials flag and the technical-problem flag are shared state.
''' Setting the key or secret resets all three, RefreshToken drops only the token, and GetToken sets
''' the flags so that later reads stop contacting the server. Status changes are announced by
''' running the registered callback on a new thread.
''' </summary>
Public Class OPSAccessTokenVerwaltung

    Private Shared gEPOConsumerKey As String = Nothing
    Private Shared gEPOConsumerSecretKey As String = Nothing
    Private Shared gUseEPOCredentials As Boolean = False
    Private Shared gCredentialsInvalid As Boolean = False
    Private Shared gEPOAccessToken As String = Nothing
    Private Shared gTechnicalProblem As Boolean = False
    ''' <summary>
    ''' Takes no arguments, so receivers must read the properties to learn the new state.
    ''' </summary>
    Private Shared gCallbackTokenStatus As Callback_TokenStatus


    Public Delegate Sub Callback_TokenStatus()
    Public Shared WriteOnly Property CallbackTokenStatus() As Callback_TokenStatus
        Set(ByVal value As Callback_TokenStatus)
            gCallbackTokenStatus = value
        End Set
    End Property

    Public Shared Property EPOConsumerKey() As String
        Get
            Return gEPOConsumerKey
        End Get
        Set(ByVal value As String)
            ' A new key drops the cached token and clears the invalid and technical-problem flags, so
            ' the next read asks the server again.
            gEPOConsumerKey = value.Trim
            gEPOAccessToken = Nothing
            gCredentialsInvalid = False
            gTechnicalProblem = False
        End Set
    End Property
    Public Shared Property EPOConsumerSecretKey() As String
        Get
            Return gEPOConsumerSecretKey
        End Get
        Set(ByVal value As String)
            gEPOConsumerSecretKey = value.Trim
            gEPOAccessToken = Nothing
            gCredentialsInvalid = False
            gTechnicalProblem = False
        End Set
    End Property
    Public Shared Property UseEPOCredentials() As Boolean
        Get
            Return gUseEPOCredentials
        End Get
        Set(ByVal value As Boolean)
            gUseEPOCredentials = value
            ' The callback fires on every assignment, even when the value does not change.
            InitiateCallback()
        End Set
    End Property

    Public Shared ReadOnly Property CredentialsInvalid() As Boolean
        Get
            Return gCredentialsInvalid
        End Get
    End Property

    Public Shared ReadOnly Property EPOAccessToken() As String
        Get
            ' A cached token is returned before any flag is checked; after rejected credentials or a
            ' technical problem no request is made until the key or secret is set again.
            If gUseEPOCredentials = False Then Return Nothing
            If gEPOAccessToken IsNot Nothing Then Return gEPOAccessToken
            If gCredentialsInvalid Then Return Nothing
            If gTechnicalProblem Then Return Nothing

            ' GetToken already starts one callback thread, so a fetch from here starts two.
            Call GetToken()
            InitiateCallback()

            Return gEPOAccessToken
        End Get
    End Property

    ''' <summary>
    ''' When a token was held, both flags are False, so the next read requests a fresh token.
    ''' </summary>
    Public Shared Sub RefreshToken()
        gEPOAccessToken = Nothing
    End Sub

    Private Shared Sub GetToken()
        Dim Token As OPSAccessToken
        Dim RetryCounter As Integer

        ' The credentials flag is not reset here; EPOAccessToken reaches this point only while it
        ' is False.
        gTechnicalProblem = False

        ' Repeats only on Timeout, with at most three attempts. Three timeouts stop at
        ' RetryCounter 3, while a timeout followed by OK takes two attempts.
        Do
            RetryCounter += 1

            Token = New OPSAccessToken(gEPOConsumerKey, gEPOConsumerSecretKey)

            If Token.ResultCode = OPSResponseHeader.enumStatusCode.OK And gEPOAccessToken Is Nothing Then
                gEPOAccessToken = Token.access_token
            End If
        Loop While Token.ResultCode = OPSResponseHeader.enumStatusCode.Timeout And RetryCounter < 3 And gEPOAccessToken Is Nothing

        ' Rejected credentials, including an empty key or secret caught locally, block further
        ' requests until the key or secret is set again.
        If gEPOAccessToken Is Nothing And (Token.ResultCode = OPSResponseHeader.enumStatusCode.CredentialsClientCrecentialsInvalid Or Token.ResultCode = OPSResponseHeader.enumStatusCode.CredentialsClientIDInvalid) Then
            gCredentialsInvalid = True
        End If
        If Token.ResultCode <> OPSResponseHeader.enumStatusCode.OK Then
            ' Any other failure, such as a third Timeout or unknownError, counts as a technical
            ' problem.
            If gEPOAccessToken Is Nothing And Token.ResultCode <> OPSResponseHeader.enumStatusCode.CredentialsClientCrecentialsInvalid And Token.ResultCode <> OPSResponseHeader.enumStatusCode.CredentialsClientIDInvalid Then
                gTechnicalProblem = True
            End If
        End If

        InitiateCallback()
    End Sub

    Private Shared Sub InitiateCallback()
        If gCallbackTokenStatus IsNot Nothing Then
            ' The thread is started and never joined, so callbacks may run while the caller
            ' continues and may overlap one another.
            Dim CallbackThread As New Threading.Thread(AddressOf DoCallback)
            CallbackThread.Start()

        End If
    End Sub
    Private Shared Sub DoCallback()
        gCallbackTokenStatus()
    End Sub

End Class
