Partial Public Class frmProperties
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region


End Class
