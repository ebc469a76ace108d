Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Reflection
Imports Microsoft.VisualBasic.ApplicationServices
Imports fenreNor
Imports zalteTia

''' <summary>
''' The program's Startup handler, raised on its own My.Application with a given command line.
''' </summary>
Public Class ZalteTiaStartTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own value from NeuesAppData. UpdateBereitlegen builds its update
    ''' folder below it.
    ''' </summary>
    Private ReadOnly gAppDir As String = NeuesAppData()

    ''' <summary>
    ''' Runs the real Startup handler without starting the message loop. It sets the non-public
    ''' InternalCommandLine so that My.Application.CommandLineArgs returns Args, then calls the
    ''' protected OnStartup, which raises Startup. Returns e.Cancel, which is True only when the
    ''' handler began installing an update.
    ''' </summary>
    Private Function Starten(ParamArray Args() As String) As Boolean
        Dim App As WindowsFormsApplicationBase = Global.zalteTia.My.MyProject.Application
        Dim Kommandozeile As New ReadOnlyCollection(Of String)(Args)
        ' The property is not public, hence reflection. MyApplication_Startup reads the switches
        ' only through My.Application.CommandLineArgs.
        GetType(ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(App, Kommandozeile)
        Dim e As New StartupEventArgs(Kommandozeile)
        GetType(WindowsFormsApplicationBase).GetMethod("OnStartup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(App, {e})
        Return e.Cancel
    End Function

    ''' <summary>
    ''' Copies setup.exe from the test output folder into the update folder, as a finished download
    ''' would leave it. Returns that folder for the assertions.
    ''' </summary>
    Private Function UpdateBereitlegen() As String
        Dim Ordner As String = Path.Combine(gAppDir, "update")
        Directory.CreateDirectory(Ordner)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup.exe"), Path.Combine(Ordner, "setup.exe"))
        Return Ordner
    End Function

    <Fact>
    Public Sub Schalter_SetzenStartparameterUndInstallupdateNoUebergehtUpdates()
        UserSettings.SaveSettings(New UserSettings.structUserSettings With {.AutoUpdate = True})
        Dim Ordner As String = UpdateBereitlegen()
        ' The first four arguments match their Case exactly. "DebugPW=x" differs in case, matches
        ' nothing and is ignored. installupdate=no keeps the handler from installing or cleaning
        ' up even though AutoUpdate is on, so Cancel stays False.
        Assert.False(Starten("debugpw=asdftesting1234", "webservicetestmode=true", "webservicelocalmode=true", "installupdate=no", "DebugPW=x"))
        Assert.True(gStartupParameters.DebugMode And gStartupParameters.WebserviceTestmode And gStartupParameters.WebserviceLocalmode)
        Assert.True(TaskManager.DebugMode)
        ' Expects 5, the value Startup gives fenreNor.Settings.VeryMaxParallelInternetConnections.
        Assert.Equal(5, TaskManager.gMaxVerbindungen)
        Assert.True(File.Exists(Path.Combine(Ordner, "setup.exe")))
        ' Leaves time for an installer, had one been started, to write setup.log.
        Threading.Thread.Sleep(1000)
        Assert.False(File.Exists(Path.Combine(Ordner, "setup.log")))
    End Sub

    <Fact>
    Public Sub Einstellungen_ErreichenDieTokenverwaltungGetrimmtUndLeereNicht()
        ' The saved settings carry no secret key, so Startup's Nothing check skips it and this
        ' earlier value must survive. The consumer key must arrive without its spaces.
        OPSAccessTokenVerwaltung.EPOConsumerSecretKey = "altes Geheimnis"
        UserSettings.SaveSettings(New UserSettings.structUserSettings With {.UseEPOCredentials = True, .EPOConsumerKey = "  schluessel "})
        Assert.False(Starten())
        Assert.True(OPSAccessTokenVerwaltung.UseEPOCredentials)
        Assert.Equal("schluessel", OPSAccessTokenVerwaltung.EPOConsumerKey)
        Assert.Equal("altes Geheimnis", OPSAccessTokenVerwaltung.EPOConsumerSecretKey)
    End Sub

    <Fact>
    Public Sub AutoUpdate_InstalliertWartendesUpdateUndBrichtStartAb()
        UserSettings.SaveSettings(New UserSettings.structUserSettings With {.AutoUpdate = True})
        Dim Ordner As String = UpdateBereitlegen()
        ' With AutoUpdate on and setup.exe in place, UpdateInstall succeeds and Startup cancels.
        ' The test then waits for setup.log to appear beside the setup.
        Assert.True(Starten())
        Assert.True(Warte(Function() File.Exists(Path.Combine(Ordner, "setup.log"))))
    End Sub

    <Fact>
    Public Sub OhneAutoUpdate_WerdenAlteUpdateDateienGeloescht()
        Dim Ordner As String = UpdateBereitlegen()
        ' Without AutoUpdate the handler calls UpdateCleanUp, and the whole update folder is
        ' expected to be gone.
        Assert.False(Starten())
        Assert.False(Directory.Exists(Ordner))
    End Sub

    <Fact>
    Public Sub UserSettings_SpeichernUndLaden()
        Assert.False(UserSettings.Settings.AutoUpdate)
        UserSettings.SaveSettings(New UserSettings.structUserSettings With {.AutoUpdate = True, .EPOConsumerKey = "k"})
        ' Without a reload, the assertions would only see the values that SaveSettings keeps in
        ' memory.
        UserSettingsNeuLaden()
        Assert.True(UserSettings.Settings.AutoUpdate)
        Assert.Equal("k", UserSettings.Settings.EPOConsumerKey)
    End Sub

    <Fact>
    Public Sub fUpdates_SpeichertAutoUpdateUndMerktPruefungVor()
        Using f As New fUpdates
            f.Show()
            f.cbAutoDownload.Checked = True
            f.bnCheckForUpdates.PerformClick()
            ' Clicking the check button with the form open must set the flag for a check after
            ' closing.
            Assert.True(f.CheckForUpdatesAfterClosing)
        End Using
        UserSettingsNeuLaden()
        ' The checkbox value must have reached the settings file, which is read again after the
        ' form is disposed.
        Assert.True(UserSettings.Settings.AutoUpdate)
    End Sub

    <Fact>
    Public Sub Krypt_EntschluesseltVerschluesseltesUndWirftBeiSchaden()
        Assert.Equal("Schlüssel:Geheimnis", Krypt.Decrypt(Krypt.Encrypt("Schlüssel:Geheimnis")))
        ' Cutting four characters off the ciphertext must make Decrypt throw. ThrowsAny accepts
        ' any exception type.
        Assert.ThrowsAny(Of Exception)(Function() Krypt.Decrypt(Krypt.Encrypt("Schlüssel").Substring(4)))
    End Sub

    ''' <summary>
    ''' gStartupParameters, TaskManager.DebugMode and UseEPOCredentials are shared state that
    ''' Startup changes, so they are reset for the next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        gStartupParameters = New structStartupParameters
        TaskManager.DebugMode = False
        OPSAccessTokenVerwaltung.UseEPOCredentials = False
    End Sub

End Class
