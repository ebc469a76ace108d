Public Class fHaupt

    Private Sub fHaupt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.ProductName
        mnDebug.Visible = gStartupParameters.DebugMode
        cbUnterordner.SelectedIndex = DownloadDirectoryOptions.enumSubDirOptions.NoSubDir
        tbDownloadOrdner.Text = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        DokumentteileCombo.DokTeile = fenreNor.Dokumentteile.e_Dokumentteile.FullDocument
    End Sub

End Class
