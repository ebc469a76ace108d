''' <summary>
''' Holds the web service base addresses read from the application settings, the timeout, and the
''' connection limit shared with TaskManager.
''' </summary>
Public Class Settings
#Region "Public Members"
   Public Shared OPS_Timeout As Integer = 8000
#End Region

#Region "Public Constants"
   Private Shared ReadOnly OPS_BasicURL_Anonymous As String = My.MySettings.Default.OPS_BasicURL_Anonymous
   Private Shared ReadOnly OPS_BasicURL_Registered As String = My.MySettings.Default.OPS_BasicURL_Registered
   Public Shared ReadOnly OPS_URL_Authentication As String = OPS_BasicURL_Registered & "auth/accesstoken"
#End Region

#Region "Public Properties"
   Public Shared ReadOnly Property OPS_BasicURL() As String
      Get
         ' The registered base is used only when credentials are enabled and an access token
         ' exists.
         If OPSAccessTokenVerwaltung.UseEPOCredentials And Not OPSAccessTokenVerwaltung.EPOAccessToken Is Nothing Then
            Return OPS_BasicURL_Registered & "rest-services/"
         Else
            Return OPS_BasicURL_Anonymous & "rest-services/"
         End If
      End Get
   End Property

   Public Shared Property VeryMaxParallelInternetConnections() As Integer
      Get
         Return TaskManager.gVeryMaxVerbindungen
      End Get
      Set(ByVal value As Integer)
         ' A single value sets both TaskManager limits and the .NET default connection limit per
         ' host.
         TaskManager.gVeryMaxVerbindungen = value
         TaskManager.gMaxVerbindungen = value
         System.Net.ServicePointManager.DefaultConnectionLimit = value
      End Set
   End Property
#End Region

End Class
