''' <summary>
''' Dialog that lets the user turn automatic update downloads on or off and optionally ask for an
''' update check. On load it copies the current user settings and shows AutoUpdate in the checkbox.
''' Both buttons save the setting only if it changed, then close the dialog. The check button also
''' sets a flag that the caller reads through CheckForUpdatesAfterClosing once the dialog has
''' closed.
''' </summary>
Public Class fUpdates

    Private gCheckForUpdatesAfterClosing As Boolean = False
    Private gSettings As UserSettings.structUserSettings

    Public ReadOnly Property CheckForUpdatesAfterClosing() As Boolean
        Get
            Return gCheckForUpdatesAfterClosing
        End Get
    End Property

    Private Sub fUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        gSettings = UserSettings.Settings
        cbAutoDownload.Checked = gSettings.AutoUpdate
    End Sub

    Private Sub bnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnOK.Click
        SaveSettings()
        Me.Close()
    End Sub

    Private Sub bnCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnCheckForUpdates.Click
        gCheckForUpdatesAfterClosing = True
        SaveSettings()
        Me.Close()
    End Sub

    Private Sub SaveSettings()
        If Not gSettings.AutoUpdate = cbAutoDownload.Checked Then
            gSettings.AutoUpdate = cbAutoDownload.Checked
            UserSettings.SaveSettings(gSettings)
        End If
    End Sub

End Class
