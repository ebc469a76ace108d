<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DokumentteileCombo
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' The drop-down form and the timer are not in components; the form takes its panel along.
            If disposing AndAlso gForm IsNot Nothing Then gForm.Dispose()
            If disposing AndAlso gTimer IsNot Nothing Then gTimer.Dispose()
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
        Me.cbHaupt = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'cbHaupt
        '
        Me.cbHaupt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbHaupt.DropDownHeight = 1
        Me.cbHaupt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHaupt.FormattingEnabled = True
        Me.cbHaupt.IntegralHeight = False
        Me.cbHaupt.Location = New System.Drawing.Point(0, 0)
        Me.cbHaupt.Name = "cbHaupt"
        Me.cbHaupt.Size = New System.Drawing.Size(136, 21)
        Me.cbHaupt.TabIndex = 1
        '
        'DokumentteileCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cbHaupt)
        Me.Name = "DokumentteileCombo"
        Me.Size = New System.Drawing.Size(136, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbHaupt As System.Windows.Forms.ComboBox

End Class
