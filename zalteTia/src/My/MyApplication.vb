Imports System.Net
Imports fenreNor
Namespace My
    Partial Friend Class MyApplication
        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Dim kmd As String
            Dim UpdateSchonInstalliert As Boolean

            'Proxy-Einstellungen für Updates übernehmen
            WebRequest.DefaultWebProxy.Credentials = CredentialCache.DefaultNetworkCredentials

            'Ohne Verbindungsgrenze startet fenreNor keinen Download-Thread
            fenreNor.Settings.VeryMaxParallelInternetConnections = 5
            With UserSettings.Settings

                'Einstellung "Anmeldedaten für EPO" übernehmen
                OPSAccessTokenVerwaltung.UseEPOCredentials = .UseEPOCredentials

                'ConsumerKey und ConsumerSecretKey an fenreNor weitergeben:
                If .EPOConsumerKey <> Nothing Then
                    ' Unset keys are not passed on, so the library keeps its own value; stray
                    ' whitespace is trimmed from the keys.
                    OPSAccessTokenVerwaltung.EPOConsumerKey = .EPOConsumerKey.Trim
                End If

                If .EPOConsumerSecretKey <> Nothing Then
                    OPSAccessTokenVerwaltung.EPOConsumerSecretKey = .EPOConsumerSecretKey.Trim
                End If

            End With

            'Kommandozeile auswerten:
            ' Each argument must match a switch exactly, including case, and unknown arguments are
            ' ignored.
            For Each kmd In My.Application.CommandLineArgs
                Select Case kmd
                    Case "debugpw=asdftesting1234"
                        gStartupParameters.DebugMode = True
                        TaskManager.DebugMode = True
                    Case "webservicetestmode=true"
                        gStartupParameters.WebserviceTestmode = True
                    Case "webservicelocalmode=true"
                        gStartupParameters.WebserviceLocalmode = True
                    Case "installupdate=no" 'bei Aufruf der Anwendung durch den Updater (Update schon aktualisiert, als . update-Ordner schon gelöscht)
                        ' Set when the updater launches the application after installing, so
                        ' neither installing nor cleanup runs again.
                        UpdateSchonInstalliert = True
                End Select
            Next

            'Update laden?
            If UpdateSchonInstalliert = False Then
                If UserSettings.Settings.AutoUpdate Then
                    If UpdateReadToInstall() Then
                        If UpdateInstall(False, False) Then
                            ' Cancelling Startup ends the application without showing the main
                            ' window, letting the installer take over.
                            e.Cancel = True
                        End If
                    End If

                Else
                    'Alte Update-Dateien löschen:
                    UpdateCleanUp()
                End If
            End If


            'Batchmodus (sofern es keine GUI geben soll)
            If e.Cancel = True Then
                ' The splash screen is already visible when Startup runs, so it must be hidden
                ' before exiting.
                Dim BatchApp As New BatchApplication
                BatchApp.Main()
            End If

        End Sub
        Public Class BatchApplication
            Public Sub Main()
                'Oberfläche erst gar nicht laden und gleich 'runterfahren':
                My.Application.HideSplashScreen()
            End Sub
        End Class
    End Class
End Namespace
