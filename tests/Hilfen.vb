Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers every message box that the code under test opens on this thread and keeps its text.
''' </summary>
Friend Class MsgBoxHelfer
    Implements IDisposable

    Public ReadOnly Texte As New List(Of String)
    Private WithEvents gTimer As New Timer With {.Interval = 50}
    Private ReadOnly gAntwort As DialogResult
    Private ReadOnly gBeantwortet As New HashSet(Of Form)

    Public Sub New(Optional ByVal Antwort As DialogResult = DialogResult.OK)
        gAntwort = Antwort
        gTimer.Start()
    End Sub

    Private Sub gTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles gTimer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso gBeantwortet.Add(f) Then
                Texte.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = gAntwort
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gTimer.Dispose()
    End Sub
End Class

Friend Module Hilfen

    ''' <summary>Pumps messages until the condition holds; False after the timeout.</summary>
    Public Function Warte(ByVal Bedingung As Func(Of Boolean), Optional ByVal Sekunden As Integer = 20) As Boolean
        Dim Ende As Date = Now.AddSeconds(Sekunden)
        Do Until Bedingung()
            If Now > Ende Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Return True
    End Function

    Public Function NeuerOrdner() As String
        Dim Pfad As String = Path.Combine(Path.GetTempPath(), "t" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(Pfad)
        Return Pfad
    End Function

    Private Function BashStarten(ByVal Befehl As String) As Process
        Return Process.Start(New ProcessStartInfo("bash", "-c """ & Befehl.Replace("""", "\""") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
    End Function

    Public Function Bash(ByVal Befehl As String) As String
        Using p As Process = BashStarten(Befehl)
            Dim Ausgabe As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Ausgabe
        End Using
    End Function

    ''' <summary>
    ''' Writes a line into a FIFO. The writer waits for its reader, and the reader may wait for this
    ''' thread, so it keeps pumping messages meanwhile.
    ''' </summary>
    Public Sub FifoSchreiben(ByVal Pfad As String, ByVal Text As String)
        Using p As Process = BashStarten("echo '" & Text & "' > " & Pfad)
            If Not Warte(Function() p.HasExited, 10) Then p.Kill()
            Assert.True(p.HasExited AndAlso p.ExitCode = 0)
        End Using
    End Sub

End Module

Friend Module ZalteTiaHilfen

    Public ReadOnly UpdateQuelle As String = "/tmp/zalteTia-updatequelle"

    ''' <summary>
    ''' Points the application-data folder at a new empty folder and forgets the loaded user settings;
    ''' returns the program's own folder there.
    ''' </summary>
    Public Function NeuesAppData() As String
        Dim Home As String = NeuerOrdner()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Home)
        GetType(zalteTia.UserSettings).GetField("gSettings", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New zalteTia.UserSettings.structUserSettings)
        UserSettingsNeuLaden()
        Return Path.Combine(Home, "belremex", "belremex ixvorix")
    End Function

    ''' <summary>Makes the next read of UserSettings.Settings load the file again.</summary>
    Public Sub UserSettingsNeuLaden()
        GetType(zalteTia.UserSettings).GetField("gGeladen", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, False)
    End Sub

    Public Sub UpdateQuelleLeeren()
        If Directory.Exists(UpdateQuelle) Then Directory.Delete(UpdateQuelle, True)
    End Sub

    ''' <summary>Writes the update source's version file next to the stand-in setup.</summary>
    Public Sub UpdateQuelleFuellen(ByVal Version As String, Optional ByVal Pflicht As Boolean = False)
        UpdateQuelleLeeren()
        Directory.CreateDirectory(UpdateQuelle)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup.exe"), Path.Combine(UpdateQuelle, "setup.exe"), True)
        File.WriteAllText(Path.Combine(UpdateQuelle, "version.xml"), "<update version=""" & Version & """ mandatory=""" & Pflicht.ToString.ToLower & """ file=""setup.exe"" />")
    End Sub

End Module

''' <summary>
''' Starts the OPS stand-in on the port that the tests' config gives fenreNor, as the host would
''' set fenreNor up, with fresh traffic information.
''' </summary>
Friend Module OpsHilfen

    Public Const Key As String = "testkey"
    Public Const Secret As String = "testsecret"
    Public Const Basis As String = "http://127.0.0.1:8740/"
    Private gServer As Process

    Sub New()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() OpsBeenden()
    End Sub

    Public Sub OpsStarten(ParamArray Optionen() As String)
        OpsBeenden()
        Warte(Function() fenreNor.TaskManager.ThreadsRunning + fenreNor.TaskManager.ThreadsWaiting + fenreNor.TaskManager.ThreadsEntfernen = 0)
        Threading.Thread.Sleep(300)
        GetType(fenreNor.TaskManager).GetField("gTrafficInformation", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, New fenreNor.OPSTrafficInformation)
        fenreNor.Settings.VeryMaxParallelInternetConnections = 5
        ' Without an entry assembly, Mono's settings provider reads no config file in a test host, so the
        ' addresses a host's config gives fenreNor are set here.
        For Each Feld As String() In {({"OPS_BasicURL_Anonymous", Basis}), ({"OPS_BasicURL_Registered", Basis & "3.1/"}), ({"OPS_URL_Authentication", Basis & "3.1/auth/accesstoken"})}
            GetType(fenreNor.Settings).GetField(Feld(0), BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).SetValue(Nothing, Feld(1))
        Next
        Environment.SetEnvironmentVariable("temp", NeuerOrdner())
        Dim Exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OPSServer.exe")
        gServer = Process.Start(New ProcessStartInfo("mono", """" & Exe & """ 8740 " & Key & " " & Secret & " " & String.Join(" ", Optionen)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        gServer.StandardOutput.ReadLine()
    End Sub

    Public Sub OpsBeenden()
        If gServer IsNot Nothing AndAlso Not gServer.HasExited Then
            gServer.Kill()
            gServer.WaitForExit()
        End If
    End Sub

    ''' <summary>Switches fenreNor's debug output on and keeps its messages (one a request).</summary>
    Public Function DebugMitschreiben() As List(Of String)
        Dim Meldungen As New List(Of String)
        fenreNor.Debugging.DebugCallbackSub = Sub(ByRef t As String)
                                                  SyncLock Meldungen
                                                      Meldungen.Add(t)
                                                  End SyncLock
                                              End Sub
        fenreNor.Debugging.Active = True
        Return Meldungen
    End Function

    ''' <summary>Loads a patent's documents through the TaskManager as the program does.</summary>
    Public Function PatentLaden(ByVal Nummer As String, Optional ByVal mitFamilie As Boolean = False) As Tuple(Of fenreNor.Patent, fenreNor.OPSWebServices.OPS_Fehler)
        Dim p As New fenreNor.Patent(Nummer)
        Dim Fehler As fenreNor.OPSWebServices.OPS_Fehler? = Nothing
        p.LadeDokumenteStart(mitFamilie, False, Nothing, Sub(x, f) Fehler = f)
        Assert.True(Warte(Function() Fehler.HasValue))
        Return Tuple.Create(p, Fehler.Value)
    End Function

End Module

''' <summary>
''' The main window as the program opens it, against the OPS stand-in, with its status line kept.
''' </summary>
Friend Class Hauptfenster
    Implements IDisposable

    Public ReadOnly f As New zalteTia.fHaupt
    Public ReadOnly Statuszeilen As New List(Of String)
    Public ReadOnly Download As String = NeuerOrdner()

    Public Sub New(ParamArray Optionen() As String)
        OpsStarten(Optionen)
        NeuesAppData()
        AddHandler f.tsslStatus.TextChanged, Sub() Statuszeilen.Add(f.tsslStatus.Text)
        f.Show()
        f.tbDownloadOrdner.Text = Download
        ' The update check at start reports into the status line too; it is over before a test begins.
        Assert.True(Warte(Function() Statuszeilen.Count > 0 AndAlso Statuszeilen.Last <> "Checking for updates..."))
    End Sub

    Public ReadOnly Property Tree As zalteTia.Tree
        Get
            Return f.Tree
        End Get
    End Property

    ''' <summary>Adds the numbers as a folder through the window and waits until the tree has them.</summary>
    Public Sub Hinzufuegen(ByVal Ordner As String, ByVal Familie As Boolean, ParamArray Nummern() As String)
        f.tbNummern.Text = String.Join(vbCrLf, Nummern)
        f.tbOrdnername.Text = Ordner
        f.cbFamilie.Checked = Familie
        f.bnAdd.PerformClick()
        Assert.True(Warte(Function() f.bnAdd.Enabled))
    End Sub

    Public Function Knoten(ParamArray Pfad() As Integer) As TreeNode
        Dim n As TreeNode = Tree.tv.Nodes(Pfad(0))
        For Each i As Integer In Pfad.Skip(1)
            n = n.Nodes(i)
        Next
        Return n
    End Function

    Public Sub Waehlen(ParamArray Pfad() As Integer)
        Tree.tv.SelectedNode = Knoten(Pfad)
    End Sub

    ''' <summary>Opens the tree's context menu as a right click would, so its items are set up.</summary>
    Public Sub Kontextmenue()
        Tree.cm.Show(Tree, Point.Empty)
        Application.DoEvents()
        Tree.cm.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Close()
        f.Dispose()
        fenreNor.PDF.AlleDownloadsStoppen()
        OpsBeenden()
    End Sub
End Class
