#Region "Imports"
Imports GaltaRio.Lib.DI_LibDAL
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibSDMX
Imports GaltaRio.Lib.DI_LibSDMX.Sdmx
Imports GaltaRio.Lib.DI_LibSDMX.Utility
Imports Infragistics.Win.UltraWinGrid

#End Region

Partial Public Class frmMain
    Inherits GaltaRio.UserInterface.RTLForm

#Region " Other routines "


#End Region

End Class
