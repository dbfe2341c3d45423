' Small dialog that lets the user pick a number of decimal places from 0 to 9 and reports it
' through the Selecteddecimal event before closing. Load applies the font and language strings
' first, then fills the combo. Cancel closes without raising the event.
Imports System.Windows.Forms
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UICtrls

Public Class FrmDE_Decimal

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Call AppGeneral2.SetRTL(Me, True)
	End Sub

	Private moToolTip As ToolTip

#Region " Form Load "

	Public Event Selecteddecimal(ByVal iDecimalValue As Integer)

	Private Sub FrmDE_Decimal_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Call ApplyUserPreferences()
		Call FillCombo()
	End Sub

#End Region

#Region " Button Events "

	Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
		Me.Close()
	End Sub

	Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
		' With no selection the event carries -1, otherwise the selected Integer item; IIf
		' evaluates both branches, which does no harm here.
		RaiseEvent Selecteddecimal(IIf(IsNothing(CmbDecimal.SelectedItem), -1, CmbDecimal.SelectedItem))
		Me.Close()
	End Sub

#End Region

#Region " Populate Data "

	Public Sub ApplyUserPreferences()
		AppGeneral2.ApplyFont(Me)

		Dim oDocLanguage As XmlDocument = AppGeneral2.GetLanguageFile("")

		LblDecimal.Text = AppGeneral2.GetLngStringValue(oDocLanguage, "DECIMALPLACES")
		Me.Text = AppGeneral2.GetLngStringValue(oDocLanguage, "DECIMALPLACES")

		' Reusing and clearing the existing tooltip lets ApplyUserPreferences run again without
		' creating a second ToolTip.
		If moToolTip Is Nothing Then
			moToolTip = New ToolTip
		Else
			moToolTip.RemoveAll()
		End If

		moToolTip.SetToolTip(BtnOk, AppGeneral2.GetLngStringValue(oDocLanguage, "OK"))
		moToolTip.SetToolTip(BtnCancel, AppGeneral2.GetLngStringValue(oDocLanguage, "CANCEL"))

		oDocLanguage = Nothing

	End Sub

	Private Sub FillCombo()

		Me.CmbDecimal.Items.Clear()

		' The combo items are the Integers themselves, so SelectedItem converts straight to the
		' event's value.
		For iVal As Integer = 0 To 9
			Me.CmbDecimal.Items.Add(iVal)
		Next
	End Sub

#End Region

End Class
