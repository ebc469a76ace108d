Imports System.IO

''' <summary>
''' Uninstall only works from the temp folder, so it is loaded from a copy there; the start
''' outside the temp folder runs the built program as its own process.
''' </summary>
Public Class UninstallTests

    ''' <summary>
    ''' The built program, which the process test starts from its own location.
    ''' </summary>
    Private Shared ReadOnly Gebaut As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "start", "Uninstall.exe")
    Private ReadOnly gHome As String = NeuerOrdner()
    Private ReadOnly gAppDir As String
    Private ReadOnly gLink As String
    Private ReadOnly gStartmenu As String = Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\belremex ixvorix"

    ''' <summary>
    ''' Runs once before the class is first used: it copies the program into the temp folder,
    ''' overwriting any copy there, and resolves the Uninstall assembly from that copy; it returns
    ''' Nothing for any other name.
    ''' </summary>
    Shared Sub New()
        File.Copy(Gebaut, Path.GetTempPath() & "Uninstall.exe", True)
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(s, e) If(e.Name.StartsWith("Uninstall,"), Reflection.Assembly.LoadFrom(Path.GetTempPath() & "Uninstall.exe"), Nothing)
    End Sub

    Public Sub New()
        ' The uninstall targets are placed under a fresh home through these variables, and gAppDir
        ' and gLink are built under the same home.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(gHome, ".config"))
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", Path.Combine(gHome, "Desktop"))
        gAppDir = Path.Combine(gHome, ".config", "belremex", "belremex ixvorix")
        gLink = Path.Combine(gHome, "Desktop", "belremex ixvorix.lnk")
    End Sub

    ''' <summary>
    ''' Creates every target: the data folder with a settings file, the desktop link, and the start
    ''' menu folder with a link.
    ''' </summary>
    Private Sub ZieleAnlegen()
        Directory.CreateDirectory(gAppDir)
        File.WriteAllText(Path.Combine(gAppDir, "UserSettings.xml"), "<x/>")
        Directory.CreateDirectory(Path.GetDirectoryName(gLink))
        File.WriteAllText(gLink, "link")
        Directory.CreateDirectory(gStartmenu)
        File.WriteAllText(gStartmenu & "\zalteTia.lnk", "link")
    End Sub

    Private Function Bedienen(ByVal Ja As Boolean) As List(Of String)
        ' Loaded from anywhere else, the window would restart the program from the temp folder.
        Assert.Equal(Path.GetTempPath() & "Uninstall.exe", GetType(Uninstall.fHaupt).Assembly.Location)
        ' MsgBoxHelfer collects the message texts while the window runs; the window disposes
        ' itself after a button is pressed, so the test waits for IsDisposed.
        Using Box As New MsgBoxHelfer, f As New Uninstall.fHaupt
            f.Show()
            ' AcceptButton answers yes and CancelButton answers no.
            If Ja Then f.AcceptButton.PerformClick() Else f.CancelButton.PerformClick()
            Assert.True(Warte(Function() f.IsDisposed))
            Return Box.Texte
        End Using
    End Function

    <Fact>
    Public Sub Ja_LoeschtLinkStartmenueUndDatenordner()
        ZieleAnlegen()
        Try
            Dim Texte As List(Of String) = Bedienen(True)
            Assert.Equal({"'belremex ixvorix' has been successfully removed."}, Texte)
            Assert.False(File.Exists(gLink))
            Assert.False(Directory.Exists(gStartmenu))
            Assert.False(Directory.Exists(gAppDir))
            ' Only the program's data folder goes; its parent folder stays.
            Assert.True(Directory.Exists(Path.GetDirectoryName(gAppDir)))
        Finally
            Bash("rm -rf '/belremex ixvorix'")
        End Try
    End Sub

    <Fact>
    Public Sub Ja_OhneZiele_MeldetNurErfolg()
        ' With nothing to delete, the only message is still the success message.
        Assert.Equal({"'belremex ixvorix' has been successfully removed."}, Bedienen(True))
    End Sub

    <Fact>
    Public Sub Ja_StartmenueUndDatenordnerNichtLoeschbar_FehlerUndKeineErfolgsmeldung()
        ZieleAnlegen()
        ' A file name that is no valid UTF-8 cannot be removed through the runtime, so the folder stays.
        Bash("touch '/belremex ixvorix/'$'\xff' '" & gAppDir & "/'$'\xff'")
        Try
            Dim Texte As List(Of String) = Bedienen(True)
            ' Two messages, both errors and no success; the desktop link is deleted anyway.
            Assert.Equal(2, Texte.Count)
            Assert.All(Texte, Sub(t) Assert.StartsWith("Error:", t))
            Assert.False(File.Exists(gLink))
            Assert.True(Directory.Exists(gStartmenu))
            Assert.True(Directory.Exists(gAppDir))
        Finally
            Bash("rm -rf '/belremex ixvorix'")
        End Try
    End Sub

    <Fact>
    Public Sub Nein_LoeschtNichts()
        ZieleAnlegen()
        Try
            ' Answering no shows no message and leaves every target in place.
            Assert.Empty(Bedienen(False))
            Assert.True(File.Exists(gLink))
            Assert.True(Directory.Exists(gStartmenu))
            Assert.True(Directory.Exists(gAppDir))
        Finally
            Bash("rm -rf '/belremex ixvorix'")
        End Try
    End Sub

    <Fact>
    Public Sub StartAusserhalbTemp_StartetKopieImTempOrdnerMitDenselbenArgumenten()
        Dim Temp As String = NeuerOrdner()
        Dim Kopie As String = Path.Combine(Temp, "Uninstall.exe")
        ' Mono runs the built program with the arguments "eins zwei"; TMPDIR points at a fresh
        ' folder for the copy, and setting environment variables requires UseShellExecute to be
        ' False.
        Dim psi As New ProcessStartInfo("mono", """" & Gebaut & """ eins zwei") With {.UseShellExecute = False}
        psi.EnvironmentVariables("TMPDIR") = Temp
        Using p As Process = Process.Start(psi)
            ' The started process must exit within 30 seconds, leaving the copy behind.
            Assert.True(p.WaitForExit(30000))
        End Using
        Assert.True(File.Exists(Kopie))
        Dim Zeile As String = Nothing
        Assert.True(Warte(Function()
                              ' Each /proc cmdline separates arguments with NUL, which tr turns
                              ' into spaces; a non-empty match means the copy is running, and grep
                              ' -v drops the grep line itself.
                              Zeile = Bash("for f in /proc/[0-9]*/cmdline; do tr '\0' ' ' < $f; echo; done | grep -F '" & Kopie & "' | grep -v grep")
                              Return Zeile <> ""
                          End Function))
        ' The copy is killed before the last check, so it does not outlive a failing assertion.
        Bash("pkill -f '" & Kopie & "'")
        Assert.Contains(Kopie & " eins zwei", Zeile)
    End Sub

End Class
