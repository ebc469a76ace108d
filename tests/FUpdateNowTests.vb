Imports System.IO
Imports zalteTia

''' <summary>The update dialog against the update source that the tests' config names.</summary>
Public Class FUpdateNowTests
    Implements IDisposable


    ''' <summary>
    ''' Each test instance gets its own empty application-data folder with cleared settings, and
    ''' downloaded setups are looked for under it.
    ''' </summary>
    Private ReadOnly gAppDir As String = NeuesAppData()

    Public Sub New()
        ' Every test starts without a version file or FIFO left in the update source.
        UpdateQuelleLeeren()
    End Sub

    ''' <summary>A FIFO left behind would hold every later reader of the update source.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UpdateQuelleLeeren()
    End Sub

    ''' <summary>A FIFO holds whoever reads the file until the test writes into it.</summary>
    Private Function Festhalten(ByVal Datei As String) As String
        Dim Pfad As String = UpdateQuelle & "/" & Datei
        ' A regular file of that name is deleted first, because mkfifo fails on an existing path.
        If File.Exists(Pfad) Then File.Delete(Pfad)
        Bash("mkfifo " & Pfad)
        Return Pfad
    End Function

    <Fact>
    Public Sub KeinUpdate_MeldungUndStandardfeld()
        ' Version 0.0 brings no update, so the check ends with one message and the default panel.
        UpdateQuelleFuellen("0.0")
        Using Box As New MsgBoxHelfer, f As New fUpdateNow
            f.Show()
            Assert.True(Warte(Function() Box.Texte.Count = 1))
            Assert.Equal("No updates available.", Box.Texte(0))
            Assert.True(f.pDefault.Visible)
            Assert.False(f.pChecking.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub Update_LadenBisZumInstallieren()
        ' Version 99.0 counts as an update, so the download button appears and the setup lands in
        ' the update folder of this test's application data.
        UpdateQuelleFuellen("99.0")
        ' Installing ends the process; the start test with a waiting update covers the setup's start.
        Using f As New fUpdateNow
            f.Show()
            Assert.True(Warte(Function() f.pUpdateAvailable.Visible))
            f.bnDownloadInstall.PerformClick()
            Assert.True(Warte(Function() f.pDownloadComplete.Visible))
            Assert.True(File.Exists(Path.Combine(gAppDir, "update", "setup.exe")))
        End Using
    End Sub

    <Fact>
    Public Sub Stop_BeimPruefenUndLaden_ZurueckZumVorigenFeld()
        UpdateQuelleFuellen("99.0")
        ' The version file becomes a FIFO, so the check stays blocked on pChecking until the test
        ' writes into it.
        Dim Version As String = Festhalten("version.xml")
        Using Box As New MsgBoxHelfer, f As New fUpdateNow
            f.Show()
            Assert.True(f.pChecking.Visible)
            f.bnStopChecking.PerformClick()
            Assert.True(f.pDefault.Visible And Not f.pChecking.Visible)
            ' Writing releases the blocked check. After half a second of waiting and pumping, its
            ' late result must not move the dialog off the default panel.
            FifoSchreiben(Version, "<update version=""99.0"" mandatory=""false"" file=""setup.exe"" />")
            Threading.Thread.Sleep(500)
            Application.DoEvents()
            Assert.True(f.pDefault.Visible)

            File.Delete(Version)
            UpdateQuelleFuellen("99.0")
            ' Now the setup is the FIFO, so the version check succeeds but the download blocks.
            Dim Setup As String = Festhalten("setup.exe")
            f.bnCheckAgain.PerformClick()
            Assert.True(Warte(Function() f.pUpdateAvailable.Visible))
            f.bnDownloadInstall.PerformClick()
            Assert.True(f.pDownloading.Visible)
            f.bnStopDownloading.PerformClick()
            Assert.True(f.pUpdateAvailable.Visible And Not f.pDownloading.Visible)
            ' The released download must neither show a message nor leave an update ready to
            ' install.
            FifoSchreiben(Setup, "setup")
            Threading.Thread.Sleep(500)
            Application.DoEvents()
            Assert.True(f.pUpdateAvailable.Visible)
            Assert.Empty(Box.Texte)
            Assert.False(lorvitoLicencingAndUpdating.UpdateReadToInstall())
        End Using
    End Sub

    <Fact>
    Public Sub Schliessen_StopptLaufendePruefung()
        UpdateQuelleFuellen("0.0")
        ' Closing the dialog while the check is blocked must stop the check, so its late answer
        ' opens no message box.
        Dim Version As String = Festhalten("version.xml")
        Using Box As New MsgBoxHelfer
            Dim f As New fUpdateNow
            f.Show()
            f.Close()
            FifoSchreiben(Version, "<update version=""0.0"" mandatory=""false"" file=""setup.exe"" />")
            Threading.Thread.Sleep(500)
            Application.DoEvents()
            Assert.Empty(Box.Texte)
        End Using
    End Sub

End Class
