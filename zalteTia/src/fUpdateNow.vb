''' <summary>
''' Walks the user through checking for an update, downloading it and starting installation, showing
''' one of five stacked panels at a time. Checking and downloading run through CallHome and Download
''' objects that report back through callbacks. Those callbacks are marshalled onto the UI thread
''' before they change any panel. The check result is kept in gOutputData and fed into the download.
''' Closing the form stops any request or download that is still running.
''' </summary>
Public Class fUpdateNow

    Delegate Sub CheckingFinishedDelegate(ByVal outputdata As lorvitoLicencingAndUpdating.structCallHomeOutput, ByVal fehler As Boolean)
    Delegate Sub DownloadFinishedDelegate(ByVal erfolgreich As Boolean)
    Dim gObjCallHome As lorvitoLicencingAndUpdating.CallHome
    Dim gObjDownload As lorvitoLicencingAndUpdating.Download
    ''' <summary>
    ''' Set only when a check reports an update; bnDownloadInstall_Click builds the download from
    ''' it.
    ''' </summary>
    Dim gOutputData As lorvitoLicencingAndUpdating.structCallHomeOutput


    Private Sub fUpdateNow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lUpdateAvailable.ForeColor = AllgemeineFunktionen.gGreenishColor
        lDownloadComplete.ForeColor = AllgemeineFunktionen.gGreenishColor

        ' Every panel gets the same Top, so they sit in one spot and only their Visible flags
        ' decide which one shows.
        pDefault.Top = 13
        pChecking.Top = pDefault.Top
        pUpdateAvailable.Top = pDefault.Top
        pDownloading.Top = pDefault.Top
        pDownloadComplete.Top = pDefault.Top

        ' The OK button goes 12 pixels below the default panel, and the form ends 40 pixels below
        ' the button.
        bnOK.Top = pDefault.Bottom + 12
        Me.Height = bnOK.Bottom + 40

        CheckForUpdates()
    End Sub

    Private Sub fUpdateNow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If gObjCallHome IsNot Nothing Then
            gObjCallHome.StopRequest()
        End If
        If gObjDownload IsNot Nothing Then
            gObjDownload.StopDownload()
        End If
    End Sub

    Private Sub bnCheckAgain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnCheckAgain.Click
        CheckForUpdates()
    End Sub

    Private Sub CheckForUpdates()
        pChecking.Visible = True
        pDefault.Visible = False

        ' A new CallHome is made on each check, replacing the field, so later stop calls reach
        ' only the latest request.
        gObjCallHome = New lorvitoLicencingAndUpdating.CallHome

        gObjCallHome.Request(AddressOf CheckingFinished)
    End Sub

    Private Sub CheckingFinished(ByVal outputdata As lorvitoLicencingAndUpdating.structCallHomeOutput, ByVal fehler As Boolean)
        If Me.Visible = False Then Exit Sub 'If e.g. the window was closed, there is no need to do more

        ' The callback may arrive on another thread; Invoke calls this method again on the UI
        ' thread with the same arguments, and that call takes the Else branch.
        If Me.InvokeRequired Then
            Dim d As New CheckingFinishedDelegate(AddressOf CheckingFinished)
            Me.Invoke(d, New Object() {outputdata, fehler})
        Else
            ' An error is checked before UpdateVorhanden, so a failed check never shows the update
            ' panel.
            If fehler = True Then
                pDefault.Visible = True
                pChecking.Visible = False
                MsgBox("Could not check for updates. Please try again later.", MsgBoxStyle.Exclamation, "Updates")
            ElseIf outputdata.UpdateVorhanden = True Then
                ' Stored only on this branch, so the download step always gets a result that
                ' reported an update.
                gOutputData = outputdata
                pUpdateAvailable.Visible = True
                pChecking.Visible = False
            Else
                pDefault.Visible = True
                pChecking.Visible = False
                MsgBox("No updates available.", MsgBoxStyle.Information, "Updates")
            End If
        End If
    End Sub

    Private Sub bnStopChecking_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnStopChecking.Click
        gObjCallHome.StopRequest()
        pDefault.Visible = True
        pChecking.Visible = False
    End Sub

    Private Sub bnDownloadInstall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnDownloadInstall.Click
        pDownloading.Visible = True
        pUpdateAvailable.Visible = False

        gObjDownload = New lorvitoLicencingAndUpdating.Download(gOutputData)

        gObjDownload.Go(AddressOf DownloadFinished)
    End Sub

    Private Sub DownloadFinished(ByVal erfolgreich As Boolean)
        If Me.Visible = False Then Exit Sub 'If e.g. the window was closed, there is no need to do more

        ' Same marshalling as in CheckingFinished: the call is repeated on the UI thread.
        If Me.InvokeRequired Then
            Dim d As New DownloadFinishedDelegate(AddressOf DownloadFinished)
            Me.Invoke(d, New Object() {erfolgreich})
        Else
            If erfolgreich = True Then
                pDownloadComplete.Visible = True
                pDownloading.Visible = False
            Else
                ' On failure the update-available panel returns, so the user can start the
                ' download again with the same stored result.
                pUpdateAvailable.Visible = True
                pDownloading.Visible = False
                MsgBox("Could not download updates. Please try again later.", MsgBoxStyle.Exclamation, "Updates")
            End If
        End If
    End Sub

    Private Sub bnStopDownloading_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnStopDownloading.Click
        If gObjDownload IsNot Nothing Then
            gObjDownload.StopDownload()
        End If
        pUpdateAvailable.Visible = True
        pDownloading.Visible = False
    End Sub

    Private Sub bnInstall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bnInstall.Click
        lorvitoLicencingAndUpdating.UpdateInstall(True, True)
    End Sub

    Private Sub bnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnOK.Click
        Me.Close()
    End Sub
End Class
