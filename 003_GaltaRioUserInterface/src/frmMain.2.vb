#Region "Imports"

Imports System.Windows.Forms


#End Region

Partial Public Class frmMain
	Inherits RTLForm
End Class
