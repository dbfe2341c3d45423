' Shows one step of the "VALID" wizard, with lists of unmatched indicators and of duplicate
' indicator names and GIDs. The constructor mirrors the layout for right-to-left languages. Load
' disables the toolbar. Each activation reapplies fonts, localized captions, splitters and
' gradients. The navigation bar handlers move through the garrVALIDForms sequence, relative to
' this form's name, by calling FindAndDisplayThisAppForm.
Imports DI5_DAQuery
Imports System.Data.OleDb
Imports ADODB

Public Class frmDT_ValidateIndicator

	Private moDA_Queries As New DI5_DAQuery.Queries
	Private msTablePrefix As String
	Private msLngCode As String
	Private mSqlString As String

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		If gbRTL = True Then
			SetRTL(Me, True)
			DI5_ToolBar1.diprop_RTL = gbRTL
			uc_DI5_NavigationBar1.diprop_RTL = gbRTL
			uc_DI5_CaptionBar.diprop_RTL = gbRTL
		End If
	End Sub

	Private Sub frmDT_validate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		disableAllToolBarButtons(DI5_ToolBar1)
	End Sub

	Private Sub frmDT_Validate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

		Me.Cursor = Cursors.WaitCursor

		' Activated fires each time the form regains focus, so the language file is reread and
		' captions are reset every time, not once.
		ApplyUserPreferences()
		SetSplitters(Me)

		SetControlGradientEffect(PnlToolBarBottom, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
		Me.Cursor = Cursors.Default
	End Sub

	Private Sub frmDT_ValidateIndicator_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
		' The form name that GetNavigationForm returns for "NEXT" from this form's position in
		' garrVALIDForms is opened within the "VALID" group.
		FindAndDisplayThisAppForm("VALID", CStr(GetNavigationForm(garrVALIDForms, Me.Name, "NEXT")))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
		Dim lMsgBoxResult As DI5_MessageBox.frmMessage.Msg_Buttons

		lMsgBoxResult = ShowMsg(MessageStrings.Confirm_to_exit, DI5_MessageBox.frmMessage.Msg_IconType.Question, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)

		' Only a Yes answer closes anything, and what it closes is whichever main tab is selected.
		If lMsgBoxResult = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
			gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
		End If
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
		FindAndDisplayThisAppForm("VALID", CStr(GetNavigationForm(garrVALIDForms, Me.Name, "PREV")))
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
	End Sub

	Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
		FindAndDisplayThisAppForm("VALID", sFormName)
	End Sub

	Public Sub ApplyUserPreferences()
		ApplyFont(Me)

		' The language document is loaded once and shared by every lookup below. The Finally block
		' releases it.
		Dim pLanguage As Xml.XmlDocument = GetLanguageFile("")
		' The first lookup that throws shows an error and leaves the captions after it unchanged.
		Try
			uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(pLanguage, "VALID_STEP_2")
			uc_DI5_CaptionBar.diprop_CaptionRight = ""

			' The bar gets the same array that Next and Previous use, so its form list matches
			' their order.
			uc_DI5_NavigationBar1.diprop_SetForms = garrVALIDForms
			SetNavigationBarText(pLanguage, uc_DI5_NavigationBar1)
			ToolTip1.SetToolTip(cmdDelete, GetLngStringValue(pLanguage, "DELETE"))
			tb_indicator.Text = GetLngStringValue(pLanguage, "UNMATCHED_INDICATORS")
			col_indicator.Text = GetLngStringValue(pLanguage, "INDICATOR")

			tb_indicator_dupli.Text = GetLngStringValue(pLanguage, "DUPLICATE_INDICATORS")
			col_IndNames.Text = GetLngStringValue(pLanguage, "INDICATORNAME")
			tb_language.Text = GetLngStringValue(pLanguage, "LANGUAGE")

			' The header joins the localized INDICATOR text with a literal " GID", for example
			' "Indicator GID".
			col_IndGID.Text = GetLngStringValue(pLanguage, "INDICATOR") & " " & "GID"
		Catch ex As Exception
			ShowErrorMessage(ex)
		Finally
			pLanguage = Nothing
		End Try
	End Sub


	Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint
		SetControlGradientEffect(sender, GRAD_EffectFor.BARS, e)
	End Sub

	Private Sub Pnl1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Pnl1.Resize
		' The column keeps 7 pixels clear of the panel edge, so a 300-pixel panel gives a
		' 293-pixel column.
		col_indicator.Width = Pnl1.Width - 7
	End Sub

	Private Sub pnl2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnl2.Resize
		' Both columns in the duplicates panel get the same width, each filling the panel.
		col_IndNames.Width = pnl2.Width - 7
		col_IndGID.Width = pnl2.Width - 7
	End Sub

	Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click

	End Sub

	Private Sub lst_IndGID_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_IndGID.DoubleClick

	End Sub

	Private Sub lst_IndNames_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lst_IndNames.DoubleClick
		If (lst_IndNames.SelectedItems.Count > 0) Then

		End If
	End Sub

End Class
