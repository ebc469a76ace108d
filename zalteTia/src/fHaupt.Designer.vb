<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fHaupt
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.msMenu = New System.Windows.Forms.MenuStrip
        Me.mnExtras = New System.Windows.Forms.ToolStripMenuItem
        Me.mnUpdates = New System.Windows.Forms.ToolStripMenuItem
        Me.mnDebug = New System.Windows.Forms.ToolStripMenuItem
        Me.ssStatus = New System.Windows.Forms.StatusStrip
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.Tree = New zalteTia.Tree
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbNummern = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.tbOrdnername = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbDownloadOrdner = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbUnterordner = New System.Windows.Forms.ComboBox
        Me.cbFamilie = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.DokumentteileCombo = New zalteTia.DokumentteileCombo
        Me.bnAdd = New System.Windows.Forms.Button
        Me.bnStop = New System.Windows.Forms.Button
        Me.msMenu.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'msMenu
        '
        Me.msMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnExtras})
        Me.msMenu.Location = New System.Drawing.Point(0, 0)
        Me.msMenu.Name = "msMenu"
        Me.msMenu.Size = New System.Drawing.Size(784, 24)
        '
        'mnExtras
        '
        Me.mnExtras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnUpdates, Me.mnDebug})
        Me.mnExtras.Name = "mnExtras"
        Me.mnExtras.Text = "&Extras"
        '
        'mnUpdates
        '
        Me.mnUpdates.Name = "mnUpdates"
        Me.mnUpdates.Text = "&Updates..."
        '
        'mnDebug
        '
        Me.mnDebug.Name = "mnDebug"
        Me.mnDebug.Text = "&Debug..."
        Me.mnDebug.Visible = False
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.ssStatus.Location = New System.Drawing.Point(0, 540)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(784, 22)
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Spring = True
        Me.tsslStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Tree
        '
        Me.Tree.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Tree.Location = New System.Drawing.Point(6, 30)
        Me.Tree.Name = "Tree"
        Me.Tree.Size = New System.Drawing.Size(480, 505)
        Me.Tree.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(496, 32)
        Me.Label1.Text = "&Publication numbers (one a line):"
        '
        'tbNummern
        '
        Me.tbNummern.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbNummern.Location = New System.Drawing.Point(496, 50)
        Me.tbNummern.AcceptsReturn = True
        Me.tbNummern.Multiline = True
        Me.tbNummern.Name = "tbNummern"
        Me.tbNummern.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbNummern.Size = New System.Drawing.Size(280, 180)
        Me.tbNummern.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(496, 240)
        Me.Label2.Text = "&Folder name:"
        '
        'tbOrdnername
        '
        Me.tbOrdnername.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbOrdnername.Location = New System.Drawing.Point(496, 258)
        Me.tbOrdnername.Name = "tbOrdnername"
        Me.tbOrdnername.Size = New System.Drawing.Size(280, 20)
        Me.tbOrdnername.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(496, 288)
        Me.Label3.Text = "Download f&older:"
        '
        'tbDownloadOrdner
        '
        Me.tbDownloadOrdner.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tbDownloadOrdner.Location = New System.Drawing.Point(496, 306)
        Me.tbDownloadOrdner.Name = "tbDownloadOrdner"
        Me.tbDownloadOrdner.Size = New System.Drawing.Size(280, 20)
        Me.tbDownloadOrdner.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(496, 336)
        Me.Label4.Text = "&Sub-folder:"
        '
        'cbUnterordner
        '
        Me.cbUnterordner.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbUnterordner.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbUnterordner.Items.AddRange(New Object() {"None: straight into the download folder", "One named after the folder", "One per publication number"})
        Me.cbUnterordner.Location = New System.Drawing.Point(496, 354)
        Me.cbUnterordner.Name = "cbUnterordner"
        Me.cbUnterordner.Size = New System.Drawing.Size(280, 21)
        Me.cbUnterordner.TabIndex = 3
        '
        'cbFamilie
        '
        Me.cbFamilie.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cbFamilie.Location = New System.Drawing.Point(496, 384)
        Me.cbFamilie.Name = "cbFamilie"
        Me.cbFamilie.Size = New System.Drawing.Size(280, 20)
        Me.cbFamilie.TabIndex = 4
        Me.cbFamilie.Text = "Include &Inpadoc family"
        '
        'Label5
        '
        Me.Label5.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(496, 412)
        Me.Label5.Text = "Parts to &download:"
        '
        'DokumentteileCombo
        '
        Me.DokumentteileCombo.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.DokumentteileCombo.Location = New System.Drawing.Point(496, 430)
        Me.DokumentteileCombo.Name = "DokumentteileCombo"
        Me.DokumentteileCombo.Size = New System.Drawing.Size(280, 21)
        Me.DokumentteileCombo.TabIndex = 5
        '
        'bnAdd
        '
        Me.bnAdd.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.bnAdd.Location = New System.Drawing.Point(496, 466)
        Me.bnAdd.Name = "bnAdd"
        Me.bnAdd.Size = New System.Drawing.Size(135, 25)
        Me.bnAdd.TabIndex = 6
        Me.bnAdd.Text = "&Add"
        '
        'bnStop
        '
        Me.bnStop.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.bnStop.Enabled = False
        Me.bnStop.Location = New System.Drawing.Point(641, 466)
        Me.bnStop.Name = "bnStop"
        Me.bnStop.Size = New System.Drawing.Size(135, 25)
        Me.bnStop.TabIndex = 7
        Me.bnStop.Text = "S&top"
        '
        'fHaupt
        '
        Me.AcceptButton = Me.bnAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.Tree)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbNummern)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbOrdnername)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbDownloadOrdner)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cbUnterordner)
        Me.Controls.Add(Me.cbFamilie)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.DokumentteileCombo)
        Me.Controls.Add(Me.bnAdd)
        Me.Controls.Add(Me.bnStop)
        Me.Controls.Add(Me.ssStatus)
        Me.Controls.Add(Me.msMenu)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.msMenu
        Me.Name = "fHaupt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "belremex ixvorix"
        Me.msMenu.ResumeLayout(False)
        Me.msMenu.PerformLayout()
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents msMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents mnExtras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnDebug As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Tree As zalteTia.Tree
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbNummern As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbOrdnername As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbDownloadOrdner As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbUnterordner As System.Windows.Forms.ComboBox
    Friend WithEvents cbFamilie As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DokumentteileCombo As zalteTia.DokumentteileCombo
    Friend WithEvents bnAdd As System.Windows.Forms.Button
    Friend WithEvents bnStop As System.Windows.Forms.Button

End Class
