' Provides a find-and-replace dialog that searches and rewrites text held elsewhere: it does no
' matching itself, but reads its options and raises events for its owner to carry out. Each button
' first copies the check boxes and radio buttons into the m* fields through
' checkSearchingCondition, then raises findValue and/or replaceValue. After the event returns, it
' shows the owner's count, which comes in through prp_SetFindTxtCount. Search and replace
' histories live in the global arrays gsarrFindStrings and gsarrReplaceStrings: fillCombo loads
' them on Load and FormClosing writes them back. eModuleName MAPPING changes the captions and
' forces replacing on.
Imports System.Xml
Public Class frmFindAndReplace
    Inherits RTLForm

    ''' <summary>
    ''' findAllTxt is False for Find Next and Replace and True for Find All and Replace All.
    ''' replaceAllTxt and replaceTxt carry a value only from Replace All; every other caller passes
    ''' False and an empty string.
    ''' </summary>
    Public Event findValue(ByVal findTxt As String, ByVal col As SearchColumn, ByVal findAllTxt As Boolean, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean, ByVal replaceAllTxt As Boolean, ByVal replaceTxt As String)
    Public Event replaceValue(ByVal replaceTxt As String, ByVal findTxt As String, ByVal matchCase As Boolean, ByVal matchWholeWord As Boolean, ByVal matchWordOnly As Boolean)
    Public Event frmClose()
    Public Enum SearchColumn
        SourceColumn = 0
        TranslatedColumn = 1
    End Enum
    Private mcheckMatchCase As Boolean
    Private mcheckMatchWholeWord As Boolean
    Private mcheckWordOnly As Boolean
    ''' <summary>
    ''' Holds a SearchColumn value after the first search. Load sets it to -1, and it is cast to
    ''' SearchColumn only after checkSearchingCondition has overwritten it.
    ''' </summary>
    Private mSearchColumn As Integer
    ''' <summary>
    ''' Written by the owner, normally inside a findValue or replaceValue handler, and read straight
    ''' after RaiseEvent to fill the status bar text.
    ''' </summary>
    Private mFindCounter As Integer
    Private mbAllowSourceReplace As Boolean
    Private mbAllowNullString As Boolean
    Private mbHideSearchBox As Boolean
    Dim meSetModuleName As eModuleName = eModuleName.OTHERS
    Public Enum eModuleName
        OTHERS = 0
        LANGUAGE = 1
        MAPPING = 2
    End Enum

#Region "Property Set"
    'Property procedurte to find the FindText
    Public WriteOnly Property prp_SetFindTxtCount() As Object
        Set(ByVal Value As Object)
            ' CInt throws on values that cannot convert to an integer, for example non-numeric
            ' text.
            mFindCounter = CInt(Value)
        End Set
    End Property

    'Property Proc to decide weather replacing the data in source coloumn
    Public WriteOnly Property prp_AllowSourceReplace() As Boolean
        Set(ByVal Value As Boolean)
            mbAllowSourceReplace = Value
        End Set
    End Property

    Public WriteOnly Property prp_AllowNullString() As Boolean
        Set(ByVal Value As Boolean)
            mbAllowNullString = Value
        End Set
    End Property
    Public WriteOnly Property prp_AllowEditing() As Boolean
        Set(ByVal Value As Boolean)
            ' Only True has any effect: it hides the search-column group and selects the
            ' translated column. Assigning False leaves the form as it was.
            If Value = True Then
                mbHideSearchBox = Value
                If Value = True Then
                    Me.rdBtnTrgLang.Checked = True
                    Me.grpSearch.Visible = False
                Else
                    Me.rdBtnTrgLang.Checked = True
                    Me.grpSearch.Visible = True
                End If
            End If
        End Set
    End Property
    Public WriteOnly Property prp_SetModuleName() As eModuleName
        Set(ByVal Value As eModuleName)
            meSetModuleName = Value
        End Set
    End Property
#End Region

    Public Sub New()
        InitializeComponent()
        ' When gbRTL is False, arg keeps its default RightToLeft.No, so the controls are
        ' explicitly set left-to-right.
        Me.Mirrored = gbRTL
        Dim arg As RightToLeft
        If gbRTL Then
            arg = System.Windows.Forms.RightToLeft.Yes
        End If
        chkBoxMatchCase.RightToLeft = arg
        chkBoxWholeWord.RightToLeft = arg
        chkBoxWordOnly.RightToLeft = arg
        grpSearch.RightToLeft = arg
        cmbFindText.RightToLeft = arg
        cmbReplaceText.RightToLeft = arg
    End Sub


    ''' <summary>
    ''' Runs only on a real close; btnClose only hides the form, so the history is saved when the
    ''' form is finally closed or disposed.
    ''' </summary>
    Private Sub frmFindAndReplace_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' ReDim Preserve sizes each array to the item count, so a combo with 0 items leaves an
        ' empty array. Blank items are skipped, so their slot keeps its earlier value, or Nothing
        ' if the array grew.
        ReDim Preserve gsarrFindStrings(cmbFindText.Items.Count - 1)
        For i As Integer = 0 To cmbFindText.Items.Count - 1
            If cmbFindText.Items(i).ToString().Length > 0 Then
                gsarrFindStrings(i) = cmbFindText.Items(i).ToString()
            End If
        Next

        ReDim Preserve gsarrReplaceStrings(cmbReplaceText.Items.Count - 1)
        For i As Integer = 0 To cmbReplaceText.Items.Count - 1
            If cmbReplaceText.Items(i).ToString().Length > 0 Then
                gsarrReplaceStrings(i) = cmbReplaceText.Items(i).ToString()
            End If
        Next
    End Sub
    Private Sub frmFindAndReplace_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AcceptButton = Me.btnFindAll
        Me.CancelButton = Me.btnClose
        mcheckMatchCase = False
        mcheckMatchWholeWord = False
        mcheckWordOnly = False
        ' Marks that no search has been run yet; checkSearchingCondition sets a real column before
        ' any event uses it.
        mSearchColumn = -1

        Me.cmbFindText.Focus()
        If grpSearch.Visible = False Then
            ' The group may already be hidden by prp_AllowEditing set before Load. Its height,
            ' less 10 pixels, is then removed so the dialog shows no empty gap.
            Me.Height = Me.Height - (grpSearch.Height - 10)
        End If
        fillCombo()
    End Sub
    ''' <summary>
    ''' This runs each time the dialog regains focus, so captions and the mapping settings are
    ''' reapplied on every activation. Shown runs it too: a modal dialog under Mono with no window
    ''' manager is never activated.
    ''' </summary>
    Private Sub frmFindAndReplace_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        ApplyUserPreferences()
        ' Reapplied on every activation, so mapping mode always ends with source replace and empty
        ' replacements allowed, replace enabled, and the target column selected. This holds even
        ' if the user changed those settings.
        If meSetModuleName = eModuleName.MAPPING Then
            prp_AllowEditing = False
            prp_AllowSourceReplace = True
            prp_AllowNullString = True
            Me.btnReplace.Enabled = True
            Me.btnReplaceAll.Enabled = True
            Me.rdBtnTrgLang.Checked = True
        End If
    End Sub
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim xmlDoc As XmlDocument
        ' Each caption and tooltip is looked up by key in the returned language document, so a
        ' language change takes effect on the next activation.
        xmlDoc = AppGeneral2.GetLanguageFile("")
        Me.Text = GetLngStringValue(xmlDoc, "FIND_AND_REPLACE")
        Me.lblFindWhat.Text = GetLngStringValue(xmlDoc, "FIND")
        Me.lblReplaceWith.Text = GetLngStringValue(xmlDoc, "REPLACE")
        Me.chkBoxMatchCase.Text = GetLngStringValue(xmlDoc, "MATCH_CASE")
        Me.chkBoxWholeWord.Text = GetLngStringValue(xmlDoc, "MATCH_WHOLE_WORD")
        Me.chkBoxWordOnly.Text = GetLngStringValue(xmlDoc, "MATCH_WORD_ONLY")
        ' In mapping mode the two column buttons are labelled with the area name and area id
        ' captions instead of the source and translated language captions.
        If meSetModuleName = eModuleName.MAPPING Then
            Me.rdBtnSrcLang.Text = GetLngStringValue(xmlDoc, "AREANAME")
            Me.rdBtnTrgLang.Text = GetLngStringValue(xmlDoc, "AREAID")
        Else
            Me.rdBtnSrcLang.Text = GetLngStringValue(xmlDoc, "SRCLANGUAGE")
            Me.rdBtnTrgLang.Text = GetLngStringValue(xmlDoc, "TRANSLATED_LANGUAGE")
        End If
        Me.grpSearch.Text = GetLngStringValue(xmlDoc, "SEARCH")
        Me.ToolTip1.SetToolTip(Me.btnClose, GetLngStringValue(xmlDoc, "CLOSE"))
        Me.ToolTip1.SetToolTip(Me.btnFindAll, GetLngStringValue(xmlDoc, "FINDALL"))
        Me.ToolTip1.SetToolTip(Me.btnFindNext, GetLngStringValue(xmlDoc, "FINDNEXT"))
        Me.ToolTip1.SetToolTip(Me.btnReplace, GetLngStringValue(xmlDoc, "REPLACE"))
        Me.ToolTip1.SetToolTip(Me.btnReplaceAll, GetLngStringValue(xmlDoc, "REPLACEALL"))

        xmlDoc = Nothing

    End Sub

    Private Sub fillCombo()
        Dim sString As String
        Dim sReplaceString As String
        cmbFindText.Items.Clear()
        'If the gsarrFindStrings is not contains any data then make it a just one blank string
        If IsNothing(gsarrFindStrings) Then
            ReDim gsarrFindStrings(0)
            gsarrFindStrings(0) = ""
        End If

        If IsNothing(gsarrReplaceStrings) Then
            ReDim gsarrReplaceStrings(0)
            gsarrReplaceStrings(0) = ""
        End If

        For Each sString In gsarrFindStrings
            cmbFindText.Items.Add(sString)
        Next
        cmbReplaceText.Items.Clear()
        For Each sReplaceString In gsarrReplaceStrings
            cmbReplaceText.Items.Add(sReplaceString)
        Next
    End Sub
    Private Sub btnFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        If cmbFindText.Text <> "" Then
            Cursor = Cursors.WaitCursor
            ' FindStringExact ignores case, so "Abc" is not added when "abc" is already in the
            ' history.
            If cmbFindText.FindStringExact(cmbFindText.Text) = -1 Then
                cmbFindText.Items.Add(cmbFindText.Text)
            End If
            ' Options are read here, just before raising, so the event always carries the current
            ' check box and radio button states.
            checkSearchingCondition()
            RaiseEvent findValue(Me.cmbFindText.Text, CType(mSearchColumn, SearchColumn), False, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, False, "")
            ' RaiseEvent runs handlers before it returns, so a count set by a handler shows here;
            ' if none was set, the previous count is shown again.
            Me.oDL_StBar.Text = CStr(mFindCounter) & " Cells Found"
        End If
        ' Reset outside the If, so an empty search text still restores the cursor. No wait cursor
        ' was set in that case.
        Cursor = Cursors.Default
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' frmClose tells the owner before hiding; the form instance and its history stay alive for
        ' the next Show.
        RaiseEvent frmClose()
        Me.Hide()
    End Sub

    Private Sub btnFindAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindAll.Click
        If cmbFindText.Text <> "" Then
            Cursor = Cursors.WaitCursor
            If cmbFindText.FindStringExact(cmbFindText.Text) = -1 Then
                cmbFindText.Items.Add(cmbFindText.Text)
            End If
            checkSearchingCondition()
            RaiseEvent findValue(Me.cmbFindText.Text, CType(mSearchColumn, SearchColumn), True, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, False, "")
            Me.oDL_StBar.Text = CStr(mFindCounter) & " Cells Found"
        End If
        Cursor = Cursors.Default
    End Sub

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

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        ' Replacing is allowed when the translated column is selected, or when source replacing
        ' has been enabled. These are the same conditions that the radio button handlers use to
        ' enable the buttons.
        If rdBtnSrcLang.Checked = False Or mbAllowSourceReplace = True Then
            ' An empty replacement is accepted only when mbAllowNullString is set. For example,
            ' find "abc" with an empty replacement does nothing unless null strings are allowed.
            If cmbFindText.Text.Length > 0 And (cmbReplaceText.Text.Length > 0 Or mbAllowNullString) Then
                If cmbReplaceText.FindStringExact(cmbReplaceText.Text) = -1 Then
                    cmbReplaceText.Items.Add(cmbReplaceText.Text)
                End If
                checkSearchingCondition()
                ' replaceValue rewrites the current match first; the following findValue with
                ' findAllTxt False then moves the owner on to the next match.
                RaiseEvent replaceValue(Me.cmbReplaceText.Text, cmbFindText.Text, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly)
                RaiseEvent findValue(Me.cmbFindText.Text, CType(mSearchColumn, SearchColumn), False, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, False, "")
                Me.oDL_StBar.Text = CStr(mFindCounter) & " Cell Found and Replaced"
            End If
        End If
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        If rdBtnSrcLang.Checked = False Or mbAllowSourceReplace = True Then
            If cmbFindText.Text.Length > 0 And (cmbReplaceText.Text.Length > 0 Or mbAllowNullString) Then
                If cmbReplaceText.FindStringExact(cmbReplaceText.Text) = -1 Then
                    cmbReplaceText.Items.Add(cmbReplaceText.Text)
                End If
                checkSearchingCondition()
                ' Replace All raises no replaceValue event. The whole job goes through one
                ' findValue event, with findAllTxt and replaceAllTxt both True and the replacement
                ' text attached.
                RaiseEvent findValue(Me.cmbFindText.Text, CType(mSearchColumn, SearchColumn), True, mcheckMatchCase, mcheckMatchWholeWord, mcheckWordOnly, True, Me.cmbReplaceText.Text)
                Me.oDL_StBar.Text = CStr(mFindCounter) & " Cells Found and Replaced"
            End If
        End If
    End Sub


    Private Sub rdBtnSrcLang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdBtnSrcLang.CheckedChanged
        ' Buttons are disabled only when source replacing is not allowed. Selecting the translated
        ' column re-enables them, because the paired handler below turns them back on.
        If mbAllowSourceReplace = False Then
            If rdBtnSrcLang.Checked = True Then
                Me.btnReplace.Enabled = False
                Me.btnReplaceAll.Enabled = False
            End If
        End If
    End Sub

    Private Sub rdBtnTrgLang_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdBtnTrgLang.CheckedChanged
        ' Turns the buttons back on whenever the translated column is selected, undoing the
        ' disable done when the source column is chosen.
        If rdBtnTrgLang.Checked = True Then
            Me.btnReplace.Enabled = True
            Me.btnReplaceAll.Enabled = True
        End If
    End Sub


End Class
