Partial Public Class frmSPT_Elements
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region

End Class
