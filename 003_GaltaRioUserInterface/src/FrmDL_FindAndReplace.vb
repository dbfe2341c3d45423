#Region "Imports"
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL.UI.UtilityUI
Imports GaltaRio.Lib.DI_LibBAL.Utility
#End Region

''' -----------------------------------------------------------------------------
''' <summary>
''' This is Form For searching the data which is used in translation Admin.
''' </summary>
''' <remarks>Inherit another Base Forms class</remarks>
''' -----------------------------------------------------------------------------
Partial Public Class FrmDL_FindAndReplace

#Region "windows Form Designer generated code "

       Public Sub New()
           MyBase.New()
           'This call is required by the Windows Form Designer.
           InitializeComponent()
           'Add any initialization after the InitializeComponent() call

           Mirrored = AppGeneral.gbRTL

           ' When gbRTL is False this stays at its default, RightToLeft.No, so the controls below
           ' are set to left-to-right rather than left to inherit.
           Dim RTLI As System.Windows.Forms.RightToLeft

           If AppGeneral.gbRTL Then
               RTLI = System.Windows.Forms.RightToLeft.Yes

           End If

           chkBoxMatchCase.RightToLeft = RTLI
           chkBoxWholeWord.RightToLeft = RTLI
           chkBoxWordOnly.RightToLeft = RTLI

           GroupBox1.RightToLeft = RTLI

           cmbFindText.RightToLeft = RTLI
           cmbReplaceText.RightToLeft = RTLI


       End Sub

#End Region


#Region "Events"
	''' <summary>
	''' col arrives as 0 for SourceColumn or 1 for TranslatedColumn. Find Next sends findAllTxt
	''' False, Find All sends True, and only Replace All sends replaceAllTxt True with a
	''' replacement text.
	''' </summary>
	Public Event findValue(ByVal findTxt As String, ByVal col As SearchColumn, ByVal findAllTxt As Boolean, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean, ByVal replaceAllTxt As Boolean, ByVal replaceTxt As String)
	Public Event replaceValue(ByVal replaceTxt As String, ByVal findTxt As String, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean)
	Public Event frmClose()
       ''' <summary>
       ''' Handlers set this during findValue. RaiseEvent runs them before the status bar line, so
       ''' the text shows their count, or the previous count if none set it.
       ''' </summary>
       Public WriteOnly Property setFindTxtCount() As Object
           Set(ByVal Value As Object)
               mFindCounter = Value
           End Set
       End Property
#End Region


#Region "Class Level Variables"
	''' <summary>variable for check whether the match case checkbox is checked or not</summary>
	''' <remarks></remarks>
	Private mcheckMatchCase As Boolean
	''' <summary>variable for check whether the whole word mactchig checkbox is checked or not</summary>
	''' <remarks></remarks>
	Private mcheckMatchWholeWord As Boolean
	''' <summary> variable for check whether the Word only searching checkbox is checked or not</summary>
	''' <remarks></remarks>
	Private mcheckWordOnly As Boolean

	''' <summary>varibale for column containing the translated language to able to search in translated language</summary>
	''' <remarks></remarks>
	Private mSearchColumn As Integer
	''' <summary>variable for store the numbers of cell which is found and replace</summary>
	''' <remarks></remarks>
	Private mFindCounter As Integer
#End Region

	Enum SearchColumn As Int32
		SourceColumn
		TranslatedColumn
	End Enum

#Region "Public Property"
	Private mbAllowSourceReplace As Boolean
	Public WriteOnly Property AllowSourceReplace() As Boolean
		Set(ByVal Value As Boolean)
			mbAllowSourceReplace = Value
		End Set
	End Property
	Private mbAllowNullString As Boolean
	Public WriteOnly Property AllowNullString() As Boolean
		Set(ByVal Value As Boolean)
			mbAllowNullString = Value
		End Set
	End Property
#End Region

#Region "Load Event"
	''' <summary>Initialized The form and Fill the Data Into the Form element's</summary> 
	Private Sub FrmDL_FindAndReplace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Enter runs Find All rather than Find Next, and Esc goes through btnClose_Click, so
		' it raises frmClose as well.
		AcceptButton = btnFindAll
		CancelButton = btnClose

		'initialized Match Case selection check box to false state
		mcheckMatchCase = False
		'initialized Match Whole Word selection check box to false state
		mcheckMatchWholeWord = False
		'initialized Word Only selection check box to false state
           mcheckWordOnly = False
		'initislized the select column to -1 so that searchin cannot proceed without setting the select column to 0 or 1
		mSearchColumn = -1

		cmbFindText.Focus()

		' Load runs before the first Activated, so this stacking uses control heights from
		' before ApplyUserPreferences sets the font. With the designer values (label top 8,
		' height 16), cmbFindText lands at 27.
		cmbFindText.Top = lblFindWhat.Top + lblFindWhat.Height + 3
		lblReplaceWith.Top = cmbFindText.Top + cmbFindText.Height + 3
		cmbReplaceText.Top = lblReplaceWith.Top + lblReplaceWith.Height + 3
		GroupBox1.Top = cmbReplaceText.Top + cmbReplaceText.Height + 3

		' The gap of 4 instead of 3 puts the check boxes almost level with GroupBox1, as a
		' left column beside it.
		chkBoxMatchCase.Top = cmbReplaceText.Top + cmbReplaceText.Height + 4
		chkBoxWholeWord.Top = chkBoxMatchCase.Top + chkBoxMatchCase.Height + 4
           chkBoxWordOnly.Top = chkBoxWholeWord.Top + chkBoxWholeWord.Height + 4

           ' Panel2 sits at y 0, so panel-relative tops line up with form-relative label tops.
           ' From top 8, the 21-high buttons with 6 gaps land at 8, 35, 62, 89 and 116.
           btnFindNext.Size = New System.Drawing.Size(75, 21)
           btnFindAll.Size = New System.Drawing.Size(75, 21)
           btnReplace.Size = New System.Drawing.Size(75, 21)
           btnReplaceAll.Size = New System.Drawing.Size(75, 21)
           btnClose.Size = New System.Drawing.Size(75, 21)

           btnFindNext.Top = lblFindWhat.Top
           btnFindAll.Top = btnFindNext.Top + btnFindNext.Height + 6
           btnReplace.Top = btnFindAll.Top + btnFindAll.Height + 6
           btnReplaceAll.Top = btnReplace.Top + btnReplace.Height + 6
           btnClose.Top = btnReplaceAll.Top + btnReplaceAll.Height + 6
	End Sub
#End Region

#Region "ApplyUserPrefrences"
	''' <summary>Localize the form elemnts as per user preferred langauge</summary> 
	''' <remarks>Application General object use for apply the font settings.</remarks>
	Private Sub FrmDL_FindAndReplace_Activated( _
		 ByVal sender As Object, _
		 ByVal e As System.EventArgs) Handles MyBase.Activated

           ' This runs on every activation, so font and language strings are applied again each
           ' time the hidden form is shown.
           ApplyUserPreferences()
	End Sub

       ''' <summary>Localize the form elemnts as per user preferred langauge</summary> 
       ''' <remarks>Application General object use for apply the font settings.</remarks>
       Sub ApplyUserPreferences()

           AppGeneral2.ApplyFont(Me)

           Dim lang As XmlDocument = AppGeneral2.GetLanguageFile("")

           Text = AppGeneral2.GetLngStringValue(lang, "FIND_AND_REPLACE")

           lblFindWhat.Text = AppGeneral2.GetLngStringValue(lang, "FIND")
           lblReplaceWith.Text = AppGeneral2.GetLngStringValue(lang, "REPLACE")
           chkBoxMatchCase.Text = AppGeneral2.GetLngStringValue(lang, "MATCH_CASE")
           chkBoxWholeWord.Text = AppGeneral2.GetLngStringValue(lang, "MATCH_WHOLE_WORD")
           chkBoxWordOnly.Text = AppGeneral2.GetLngStringValue(lang, "MATCH_WORD_ONLY")
           rdBtnSrcLang.Text = AppGeneral2.GetLngStringValue(lang, "SRCLANGUAGE")
           rdBtnTrgLang.Text = AppGeneral2.GetLngStringValue(lang, "TRANSLATED_LANGUAGE")
           GroupBox1.Text = AppGeneral2.GetLngStringValue(lang, "SEARCH")

           ToolTip1.SetToolTip(Me.btnClose, AppGeneral2.GetLngStringValue(lang, "CLOSE"))
           ToolTip1.SetToolTip(Me.btnFindAll, AppGeneral2.GetLngStringValue(lang, "FINDALL"))
           ToolTip1.SetToolTip(Me.btnFindNext, AppGeneral2.GetLngStringValue(lang, "FINDNEXT"))
           ToolTip1.SetToolTip(Me.btnReplace, AppGeneral2.GetLngStringValue(lang, "REPLACE"))
           ToolTip1.SetToolTip(Me.btnReplaceAll, AppGeneral2.GetLngStringValue(lang, "REPLACEALL"))

           lang = Nothing
       End Sub

#End Region

#Region "findNext_Click"
	''' <summary>It Raised When user clicks the Find Next Button</summary> 
	''' <remarks> it checks the combobox is empty or not, it then checks whether the searching text exists in the findText combobox.  
	''' It raises findval event to find the value in the specified column after checking which search checkboxes are selected</remarks>
	Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
		' Empty text raises nothing and leaves the status bar unchanged, but the cursor is
		' still reset below.
		If cmbFindText.Text <> "" Then
			Me.Cursor = Cursors.WaitCursor
			' FindStringExact ignores case, so "abc" is not added to the history when "ABC" is
			' already there.
			If cmbFindText.FindStringExact(cmbFindText.Text) = -1 Then
				cmbFindText.Items.Add(cmbFindText.Text)
			End If
			' Flags and column must be read from the controls before raising, or the handler
			' gets the options from the last search.
			checkSearchingCondition()
			RaiseEvent findValue(cmbFindText.Text, mSearchColumn, False, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, False, "")
			oDL_StBar.Text = mFindCounter & " Cells Found"
		End If
		Me.Cursor = Cursors.Default
	End Sub
#End Region

#Region "btnClose_Click"
	''' <summary>It Raised When user clicks the close Button</summary> 
	''' <remarks>It raises the frmClose event and hides the Current form</remarks>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		' The form is hidden, not disposed, so history lists and options survive until the
		' next show.
		RaiseEvent frmClose()
		Me.Hide()
	End Sub
#End Region

#Region "findAll_Click"
	''' <summary>It Raised When user clicks the Find All Button</summary> 
	''' <remarks>Raises findval event and find all value in the specified column after checking which search checkboxes are checked  </remarks>
	Private Sub btnFindAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindAll.Click
		If cmbFindText.Text <> "" Then
			Me.Cursor = Cursors.WaitCursor
			If cmbFindText.FindStringExact(cmbFindText.Text) = -1 Then
				cmbFindText.Items.Add(cmbFindText.Text)
			End If
			checkSearchingCondition()
			RaiseEvent findValue(cmbFindText.Text, mSearchColumn, True, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, False, "")
			oDL_StBar.Text = mFindCounter & " Cells Found"
		End If
		Me.Cursor = Cursors.Default
	End Sub
#End Region

#Region "checkSearchCondition"
	''' <summary>checks the entire search properties required for find and replace whether checked or not</summary> 
	''' <remarks>common sub is used by Find all and find Next button to check the selected search properties</remarks>
	Private Sub checkSearchingCondition()
		If chkBoxMatchCase.Checked = True Then
			mcheckMatchCase = True
		Else
			mcheckMatchCase = False
		End If
		If chkBoxWholeWord.Checked = True Then
			mcheckMatchWholeWord = True
		Else
			mcheckMatchWholeWord = False
		End If
		' Anything but the source button gives 1, so after this call the column is never the
		' -1 set in Load.
		If rdBtnSrcLang.Checked = True Then
			mSearchColumn = SearchColumn.SourceColumn
		Else
			mSearchColumn = SearchColumn.TranslatedColumn
		End If
           If chkBoxWordOnly.Checked = True Then
               mcheckWordOnly = True
           Else
               mcheckWordOnly = False
           End If
       End Sub
#End Region

#Region "Replace Button Click Event Properties"
	''' <summary>raises the Replace event when user clicks the replace button</summary> 
	Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
		' This repeats the button-enabling rule, so replacing in the source column needs
		' AllowSourceReplace even if the buttons are enabled.
		If rdBtnSrcLang.Checked = False Or mbAllowSourceReplace Then
			' An empty replacement is accepted only when AllowNullString is set.
			If cmbFindText.Text.Length > 0 And (cmbReplaceText.Text.Length > 0 Or mbAllowNullString) Then
				If cmbReplaceText.FindStringExact(cmbReplaceText.Text) = -1 Then
					cmbReplaceText.Items.Add(cmbReplaceText.Text)
				End If
				checkSearchingCondition()
				' The current match is replaced first, then a single findValue moves on to the
				' next match. The count shown comes from that search.
				RaiseEvent replaceValue(cmbReplaceText.Text, cmbFindText.Text, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly)
				RaiseEvent findValue(cmbFindText.Text, mSearchColumn, False, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, False, "")
				oDL_StBar.Text = mFindCounter & " Cell Found and Replaced"
			End If
		End If
	End Sub
#End Region

#Region "replaceAll Button Click Event"
	''' <summary>raises the replaceAll when user clicks the replaceAll button</summary> 
	Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
		If rdBtnSrcLang.Checked = False Or mbAllowSourceReplace Then
			If cmbFindText.Text.Length > 0 And (cmbReplaceText.Text.Length > 0 Or mbAllowNullString) Then
				If cmbReplaceText.FindStringExact(cmbReplaceText.Text) = -1 Then
					cmbReplaceText.Items.Add(cmbReplaceText.Text)
				End If
				checkSearchingCondition()
				' Replace All does not use replaceValue. It is a find-all with replaceAllTxt
				' True and the replacement text.
				RaiseEvent findValue(cmbFindText.Text, mSearchColumn, True, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, True, cmbReplaceText.Text)
				oDL_StBar.Text = mFindCounter & " Cells Found and Replaced"
			End If
		End If
	End Sub
#End Region

	Private Sub rdBtnSrcLang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdBtnSrcLang.CheckedChanged
		' Buttons are disabled only when source replace is off. Selecting the translated
		' column enables them again.
		If mbAllowSourceReplace = False Then
			If rdBtnSrcLang.Checked Then
				btnReplace.Enabled = False
				btnReplaceAll.Enabled = False
			End If
		End If
	End Sub

	Private Sub rdBtnTrgLang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdBtnTrgLang.CheckedChanged
		If rdBtnTrgLang.Checked Then
			btnReplace.Enabled = True
			btnReplaceAll.Enabled = True
		End If
	End Sub

End Class
