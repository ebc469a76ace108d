<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fUpdateNow
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pDefault = New System.Windows.Forms.Panel()
        Me.bnCheckAgain = New System.Windows.Forms.Button()
        Me.pUpdateAvailable = New System.Windows.Forms.Panel()
        Me.bnDownloadInstall = New System.Windows.Forms.Button()
        Me.lUpdateAvailable = New System.Windows.Forms.Label()
        Me.pDownloading = New System.Windows.Forms.Panel()
        Me.bnStopDownloading = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.pChecking = New System.Windows.Forms.Panel()
        Me.bnStopChecking = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.bnOK = New System.Windows.Forms.Button()
        Me.pDownloadComplete = New System.Windows.Forms.Panel()
        Me.bnInstall = New System.Windows.Forms.Button()
        Me.lDownloadComplete = New System.Windows.Forms.Label()
        Me.pDefault.SuspendLayout()
        Me.pUpdateAvailable.SuspendLayout()
        Me.pDownloading.SuspendLayout()
        Me.pChecking.SuspendLayout()
        Me.pDownloadComplete.SuspendLayout()
        Me.SuspendLayout()
        '
        'pDefault
        '
        Me.pDefault.Controls.Add(Me.bnCheckAgain)
        Me.pDefault.Location = New System.Drawing.Point(13, 0)
        Me.pDefault.Name = "pDefault"
        Me.pDefault.Size = New System.Drawing.Size(290, 51)
        Me.pDefault.TabIndex = 0
        Me.pDefault.Visible = False
        '
        'bnCheckAgain
        '
        Me.bnCheckAgain.Location = New System.Drawing.Point(69, 16)
        Me.bnCheckAgain.Name = "bnCheckAgain"
        Me.bnCheckAgain.Size = New System.Drawing.Size(152, 23)
        Me.bnCheckAgain.TabIndex = 0
        Me.bnCheckAgain.Text = "C&heck for updates again"
        Me.bnCheckAgain.UseVisualStyleBackColor = True
        '
        'pUpdateAvailable
        '
        Me.pUpdateAvailable.Controls.Add(Me.bnDownloadInstall)
        Me.pUpdateAvailable.Controls.Add(Me.lUpdateAvailable)
        Me.pUpdateAvailable.Location = New System.Drawing.Point(13, 112)
        Me.pUpdateAvailable.Name = "pUpdateAvailable"
        Me.pUpdateAvailable.Size = New System.Drawing.Size(290, 51)
        Me.pUpdateAvailable.TabIndex = 2
        Me.pUpdateAvailable.Visible = False
        '
        'bnDownloadInstall
        '
        Me.bnDownloadInstall.Location = New System.Drawing.Point(69, 27)
        Me.bnDownloadInstall.Name = "bnDownloadInstall"
        Me.bnDownloadInstall.Size = New System.Drawing.Size(152, 23)
        Me.bnDownloadInstall.TabIndex = 1
        Me.bnDownloadInstall.Text = "&Download and install"
        Me.bnDownloadInstall.UseVisualStyleBackColor = True
        '
        'lUpdateAvailable
        '
        Me.lUpdateAvailable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lUpdateAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lUpdateAvailable.ForeColor = System.Drawing.Color.Green
        Me.lUpdateAvailable.Location = New System.Drawing.Point(0, 0)
        Me.lUpdateAvailable.Name = "lUpdateAvailable"
        Me.lUpdateAvailable.Size = New System.Drawing.Size(290, 13)
        Me.lUpdateAvailable.TabIndex = 0
        Me.lUpdateAvailable.Text = "Update available!"
        Me.lUpdateAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pDownloading
        '
        Me.pDownloading.Controls.Add(Me.bnStopDownloading)
        Me.pDownloading.Controls.Add(Me.Label3)
        Me.pDownloading.Controls.Add(Me.ProgressBar2)
        Me.pDownloading.Location = New System.Drawing.Point(13, 168)
        Me.pDownloading.Name = "pDownloading"
        Me.pDownloading.Size = New System.Drawing.Size(290, 51)
        Me.pDownloading.TabIndex = 3
        Me.pDownloading.Visible = False
        '
        'bnStopDownloading
        '
        Me.bnStopDownloading.Location = New System.Drawing.Point(69, 27)
        Me.bnStopDownloading.Name = "bnStopDownloading"
        Me.bnStopDownloading.Size = New System.Drawing.Size(152, 23)
        Me.bnStopDownloading.TabIndex = 2
        Me.bnStopDownloading.Text = "St&op"
        Me.bnStopDownloading.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Downloading update..."
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar2.Location = New System.Drawing.Point(120, 1)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(169, 13)
        Me.ProgressBar2.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar2.TabIndex = 1
        '
        'pChecking
        '
        Me.pChecking.Controls.Add(Me.bnStopChecking)
        Me.pChecking.Controls.Add(Me.Label1)
        Me.pChecking.Controls.Add(Me.ProgressBar1)
        Me.pChecking.Location = New System.Drawing.Point(13, 56)
        Me.pChecking.Name = "pChecking"
        Me.pChecking.Size = New System.Drawing.Size(290, 51)
        Me.pChecking.TabIndex = 1
        '
        'bnStopChecking
        '
        Me.bnStopChecking.Location = New System.Drawing.Point(69, 27)
        Me.bnStopChecking.Name = "bnStopChecking"
        Me.bnStopChecking.Size = New System.Drawing.Size(152, 23)
        Me.bnStopChecking.TabIndex = 2
        Me.bnStopChecking.Text = "&Stop"
        Me.bnStopChecking.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Checking for updates..."
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(120, 1)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(169, 13)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 1
        '
        'bnOK
        '
        Me.bnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnOK.Location = New System.Drawing.Point(207, 293)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.Size = New System.Drawing.Size(96, 23)
        Me.bnOK.TabIndex = 6
        Me.bnOK.Text = "&Close"
        Me.bnOK.UseVisualStyleBackColor = True
        '
        'pDownloadComplete
        '
        Me.pDownloadComplete.Controls.Add(Me.bnInstall)
        Me.pDownloadComplete.Controls.Add(Me.lDownloadComplete)
        Me.pDownloadComplete.Location = New System.Drawing.Point(13, 224)
        Me.pDownloadComplete.Name = "pDownloadComplete"
        Me.pDownloadComplete.Size = New System.Drawing.Size(290, 51)
        Me.pDownloadComplete.TabIndex = 5
        Me.pDownloadComplete.Visible = False
        '
        'bnInstall
        '
        Me.bnInstall.Location = New System.Drawing.Point(69, 27)
        Me.bnInstall.Name = "bnInstall"
        Me.bnInstall.Size = New System.Drawing.Size(152, 23)
        Me.bnInstall.TabIndex = 1
        Me.bnInstall.Text = "&Install update now"
        Me.bnInstall.UseVisualStyleBackColor = True
        '
        'lDownloadComplete
        '
        Me.lDownloadComplete.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lDownloadComplete.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lDownloadComplete.ForeColor = System.Drawing.Color.Green
        Me.lDownloadComplete.Location = New System.Drawing.Point(0, 0)
        Me.lDownloadComplete.Name = "lDownloadComplete"
        Me.lDownloadComplete.Size = New System.Drawing.Size(290, 13)
        Me.lDownloadComplete.TabIndex = 0
        Me.lDownloadComplete.Text = "Download complete!"
        Me.lDownloadComplete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'fUpdateNow
        '
        Me.AcceptButton = Me.bnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bnOK
        Me.ClientSize = New System.Drawing.Size(317, 342)
        Me.Controls.Add(Me.pDefault)
        Me.Controls.Add(Me.pUpdateAvailable)
        Me.Controls.Add(Me.pDownloadComplete)
        Me.Controls.Add(Me.pDownloading)
        Me.Controls.Add(Me.pChecking)
        Me.Controls.Add(Me.bnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fUpdateNow"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Updates"
        Me.pDefault.ResumeLayout(False)
        Me.pUpdateAvailable.ResumeLayout(False)
        Me.pDownloading.ResumeLayout(False)
        Me.pDownloading.PerformLayout()
        Me.pChecking.ResumeLayout(False)
        Me.pChecking.PerformLayout()
        Me.pDownloadComplete.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pDefault As System.Windows.Forms.Panel
    Friend WithEvents bnCheckAgain As System.Windows.Forms.Button
    Friend WithEvents pUpdateAvailable As System.Windows.Forms.Panel
    Friend WithEvents bnDownloadInstall As System.Windows.Forms.Button
    Friend WithEvents lUpdateAvailable As System.Windows.Forms.Label
    Friend WithEvents pDownloading As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents pChecking As System.Windows.Forms.Panel
    Friend WithEvents bnStopChecking As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents bnOK As System.Windows.Forms.Button
    Friend WithEvents bnStopDownloading As System.Windows.Forms.Button
    Friend WithEvents pDownloadComplete As System.Windows.Forms.Panel
    Friend WithEvents lDownloadComplete As System.Windows.Forms.Label
    Friend WithEvents bnInstall As System.Windows.Forms.Button
End Class
