Partial Class fDebug
    Inherits System.Windows.Forms.Form

    Friend WithEvents pProz20RedOhneBlack As System.Windows.Forms.Panel
    Friend WithEvents pProz20YellowOhneBlack As System.Windows.Forms.Panel
    Friend WithEvents pProz20BlackOhneBlack As System.Windows.Forms.Panel
    Friend WithEvents pProz20Rahmen As System.Windows.Forms.Panel
    Friend WithEvents pProz20Green As System.Windows.Forms.Panel
    Friend WithEvents pProz20Red As System.Windows.Forms.Panel
    Friend WithEvents pProz20Yellow As System.Windows.Forms.Panel
    Friend WithEvents pProz20Black As System.Windows.Forms.Panel
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents pMaxTh As System.Windows.Forms.Panel
    Friend WithEvents pMaxThBand As System.Windows.Forms.Panel
    Friend WithEvents lbTh As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents cbDivReq_dataformat As System.Windows.Forms.ComboBox
End Class
