<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tree
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tv = New System.Windows.Forms.TreeView
        Me.cm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCopySelection = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCopySelectionIncluding = New System.Windows.Forms.ToolStripMenuItem
        Me.cmRemoveFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.DummyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmLoadFamily = New System.Windows.Forms.ToolStripMenuItem
        Me.cmPDFDownloadStart = New System.Windows.Forms.ToolStripMenuItem
        Me.cmStopPDFDownload = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCollapse = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCollapseToBatchLevel = New System.Windows.Forms.ToolStripMenuItem
        Me.cmCollapseToPatentLevel = New System.Windows.Forms.ToolStripMenuItem
        Me.Imagelist = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer = New System.Windows.Forms.Timer(Me.components)
        Me.Tools = New System.Windows.Forms.ToolStrip
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel
        Me.bnContextMenu = New System.Windows.Forms.ToolStripButton
        Me.cm.SuspendLayout()
        Me.Tools.SuspendLayout()
        Me.SuspendLayout()
        '
        'tv
        '
        Me.tv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tv.BackColor = System.Drawing.SystemColors.Window
        Me.tv.ContextMenuStrip = Me.cm
        Me.tv.HideSelection = False
        Me.tv.ImageIndex = 0
        Me.tv.ImageList = Me.Imagelist
        Me.tv.Location = New System.Drawing.Point(0, 24)
        Me.tv.Name = "tv"
        Me.tv.SelectedImageIndex = 0
        Me.tv.ShowLines = False
        Me.tv.Size = New System.Drawing.Size(172, 241)
        Me.tv.TabIndex = 1
        '
        'cm
        '
        Me.cm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmCopy, Me.cmRemoveFolder, Me.cmLoadFamily, Me.cmPDFDownloadStart, Me.cmStopPDFDownload, Me.cmCollapse})
        Me.cm.Name = "cm"
        Me.cm.Size = New System.Drawing.Size(231, 136)
        '
        'cmCopy
        '
        Me.cmCopy.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmCopySelection, Me.cmCopySelectionIncluding})
        Me.cmCopy.Name = "cmCopy"
        Me.cmCopy.Size = New System.Drawing.Size(230, 22)
        Me.cmCopy.Text = "Copy"
        '
        'cmCopySelection
        '
        Me.cmCopySelection.Name = "cmCopySelection"
        Me.cmCopySelection.ShortcutKeyDisplayString = ""
        Me.cmCopySelection.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.cmCopySelection.Size = New System.Drawing.Size(243, 22)
        Me.cmCopySelection.Text = "Selection"
        '
        'cmCopySelectionIncluding
        '
        Me.cmCopySelectionIncluding.Enabled = False
        Me.cmCopySelectionIncluding.Name = "cmCopySelectionIncluding"
        Me.cmCopySelectionIncluding.Size = New System.Drawing.Size(243, 22)
        Me.cmCopySelectionIncluding.Text = "Selection including publications"
        '
        'cmRemoveFolder
        '
        Me.cmRemoveFolder.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DummyToolStripMenuItem})
        Me.cmRemoveFolder.Name = "cmRemoveFolder"
        Me.cmRemoveFolder.Size = New System.Drawing.Size(230, 22)
        Me.cmRemoveFolder.Text = "Remove folders from tree"
        Me.cmRemoveFolder.ToolTipText = "Removes the folder from the tree but does not delete downloaded PDF files"
        '
        'DummyToolStripMenuItem
        '
        Me.DummyToolStripMenuItem.Name = "DummyToolStripMenuItem"
        Me.DummyToolStripMenuItem.Size = New System.Drawing.Size(116, 22)
        Me.DummyToolStripMenuItem.Text = "dummy"
        '
        'cmLoadFamily
        '
        Me.cmLoadFamily.Name = "cmLoadFamily"
        Me.cmLoadFamily.Size = New System.Drawing.Size(230, 22)
        Me.cmLoadFamily.Text = "dummy: Load Inpadoc family"
        '
        'cmPDFDownloadStart
        '
        Me.cmPDFDownloadStart.Name = "cmPDFDownloadStart"
        Me.cmPDFDownloadStart.Size = New System.Drawing.Size(230, 22)
        Me.cmPDFDownloadStart.Text = "Start PDF download (F5)"
        '
        'cmStopPDFDownload
        '
        Me.cmStopPDFDownload.Name = "cmStopPDFDownload"
        Me.cmStopPDFDownload.Size = New System.Drawing.Size(230, 22)
        Me.cmStopPDFDownload.Text = "Stop all PDF downloads"
        '
        'cmCollapse
        '
        Me.cmCollapse.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmCollapseToBatchLevel, Me.cmCollapseToPatentLevel})
        Me.cmCollapse.Name = "cmCollapse"
        Me.cmCollapse.Size = New System.Drawing.Size(230, 22)
        Me.cmCollapse.Text = "Collapse tree"
        '
        'cmCollapseToBatchLevel
        '
        Me.cmCollapseToBatchLevel.Name = "cmCollapseToBatchLevel"
        Me.cmCollapseToBatchLevel.Size = New System.Drawing.Size(149, 22)
        Me.cmCollapseToBatchLevel.Text = "to folder level"
        '
        'cmCollapseToPatentLevel
        '
        Me.cmCollapseToPatentLevel.Name = "cmCollapseToPatentLevel"
        Me.cmCollapseToPatentLevel.Size = New System.Drawing.Size(149, 22)
        Me.cmCollapseToPatentLevel.Text = "to patent level"
        '
        'Imagelist
        '
        Me.Imagelist.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.Imagelist.ImageSize = New System.Drawing.Size(16, 16)
        Me.Imagelist.TransparentColor = System.Drawing.Color.Transparent
        '
        'Timer
        '
        Me.Timer.Enabled = True
        Me.Timer.Interval = 500
        '
        'Tools
        '
        Me.Tools.AutoSize = False
        Me.Tools.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.Tools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.bnContextMenu})
        Me.Tools.Location = New System.Drawing.Point(0, 0)
        Me.Tools.Name = "Tools"
        Me.Tools.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.Tools.Size = New System.Drawing.Size(172, 28)
        Me.Tools.TabIndex = 0
        Me.Tools.Text = "Tools"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.AutoSize = False
        Me.ToolStripLabel1.Margin = New System.Windows.Forms.Padding(0, 1, 0, 5)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(68, 22)
        Me.ToolStripLabel1.Text = "Fo&lder-Tree"
        '
        'bnContextMenu
        '
        Me.bnContextMenu.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.bnContextMenu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.bnContextMenu.Image = My.Resources.Resources.Menu
        Me.bnContextMenu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.bnContextMenu.Margin = New System.Windows.Forms.Padding(0, 1, 0, 5)
        Me.bnContextMenu.Name = "bnContextMenu"
        Me.bnContextMenu.Size = New System.Drawing.Size(23, 22)
        Me.bnContextMenu.Text = "Actions (context menu)"
        Me.bnContextMenu.ToolTipText = "Options"
        '
        'Tree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tv)
        Me.Controls.Add(Me.Tools)
        Me.Name = "Tree"
        Me.Size = New System.Drawing.Size(172, 265)
        Me.cm.ResumeLayout(False)
        Me.Tools.ResumeLayout(False)
        Me.Tools.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tv As System.Windows.Forms.TreeView
    Friend WithEvents Imagelist As System.Windows.Forms.ImageList
    Friend WithEvents Timer As System.Windows.Forms.Timer
    Friend WithEvents cm As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCopySelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCopySelectionIncluding As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tools As System.Windows.Forms.ToolStrip
    Friend WithEvents bnContextMenu As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cmRemoveFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmLoadFamily As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DummyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmStopPDFDownload As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmPDFDownloadStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCollapse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCollapseToBatchLevel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmCollapseToPatentLevel As System.Windows.Forms.ToolStripMenuItem

End Class
