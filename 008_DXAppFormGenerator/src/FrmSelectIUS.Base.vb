#Region "   Imports   "

Imports System.Drawing
Imports System.Windows.Forms
Imports GaltaRio.Lib.DI_LibRTL
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid

#End Region 'Imports

Partial Public Class FrmSelectIUS
    Inherits RTLForm

#Region " Windows Form Designer generated code "

#End Region
End Class
