Imports System.IO
Imports zalteTia
Imports Status = zalteTia.UpdateAndLicenceChecker.enumUpdateStatus

''' <summary>
''' UpdateAndLicenceChecker against the update source that the tests' config names.
''' </summary>
Public Class UpdateTests
    Implements IDisposable


    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own value from
    ''' NeuesAppData. The setup.exe assertion below looks for the file in the update folder under
    ''' it.
    ''' </summary>
    Private ReadOnly gAppDir As String = NeuesAppData()
    ''' <summary>
    ''' Keeps every status the checker raised, in the order raised. The handler in Pruefen adds to
    ''' it under a SyncLock because it runs on whatever thread raises the event.
    ''' </summary>
    Private ReadOnly gStatus As New List(Of Status)

    ''' <summary>
    ''' Runs before each test. Together with Dispose, it clears the update source before and after
    ''' every test.
    ''' </summary>
    Public Sub New()
        UpdateQuelleLeeren()
    End Sub

    ''' <summary>A FIFO left behind would hold every later reader of the update source.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UpdateQuelleLeeren()
    End Sub

    ''' <summary>
    ''' Subscribes before Go, so Checking, which Go sets before it starts the request, is recorded
    ''' too. It then waits for Ende and returns the whole sequence. SetUpdateStatus raises only on a
    ''' change, so the array never holds the same status twice in a row.
    ''' </summary>
    Private Function Pruefen(ByVal Aktion As UpdateAndLicenceChecker.enumUpdateActions, ByVal Ende As Status) As Status()
        Dim c As New UpdateAndLicenceChecker
        AddHandler c.UpdateStatusChanged, Sub(s, st)
                                              SyncLock gStatus
                                                  gStatus.Add(st)
                                              End SyncLock
                                          End Sub
        c.Go(Aktion)
        ' The test fails here if Warte returns False, that is, if Ende never shows up among the
        ' collected statuses.
        Assert.True(Warte(Function() gStatus.Contains(Ende)))
        Return gStatus.ToArray()
    End Function

    <Fact>
    Public Sub NeuereVersion_MitCheckAndDownload_LaedtSetup()
        UpdateQuelleFuellen("99.0")
        ' Checking comes from Go, UpdateAvailable from CheckingFinished, Downloading from
        ' DownloadUpdate and DownloadComplete from DownloadFinished.
        Assert.Equal({Status.Checking, Status.UpdateAvailable, Status.Downloading, Status.DownloadComplete}, Pruefen(UpdateAndLicenceChecker.enumUpdateActions.CheckAndDownload, Status.DownloadComplete))
        Assert.True(File.Exists(Path.Combine(gAppDir, "update", "setup.exe")))
        Assert.True(lorvitoLicencingAndUpdating.UpdateReadToInstall())
    End Sub

    <Fact>
    Public Sub Pflichtupdate_WirdNichtGeladen()
        ' Mandatory makes CheckingFinished stop at UpdateAvailableAndMandatory without calling
        ' DownloadUpdate, even with CheckAndDownload.
        UpdateQuelleFuellen("99.0", True)
        Assert.Equal({Status.Checking, Status.UpdateAvailableAndMandatory}, Pruefen(UpdateAndLicenceChecker.enumUpdateActions.CheckAndDownload, Status.UpdateAvailableAndMandatory))
        ' Gives any download time to finish before the test asserts that nothing is ready to
        ' install.
        Threading.Thread.Sleep(500)
        Assert.False(lorvitoLicencingAndUpdating.UpdateReadToInstall())
    End Sub

    <Fact>
    Public Sub KeineNeuereVersion_KeinUpdate()
        UpdateQuelleFuellen("0.0")
        Assert.Equal({Status.Checking, Status.UpdateNotAvailable}, Pruefen(UpdateAndLicenceChecker.enumUpdateActions.CheckOnly, Status.UpdateNotAvailable))
    End Sub

    <Fact>
    Public Sub QuelleNichtErreichbar_CheckFailed()
        ' This test fills no source, so the request ends with an error and CheckingFinished sets
        ' CheckFailed.
        Assert.Equal({Status.Checking, Status.CheckFailed}, Pruefen(UpdateAndLicenceChecker.enumUpdateActions.CheckOnly, Status.CheckFailed))
    End Sub

    <Fact>
    Public Sub StopUpdating_SpaetereAntwortWirdIgnoriert()
        ' A FIFO as version file holds the check until the test writes into it.
        Directory.CreateDirectory(UpdateQuelle)
        Bash("mkfifo " & UpdateQuelle & "/version.xml")
        Dim c As New UpdateAndLicenceChecker
        c.Go(UpdateAndLicenceChecker.enumUpdateActions.CheckAndDownload)
        ' StopUpdating sets gStopped before it stops the request, so CheckingFinished returns at
        ' once whenever the answer arrives.
        c.StopUpdating()
        Assert.Equal(Status.CheckStopped, c.UpdateStatus)
        FifoSchreiben(UpdateQuelle & "/version.xml", "<update version=""99.0"" mandatory=""false"" file=""setup.exe"" />")
        Threading.Thread.Sleep(1000)
        ' CheckingFinished exits before it stores the output, so the status stays CheckStopped and
        ' CallhomeResult keeps its default values.
        Assert.Equal(Status.CheckStopped, c.UpdateStatus)
        Assert.False(c.CallhomeResult.UpdateVorhanden)
    End Sub

End Class
