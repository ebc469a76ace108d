<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fUpdates
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbAutoDownload = New System.Windows.Forms.CheckBox
        Me.bnOK = New System.Windows.Forms.Button
        Me.bnCheckForUpdates = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'cbAutoDownload
        '
        Me.cbAutoDownload.AutoSize = True
        Me.cbAutoDownload.Location = New System.Drawing.Point(15, 14)
        Me.cbAutoDownload.Name = "cbAutoDownload"
        Me.cbAutoDownload.Size = New System.Drawing.Size(229, 17)
        Me.cbAutoDownload.TabIndex = 0
        Me.cbAutoDownload.Text = "&Download and install updates automatically"
        Me.cbAutoDownload.UseVisualStyleBackColor = True
        Me.cbAutoDownload.Visible = False
        '
        'bnOK
        '
        Me.bnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.bnOK.Location = New System.Drawing.Point(142, 78)
        Me.bnOK.Name = "bnOK"
        Me.bnOK.Size = New System.Drawing.Size(104, 23)
        Me.bnOK.TabIndex = 2
        Me.bnOK.Text = "&OK"
        Me.bnOK.UseVisualStyleBackColor = True
        '
        'bnCheckForUpdates
        '
        Me.bnCheckForUpdates.Location = New System.Drawing.Point(14, 42)
        Me.bnCheckForUpdates.Name = "bnCheckForUpdates"
        Me.bnCheckForUpdates.Size = New System.Drawing.Size(232, 23)
        Me.bnCheckForUpdates.TabIndex = 1
        Me.bnCheckForUpdates.Text = "&Check for updates now"
        Me.bnCheckForUpdates.UseVisualStyleBackColor = True
        '
        'fUpdates
        '
        Me.AcceptButton = Me.bnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.bnOK
        Me.ClientSize = New System.Drawing.Size(260, 115)
        Me.Controls.Add(Me.cbAutoDownload)
        Me.Controls.Add(Me.bnCheckForUpdates)
        Me.Controls.Add(Me.bnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "fUpdates"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Updates"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbAutoDownload As System.Windows.Forms.CheckBox
    Friend WithEvents bnOK As System.Windows.Forms.Button
    Friend WithEvents bnCheckForUpdates As System.Windows.Forms.Button
End Class
