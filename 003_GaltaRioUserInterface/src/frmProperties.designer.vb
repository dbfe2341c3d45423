Partial Class frmProperties
    Inherits RTLForm

    Friend WithEvents chkUsers As System.Windows.Forms.CheckBox
    Friend WithEvents chkGallery As System.Windows.Forms.CheckBox
    Friend WithEvents chkDataExchange As System.Windows.Forms.CheckBox
    Friend WithEvents pnlModule As RTLPanel
End Class
