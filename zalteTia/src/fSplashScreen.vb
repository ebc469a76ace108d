''' <summary>
''' A borderless white window, centred on screen, kept out of the taskbar and built entirely in
''' code, that shows the product name and, on a second line, the version in 14-point type.
''' </summary>
Public Class fSplashScreen
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.FormBorderStyle = FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.BackColor = Color.White
        Me.ClientSize = New Size(360, 140)
        Me.Controls.Add(New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter,
                                        .Font = New Font(Me.Font.FontFamily, 14),
                                        .Text = My.Application.Info.ProductName & vbNewLine & "Version " & My.Application.Info.Version.ToString})
    End Sub

End Class
