' Stand-in for the maker's updating library, which was not shipped.
' The update source is the URL in the host's config (appSettings "UpdateSource", a folder or a web
' address ending in "/"). It holds version.xml, e.g.
'   <update version="1.2.0.0" mandatory="false" file="setup.exe" />
' and the setup named there. A download goes into the "update" folder below the program's
' application-data folder; installing starts the setup from there.
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Xml.Linq

Public Structure structCallHomeOutput
    Public UpdateVorhanden As Boolean
    Public UpdatePflicht As Boolean
    Public Version As String
    Public DownloadURL As String
End Structure

Public Class CallHome
    Public Delegate Sub RequestCallback(ByVal outputdata As structCallHomeOutput, ByVal fehler As Boolean)

    Private gStopped As Boolean

    ''' <summary>Asks the update source on a background thread and reports through the callback.</summary>
    Public Sub Request(ByVal Callback As RequestCallback)
        gStopped = False
        Dim th As New Thread(Sub() Frage(Callback))
        th.IsBackground = True
        th.Start()
    End Sub

    Public Sub StopRequest()
        gStopped = True
    End Sub

    Private Sub Frage(ByVal Callback As RequestCallback)
        Dim Output As New structCallHomeOutput
        Dim Fehler As Boolean = False
        Try
            Dim Quelle As String = UpdateQuelle()
            Dim x As XElement
            Using wc As New WebClient
                x = XElement.Parse(wc.DownloadString(Quelle & "version.xml"))
            End Using
            Output.Version = x.Attribute("version").Value
            Output.DownloadURL = Quelle & x.Attribute("file").Value
            Output.UpdateVorhanden = New Version(Output.Version) > LaufendeVersion()
            Output.UpdatePflicht = Output.UpdateVorhanden AndAlso String.Equals(CStr(x.Attribute("mandatory")), "true", StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Fehler = True
        End Try
        If Not gStopped Then Callback(Output, Fehler)
    End Sub

    Private Shared Function LaufendeVersion() As Version
        Dim a As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
        If a Is Nothing Then Return New Version(0, 0)
        Return a.GetName().Version
    End Function
End Class

Public Class Download
    Public Delegate Sub DownloadCallback(ByVal erfolgreich As Boolean)

    Private ReadOnly gOutput As structCallHomeOutput
    Private gStopped As Boolean

    Public Sub New(ByVal Output As structCallHomeOutput)
        gOutput = Output
    End Sub

    ''' <summary>Copies the setup into the update folder on a background thread.</summary>
    Public Sub Go(ByVal Callback As DownloadCallback)
        gStopped = False
        Dim th As New Thread(Sub() Lade(Callback))
        th.IsBackground = True
        th.Start()
    End Sub

    Public Sub StopDownload()
        gStopped = True
    End Sub

    Private Sub Lade(ByVal Callback As DownloadCallback)
        Dim Erfolgreich As Boolean = False
        Dim Teil As String = Nothing
        Try
            Directory.CreateDirectory(UpdateVerzeichnis())
            Dim Ziel As String = Path.Combine(UpdateVerzeichnis(), Path.GetFileName(New Uri(gOutput.DownloadURL).LocalPath))
            Teil = Ziel & ".part"
            Using wc As New WebClient, Quelle As Stream = wc.OpenRead(gOutput.DownloadURL), Datei As FileStream = File.Create(Teil)
                Dim Puffer(8191) As Byte
                Dim n As Integer = Quelle.Read(Puffer, 0, Puffer.Length)
                Do While n > 0 And Not gStopped
                    Datei.Write(Puffer, 0, n)
                    n = Quelle.Read(Puffer, 0, Puffer.Length)
                Loop
            End Using
            If Not gStopped Then
                File.Delete(Ziel)
                File.Move(Teil, Ziel)
                Erfolgreich = True
            End If
        Catch ex As Exception
        End Try
        If Teil IsNot Nothing AndAlso File.Exists(Teil) Then File.Delete(Teil)
        If Not gStopped Then Callback(Erfolgreich)
    End Sub
End Class

Public Module Updates

    Friend Function UpdateQuelle() As String
        Dim Quelle As String = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None).AppSettings.Settings("UpdateSource").Value
        If Not Quelle.EndsWith("/") Then Quelle &= "/"
        Return Quelle
    End Function

    Friend Function UpdateVerzeichnis() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "belremex", "belremex ixvorix", "update")
    End Function

    Private Function Setup() As String
        If Not Directory.Exists(UpdateVerzeichnis()) Then Return Nothing
        Return Directory.GetFiles(UpdateVerzeichnis()).FirstOrDefault(Function(f) Not f.EndsWith(".part") And Not f.EndsWith(".log"))
    End Function

    ''' <summary>True when a complete download waits in the update folder.</summary>
    Public Function UpdateReadToInstall() As Boolean
        Return Setup() IsNot Nothing
    End Function

    ''' <summary>Starts the downloaded setup; True once it runs.</summary>
    Public Function UpdateInstall(ByVal ShowMessages As Boolean, ByVal ExitApplication As Boolean) As Boolean
        Dim Datei As String = Setup()
        Try
            If Datei Is Nothing Then Throw New FileNotFoundException("No update has been downloaded.")
            Process.Start(Datei)
        Catch ex As Exception
            If ShowMessages Then MsgBox("The update could not be installed:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation, "Updates")
            Return False
        End Try
        If ExitApplication Then
            System.Windows.Forms.Application.Exit()
            ' Under Mono, Exit from within a dialog leaves the main form's message loop running.
            Environment.Exit(0)
        End If
        Return True
    End Function

    ''' <summary>Removes the files of earlier updates.</summary>
    Public Sub UpdateCleanUp()
        Try
            If Directory.Exists(UpdateVerzeichnis()) Then Directory.Delete(UpdateVerzeichnis(), True)
        Catch ex As Exception
        End Try
    End Sub

End Module
