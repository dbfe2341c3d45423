''' <summary>
''' A dialog that collects three import choices from check boxes and reports them through the
''' selected_ImportOptions event, then closes itself. On load it takes its caption, button tooltips
''' and check box labels from the language file and matches text direction to the application's
''' right-to-left setting.
''' </summary>
Public Class frmImpOption
	Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

	''' <summary>
	''' Callers must subscribe before the form is shown, since the event is the only way the choices
	''' leave the form.
	''' </summary>
	Public Event selected_ImportOptions(ByVal bDefault As Boolean, ByVal bRows As Boolean, ByVal bCols As Boolean)

#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()
		Mirrored = AppGeneral.RTL
		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

#End Region

	Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
		RaiseEvent selected_ImportOptions(Me.chkDefault.Checked, Me.chkRows.Checked, Me.chkCols.Checked)
		' Handlers run synchronously inside RaiseEvent, so they finish before the form is
		' disposed.
		Me.Dispose()
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		' Cancel reports all three as False, which looks the same to subscribers as Apply with
		' nothing ticked.
		RaiseEvent selected_ImportOptions(False, False, False)
		Me.Dispose()
	End Sub

	Private Sub ApplyLanguageSettings()

		Dim xmlDocument As Xml.XmlDocument

		xmlDocument = AppGeneral.GetLanguageFile()

		' Set visible text of objects.
		Dim toolTip As New ToolTip()
		Text = AppGeneral.GetLngStringValue(xmlDocument, "IMPORT")

		toolTip.SetToolTip(btnApply, AppGeneral.GetLngStringValue(xmlDocument, "OK"))
		toolTip.SetToolTip(btnCancel, AppGeneral.GetLngStringValue(xmlDocument, "CANCEL"))

		chkDefault.Text = AppGeneral.GetLngStringValue(xmlDocument, "DEFAULT")
		chkRows.Text = AppGeneral.GetLngStringValue(xmlDocument, "DX_MAPPED_ROWS_HEADER")
		chkCols.Text = AppGeneral.GetLngStringValue(xmlDocument, "DX_MAPPED_COLUMNS_HEADER")


		' The direction is set both ways, so the check boxes always follow the current setting.
		If AppGeneral.RTL Then
			chkDefault.RightToLeft = RightToLeft.Yes
			chkCols.RightToLeft = RightToLeft.Yes
			chkRows.RightToLeft = RightToLeft.Yes
		Else
			chkDefault.RightToLeft = RightToLeft.No
			chkCols.RightToLeft = RightToLeft.No
			chkRows.RightToLeft = RightToLeft.No
		End If

	End Sub

	Private Sub frmImpOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		ApplyLanguageSettings()
	End Sub
End Class
