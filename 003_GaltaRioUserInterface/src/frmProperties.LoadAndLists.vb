' Drives the user-preferences dialog: loading fills it with localized text, right-to-left
' mirroring and the current global settings, and its change handlers keep the Apply button in step
' with edits. Load runs ApplyUserPreferences before LoadPreferences, so captions and layout are in
' place before values are read into the controls. LoadPreferences sets bFormLoaded only at its
' end, and the font handler ignores changes until then. Apply saves the settings, reloads the
' globals from what was saved, then reapplies them to this form, the main form and the active
' form. The data-view tab moves column items between an available list and a selected list and
' reorders them, and rebuilds the column string after each change.
Option Explicit On 
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI5_LabelPanel
Imports System.Drawing.Drawing2D

Partial Public Class frmProperties
    Inherits RTLForm

    ' True while the arrow images on the data-view buttons are turned for right-to-left text.
    Private mbDVArrowsRotated As Boolean = False

    ''' <summary>
    ''' Loading steps run in a fixed order: languages, fonts and images fill the lists first, then
    ''' localized text and mirroring, then the stored values.
    ''' </summary>
    Private Sub frmProperties_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Refresh forces a repaint so the wait cursor shows before the slow loading work starts.
        Me.Cursor = Cursors.WaitCursor
        Me.Refresh()
        '~~~~~~~~~~~~~~~~~~~
        'INITILISING VARs
        mbFormLoading = True

        LoadAvlLanguages()

        LoadFontSettings()

        LoadImages()

        ApplyUserPreferences()

        LoadPreferences()

        ' Assigning Checked, Text and SelectedValue in LoadPreferences raises the change handlers,
        ' which call EnableDisableApplyButton, so Apply is turned off again once loading ends.
        cmdApply.Enabled = False

        mbFormLoading = False

        ' set gradiant effect

        DE_Module.SetControlGradientEffect(PnlAvlTop, GRAD_EffectFor.BACKGROUND, Nothing)
        ' Each list side, available and selected, gets the same three effects: a background on its
        ' top panel and two bottom lines on the panels below it.
        DE_Module.SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        DE_Module.SetControlGradientEffect(PnlAvl, GRAD_EffectFor.BOTTOM_LINE2, Nothing)
        DE_Module.SetControlGradientEffect(PnlSelTop, GRAD_EffectFor.BACKGROUND, Nothing)
        DE_Module.SetControlGradientEffect(pnlselGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
        DE_Module.SetControlGradientEffect(PnlSel, GRAD_EffectFor.BOTTOM_LINE2, Nothing)

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The order matters. SaveProperties writes the settings first, LoadPrefrences reads them back
    ''' into the globals, and only then are they pushed to this form, the main form and the active
    ''' form, so every form sees the new values.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        'As the selection is not actualy changed but applied
        'but we are raising the selectionchangeed event
        'we need to set the following variable to avoid new selection dialogs
        AppGeneral.gbde_Selectionchange = True

        '~~~~~~~~~~~~~~~~~~~~~~~~~
        'SAVES PROPERTIES IN REGISTRY
        SaveProperties()

        'created properly for RTL..code separated into seperate RTL function
      
        '(globals initialized with new values)
        AppGeneral.LoadPrefrences()

        'application font applied
        AppGeneral2.GetRTL()

        'collection for holding multiple forms updated
        AppGeneral.SetFormsCollection()

        'settings added
        ApplyUserPreferences()

        ' The main form reapplies its own preferences so its font, direction and toolbar follow
        ' the change without a restart.
        AppGeneral.gfrmMain.ApplyUserPreferences()

        ApplySettingsOnActiveForm()

        ' With everything applied, nothing is pending, so Apply stays off until the next edit.
        cmdApply.Enabled = False

        ' ADDED THIS FUNC. SO THE THAT IF ANY FORM (RUNNING) JUST CHECKS THAT if another
        ' FORM EXIST (MEANS REFORENCE VARIABLE NOT NULL)
    

        AppGeneral2.InitGlobalForms()

        'message added
        If mbAppRestart = True Then
            ' mbAppRestart is not set in this file. When it is true, some applied settings take
            ' effect only after the application restarts, and the user is told so.
            AppGeneral.ShowMsg( _
                    AppGeneral.MessageStrings.Restart_Application, _
                    DI5_MessageBox.frmMessage.Msg_IconType.Information, _
                    DI5_MessageBox.frmMessage.Msg_ButtonType.OK, _
                    True, _
                    Nothing)
        End If

    End Sub

    ''' <summary>
    ''' OK applies only when an edit is pending (Apply enabled), so an unchanged dialog closes
    ''' without saving.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If cmdApply.Enabled = True Then
            cmdApply_Click(sender, e)
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' The label's BackColor is the color swatch, loaded from goGlobalColor in LoadPreferences, and
    ''' the label is passed to Browse_Apply_Color to be recolored.
    ''' </summary>
    Private Sub BrowseColors(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblGlobalColor.Click
        Browse_Apply_Color(lblGlobalColor)
    End Sub

    ''' <summary>
    ''' One handler serves six check boxes on the General tab, because a toggle of any of them only
    ''' has to refresh the Apply state.
    ''' </summary>
    Private Sub chkAutoSelectFilter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAreaTree.CheckedChanged, chkAutoSelectFilter.CheckedChanged, chkPaging.CheckedChanged, chkBigToolBar.CheckedChanged, chkClassicView.CheckedChanged, chkGlobalColor.CheckedChanged
        EnableDisableApplyButton()
    End Sub

    ''' <summary>
    ''' Shared by the font name, style and size controls. It tests whether the chosen combination
    ''' can be built as a Font and rolls all three back to the current globals if it cannot.
    ''' </summary>
    Private Sub cmbFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontName.SelectedIndexChanged, cmbFontStyle.SelectedIndexChanged, cmbFontSize1.ValueChanged

        ' With no name or no style selected there is nothing to test yet, so the handler returns.
        If Me.cmbFontName.SelectedIndex = -1 Then
            Exit Sub
        End If

        If Me.cmbFontStyle.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' bFormLoaded becomes True only at the end of LoadPreferences, so the assignments
        ' LoadPreferences makes to these controls are not validated or shown as edits.
        If Me.bFormLoaded = False Then
            Exit Sub
        End If

        Dim font As System.Drawing.Font

        Try
            ' The Font is built only as a test and disposed at once. The constructor throws when,
            ' for example, the family does not support the chosen style, and that sends control to
            ' the rollback.
            font = New System.Drawing.Font(cmbFontName.Text, CSng(cmbFontSize1.Value), CType(cmbFontStyle.SelectedValue, System.Drawing.FontStyle))
            font.Dispose()
        Catch ex As Exception
            ' Resetting the controls raises this handler again, this time with the stored global
            ' values.
            cmbFontName.Text = AppGeneral.gsAppFontName
            ' The style combo's values are integer FontStyle codes stored as strings, the same
            ' form LoadPreferences uses, so the global style is written back in that form.
            cmbFontStyle.SelectedValue = CInt(AppGeneral.giAppFontStyle).ToString
            cmbFontSize1.Value = AppGeneral.giAppFontSize
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End Try

        Try
            EnableDisableApplyButton()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub cmbLanguages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLanguages.SelectedIndexChanged, cmbDatabaseLanguage.SelectedIndexChanged
        EnableDisableApplyButton()
    End Sub

    ''' <summary>
    ''' sTrees gets one field per tree, in a fixed order: Sector, Goal, CF, Theme, Source,
    ''' Institution, Convention. A field is "1" if its box is checked, "0" if the box is enabled but
    ''' unchecked, and "-1" if it is disabled and unchecked. Checked is tested first, so a checked
    ''' disabled box still gives "1". Example: Sector disabled and unchecked, Goal checked, the rest
    ''' enabled and unchecked gives "-1,1,0,0,0,0,0".
    ''' </summary>
    Private Sub IndicatorTabChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSector.CheckedChanged, chkGoal.CheckedChanged, chkCF.CheckedChanged, chkTheme.CheckedChanged, chkSource.CheckedChanged, chkInstitution.CheckedChanged, chkConvention.CheckedChanged
        sTrees = IIf(chkSector.Checked = True, "1", _
                IIf(chkSector.Enabled = True, "0", "-1")).ToString + "," + _
                IIf(chkGoal.Checked = True, "1", _
                IIf(chkGoal.Enabled = True, "0", "-1")).ToString + "," + _
                IIf(chkCF.Checked = True, "1", _
                IIf(chkCF.Enabled = True, "0", "-1")).ToString + "," + _
                IIf(chkTheme.Checked = True, "1", _
                IIf(chkTheme.Enabled = True, "0", "-1")).ToString + "," + _
                IIf(chkSource.Checked = True, "1", _
                IIf(chkSource.Enabled = True, "0", "-1")).ToString + "," + _
                IIf(chkInstitution.Checked = True, "1", _
                IIf(chkInstitution.Enabled = True, "0", "-1")).ToString + "," + _
                IIf(chkConvention.Checked = True, "1", _
                IIf(chkConvention.Enabled = True, "0", "-1")).ToString

        EnableDisableApplyButton()
    End Sub

    Private Sub opt_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSector.CheckedChanged, optGoal.CheckedChanged, optCF.CheckedChanged, optTheme.CheckedChanged, optSource.CheckedChanged, optInstitution.CheckedChanged, optConvention.CheckedChanged
        ' Each radio's Tag holds its tree index 0 to 6. LoadPreferences sets these tags before it
        ' checks a radio, so this cast reads a value that has been set.
        iDefaultTreeIndex = CType(CType(sender, RadioButton).Tag, Integer)
        EnableDisableApplyButton()
    End Sub

    Private Sub chkShowIUS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowIUS.CheckedChanged
        EnableDisableApplyButton()
    End Sub

    ''' <summary>
    ''' Each selected column goes back to the available list with its Tag carried over. The column
    ''' string is then rebuilt from what remains selected.
    ''' </summary>
    Private Sub lstDVSel_RemoveItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDVSel.DoubleClick, btnDVRemove.Click
        Dim lstI As ListViewItem
        Dim lstINew As ListViewItem
        For Each lstI In lstDVSel.SelectedItems
            lstINew = lstDVAvl.Items.Add(lstI.Text)
            lstINew.Tag = lstI.Tag
            lstI.Remove()
        Next
        UpdateDataViewString()
        lstINew = Nothing
        lstI = Nothing
    End Sub

    Private Sub lstDVSel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDVSel.DragDrop
        ' Passing Nothing as sender skips the Select All branch, so a drop moves only the items
        ' selected in the available list, which are the ones ItemDrag started the drag with. The
        ' dropped data itself is not read.
        lstDVAvl_AddItems(Nothing, Nothing)
    End Sub

    Private Sub lstDVSel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstDVSel.DragEnter
        ' The drag from lstDVAvl_ItemDrag carries a selected-items collection, not text, so it
        ' takes the All branch. For text, a KeyState of 1 (left button, no modifier keys) asks for
        ' Copy, and anything else asks for Move.
        If e.Data.GetDataPresent(DataFormats.Text) Then
            If e.KeyState = 1 Then
                e.Effect = DragDropEffects.Copy
            Else
                e.Effect = DragDropEffects.Move
            End If
        Else
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lstDVAvl_AddItems(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDVAvl.DoubleClick, btnDVSelect.Click, btnDVSelectAll.Click
        Dim lstI As ListViewItem
        Dim lstINew As ListViewItem

        ' All items are selected first only when the sender is the Select All hover button,
        ' matched by name without regard to case. A double-click, the Select button, or a drop
        ' with a Nothing sender moves just the current selection.
        If Not sender Is Nothing Then
            If TypeOf sender Is DI5_XPControls.Forms.Controls.DI5_HoverGradientButton Then
                If CType(sender, DI5_XPControls.Forms.Controls.DI5_HoverGradientButton).Name.ToLower = btnDVSelectAll.Name.ToLower Then
                    For Each lstI In lstDVAvl.Items
                        lstI.Selected = True
                    Next
                End If
            End If
        End If

        ' The Tag travels with the text, so the column's identity stays with the item in the
        ' selected list and the column string can be rebuilt from it.
        For Each lstI In lstDVAvl.SelectedItems
            lstINew = lstDVSel.Items.Add(lstI.Text)
            lstINew.Tag = lstI.Tag
            lstI.Remove()
        Next

        UpdateDataViewString()

        lstINew = Nothing
        lstI = Nothing
    End Sub

    Private Sub lstDVAvl_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles lstDVAvl.ItemDrag
        ' The drag carries the whole current selection; lstDVSel_DragDrop moves it by reading that
        ' selection again.
        lstDVAvl.DoDragDrop(lstDVAvl.SelectedItems, DragDropEffects.All)
    End Sub

    Private Sub btnDVUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDVUp.Click
        Dim lstI As ListViewItem
        Dim liIndex As Integer 'old index
        Dim I As Integer 'new index

        ' An item moves up by inserting a selected clone one slot higher and removing the
        ' original, which the insert has pushed to liIndex + 1. Example: A,B,C with C at 2 becomes
        ' A,C',B,C, then A,C',B. The top item (index 0) stays put.
        For Each lstI In lstDVSel.SelectedItems
            liIndex = lstDVSel.Items.IndexOf(lstI)
            If liIndex > 0 Then
                lstDVSel.Items.Insert(liIndex - 1, CType(lstDVSel.Items.Item(liIndex).Clone, ListViewItem)).Selected = True
                lstDVSel.Items.RemoveAt(liIndex + 1)
            End If
        Next

        UpdateDataViewString()

        lstI = Nothing
        liIndex = 0
        I = 0
        ' Up and Down call EnableDisableApplyButton after the column string is rebuilt, because
        ' reordering changes no check box or combo that would fire it.
        EnableDisableApplyButton()
    End Sub

    Private Sub btnDVDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDvdown.Click
        Dim lstI As ListViewItem
        Dim liIndex As Integer 'old index
        Dim I As Integer 'new index

        ' The selection is copied to an array first because the loop inserts into and removes from
        ' the list. With nothing selected the bound is -1, which makes an empty array, so the loop
        ' does nothing.
        Dim arrSel(lstDVSel.SelectedItems.Count - 1) As ListViewItem
        lstDVSel.SelectedItems.CopyTo(arrSel, 0)
        ' Walking from the last selected item up keeps neighbouring selections in order. With B
        ' and C selected in A,B,C,D, moving C first gives A,B,D,C and then A,D,B,C. Moving B first
        ' would let C swap back past it, and the order would end as A,B,C,D.
        For I = arrSel.Length - 1 To 0 Step -1
            lstI = arrSel(I)
            liIndex = lstDVSel.Items.IndexOf(lstI)
            If liIndex < lstDVSel.Items.Count - 1 Then
                ' The clone goes in at liIndex + 2, just below the next item. The original keeps
                ' index liIndex, so removing it there leaves the clone one slot lower. Example:
                ' A,B,C with A selected becomes A,B,A',C, then B,A',C. The last item cannot move.
                lstDVSel.Items.Insert(liIndex + 2, CType(lstDVSel.Items.Item(liIndex).Clone, ListViewItem)).Selected = True
                lstDVSel.Items.RemoveAt(liIndex)
            End If
        Next

        UpdateDataViewString()

        lstI = Nothing
        liIndex = 0
        I = 0
        EnableDisableApplyButton()
    End Sub

    Private Sub chkDVAltClr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDVAltClr.CheckedChanged
        EnableDisableApplyButton()
    End Sub

    ''' <summary>
    ''' Like the global color, the label's BackColor serves as the swatch for the alternate row
    ''' color.
    ''' </summary>
    Private Sub lblDVAltClr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDVAltClr.Click
        Browse_Apply_Color(lblDVAltClr)
    End Sub

    Private Sub Splitter1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Splitter1.Paint
        ' The paint event args are passed along, so the gradient is drawn during the splitter's
        ' own paint.
        DE_Module.SetControlGradientEffect(CType(sender, Control), GRAD_EffectFor.BARS, e)
    End Sub

    ''' <summary>
    ''' Applies the font, reads every caption from the current language file, and mirrors the layout
    ''' when the language file's PAGEDIRECTION is "rtl". Apply calls it again, so each step must
    ''' work when run more than once.
    ''' </summary>
    Private Sub ApplyUserPreferences()
        Dim xmlNodeLanguageFile As XmlDocument
        Dim ex As Exception

        AppGeneral2.ApplyFont(Me)

        xmlNodeLanguageFile = AppGeneral2.GetLanguageFile("")

        Try
            ''' Getting return string
            AppGeneral.gbRTL = IIf(AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "PAGEDIRECTION").ToLower() = "rtl", True, False)

            ' The tooltip object is kept between calls and emptied with RemoveAll, so a repeated
            ' Apply replaces old tooltip texts instead of creating another ToolTip.
            If oToolTip Is Nothing Then
                oToolTip = New System.Windows.Forms.ToolTip()
            Else
                oToolTip.RemoveAll()
            End If

            ' gbRTL has just been set from the language file's page direction, and every panel's
            ' mirroring follows it.
            Tabs.Mirrored = AppGeneral.gbRTL
            pnlAvlGrad1.Mirrored = AppGeneral.gbRTL
            pnlselGrad1.Mirrored = AppGeneral.gbRTL
            pnlDataView.Mirrored = AppGeneral.gbRTL
            PnlAvlTop.Mirrored = AppGeneral.gbRTL
            PnlSel.Mirrored = AppGeneral.gbRTL
            PnlSelTop.Mirrored = AppGeneral.gbRTL
            pnlTvwSelection.Mirrored = AppGeneral.gbRTL
            pnlGeneral.Mirrored = AppGeneral.gbRTL
            pnlLanguage.Mirrored = AppGeneral.gbRTL
            PnlDV.Mirrored = AppGeneral.gbRTL
            PnlMap.Mirrored = AppGeneral.gbRTL
            pnlSound.Mirrored = AppGeneral.gbRTL

            ' Captions go by tab position, so these indexes must match the order of the tab pages
            ' on the form.
            Tabs.TabPages(0).Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "GENERAL")
            Tabs.TabPages(1).Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "LANGUAGE")
            Tabs.TabPages(2).Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "INDICATOR")
            Tabs.TabPages(3).Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "DATA")
            Tabs.TabPages(4).Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "MAP")
            Tabs.TabPages(5).Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SOUND")
            Tabs.TabPages(6).Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "MODULE")

            lblProductPath.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "PRODUCT_PATH")
            lblProductName.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "PRODUCT_NAME")
            chkAutoSelectFilter.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "AUTO-SELECT")
            chkAreaTree.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "AREA_TREE_BY_AREAID")

            chkGlobalColor.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "GLOBALCOLOR")
            ' The check box is sized to its localized text plus 20 px for the box, and the control
            ' beside it is placed 10 px after it. Example: text 80 px wide gives a 100 px box and
            ' a swatch at box Left + 110.
            chkGlobalColor.Width = DE_Module.GetTextWidth(chkGlobalColor.Text) + 20
            lblGlobalColor.Left = chkGlobalColor.Left + chkGlobalColor.Width + 10

            chkPaging.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "PAGING")
            chkPaging.Width = DE_Module.GetTextWidth(chkPaging.Text) + 20
            txtPagesize.Left = chkPaging.Left + chkPaging.Width + 10

            chkBigToolBar.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "BIG_TOOLBAR")
            chkClassicView.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "CLASSIC_VIEW")
            lblInterfaceLanguage.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "INTERFACESTRING")
            lblLanguageName.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "NAME")
            lblFontName.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "Font")
            lblFontStyle.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "Style")
            lblFontSize.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "Size")
            lblDatabaseLanguage.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SRCLANGUAGE")

            lblSelectIndicatorsBy.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SEL_INDICATORS_BY")
            chkSector.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SECTOR")
            chkGoal.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "GOAL")
            chkCF.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "CF")
            chkTheme.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "THEME")
            chkSource.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SOURCE")
            chkInstitution.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "INSTITUTION")
            chkConvention.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "CONVENTION")
            chkShowIUS.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SHOW_IUS")

            lblColumnArrangement.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "COLUMN_ARRANGEMENT")
            DE_Module.SetLabelPanel(lblAvlHeader, "AVAILABLE", "")
            DE_Module.SetLabelPanel(lblDVSelHeader, "SELECTED", "")
            chkDVAltClr.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "DV_ALT_COLOR")
            chkDVAltClr.Width = DE_Module.GetTextWidth(chkDVAltClr.Text) + 20
            lblDVAltClr.Left = chkDVAltClr.Left + chkDVAltClr.Width + 10

            ' Gradients are set again after the mirroring change so the bottom lines are drawn for
            ' the current direction.
            DE_Module.SetControlGradientEffect(pnlselGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
            DE_Module.SetControlGradientEffect(pnlAvlGrad1, GRAD_EffectFor.BOTTOM_LINE1, Nothing)
            AppGeneral2.SetSplitters(Me)

            lblMapDefClrs.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "DEF_MAP_CLRS")

            ' The browse buttons get a fixed 25 x 21 size each time preferences are applied.
            bntSoundsBrowse.Size = New System.Drawing.Size(25, 21)

            lblSound.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SOUND")
            oToolTip.SetToolTip(bntSoundsBrowse, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "BROWSE"))
            oToolTip.SetToolTip(btnPlay, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "PLAY"))
            chkTemplate.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "TEMPLATE")
            chkDataEntry.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "DATAENTRY")
            chkTools.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "TOOLS")
            chkReports.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "REPORT")
            chkMetadata.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "META_DATA")
            chkMapping.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "MAPPING")
            chkLanguage.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "LANGUAGE")
            chkCustomize.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "CUSTOMIZE")
            chkUsers.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "USER")
            chkGallery.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "GALLERY")
            chkDataExchange.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "DATA_EXCHANGE")
            ' New Commands
            With oToolTip
                .SetToolTip(btnDVSelect, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SELECTHIGHLIGHTED"))
                .SetToolTip(btnDVSelectAll, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SELECTALL"))
                .SetToolTip(btnDVRemove, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "REMOVEHIGHLIGHTED"))
                .SetToolTip(btnDVUp, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "MOVEUP"))
                .SetToolTip(btnDvdown, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "MOVEDOWN"))
                .SetToolTip(cmdApply, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "APPLY"))
                .SetToolTip(cmdCancel, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "CANCEL"))
                .SetToolTip(cmdOK, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "OK"))
                .SetToolTip(btnPlay, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "PLAY"))
                .SetToolTip(btnSmooth, AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "SMOOTH"))
            End With

            Me.Text = AppGeneral2.GetLngStringValue(xmlNodeLanguageFile, "USERPREFRENCES")

            btnBrowseLngFile.Size = New System.Drawing.Size(25, 21)

        Catch ex
            ' Catch reuses the ex variable declared at the top of the method. In every case,
            ' Finally drops the language document reference.
            AppGeneral.ShowErrorMessage(ex)
        Finally
            xmlNodeLanguageFile = Nothing
        End Try

        ' RotateFlip changes the button image in place, so the arrows are turned only when the
        ' text direction differs from the way they currently face.
        If mbDVArrowsRotated <> AppGeneral.gbRTL Then
            Me.btnDVSelect.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnDVRemove.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            Me.btnDVSelectAll.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            ' The turned state is recorded, so a repeated Apply in the same direction does
            ' nothing. A later switch back turns the images by 180 degrees again, which restores
            ' them.
            mbDVArrowsRotated = AppGeneral.gbRTL
        End If
    End Sub


    'Loads prefrences and populates the controls
    Private Sub LoadPreferences()
        ' Path and product name are shown read-only; they are displayed, not edited.
        txtProductPath.Text = AppGeneral.gsAppPath
        txtProductPath.ReadOnly = True
        txtProductName.Text = AppGeneral.gsAppName + " " + AppGeneral.gsAppVer
        txtProductName.ReadOnly = True
        chkAutoSelectFilter.Checked = DE_Module.gbUseAutoselect
        chkAreaTree.Checked = DE_Module.goUserSelection.SortByAreaID
        lblGlobalColor.BackColor = AppGeneral.goGlobalColor
        chkGlobalColor.Checked = DE_Module.gbShowGlobalColor
        ' The stored flag suppresses paging, so the box shows its inverse: checked means paging is
        ' on.
        chkPaging.Checked = Not DE_Module.gbSupressPaging
        chkBigToolBar.Checked = AppGeneral.gbBigToolBar
        chkClassicView.Checked = DE_Module.gbClassicView
        txtPagesize.Text = DE_Module.goUserSelection.PageSize.ToString
        iDefaultPresentationMode = DE_Module.gePresentationMode

        cmbLanguages.Text = AppGeneral.gsAppLng
        ' bFormLoaded is still False here, so these assignments do not trigger font validation.
        cmbFontName.Text = AppGeneral.gsAppFontName
        cmbFontSize1.Text = CStr(AppGeneral.giAppFontSize)
        cmbFontStyle.SelectedValue = CInt(AppGeneral.giAppFontStyle).ToString

        Dim arrTrees() As String

        sTrees = DE_Module.gsVisibleTrees
        ' gsVisibleTrees must hold at least seven comma-separated fields, read in the same order
        ' IndicatorTabChange writes them. Example: "-1,1,0,1,1,0,-1" checks Goal, Theme and Source
        ' and disables Convention. "-1" disables a box, "1" checks it.
        arrTrees = Split(sTrees, ",")
        chkSector.Checked = IIf(arrTrees(0) = "1", True, False)
        ' Sector is disabled whatever its field holds, so IndicatorTabChange writes "-1" for it
        ' unless it is checked.
        chkSector.Enabled = False '<-- Added for disabling Sector Tree -->
        chkGoal.Checked = IIf(arrTrees(1) = "1", True, False)
        chkGoal.Enabled = IIf(arrTrees(1) = "-1", False, True)
        chkCF.Checked = IIf(arrTrees(2) = "1", True, False)
        chkCF.Enabled = IIf(arrTrees(2) = "-1", False, True)
        chkTheme.Checked = IIf(arrTrees(3) = "1", True, False)
        chkTheme.Enabled = IIf(arrTrees(3) = "-1", False, True)
        chkSource.Checked = IIf(arrTrees(4) = "1", True, False)
        chkSource.Enabled = IIf(arrTrees(4) = "-1", False, True)
        chkInstitution.Checked = IIf(arrTrees(5) = "1", True, False)
        chkInstitution.Enabled = IIf(arrTrees(5) = "-1", False, True)
        chkConvention.Checked = IIf(arrTrees(6) = "1", True, False)
        chkConvention.Enabled = IIf(arrTrees(6) = "-1", False, True)

        msDataViewCols = DE_Module.gsDataViewCols
        FillDataViewCols()
        chkDVAltClr.Checked = DE_Module.gbDataViewShowAltColor
        lblDVAltClr.BackColor = DE_Module.goDataViewAltColor

        iDefaultTreeIndex = DE_Module.geDefaultTree
        ' Tags are set before a radio is checked, because checking one runs opt_CheckedChanged,
        ' which reads the Tag. A stored index outside 0 to 6 checks no radio.
        optSector.Tag = 0
        optGoal.Tag = 1
        optCF.Tag = 2
        optTheme.Tag = 3
        optSource.Tag = 4
        optInstitution.Tag = 5
        optConvention.Tag = 6
        Select Case iDefaultTreeIndex
            Case 0 : optSector.Checked = True
            Case 1 : optGoal.Checked = True
            Case 2 : optCF.Checked = True
            Case 3 : optTheme.Checked = True
            Case 4 : optSource.Checked = True
            Case 5 : optInstitution.Checked = True
            Case 6 : optConvention.Checked = True
        End Select
        chkShowIUS.Checked = DE_Module.goUserSelection.ShowIUS

        Dim I As Integer
        Dim objChk As CheckBox
        ' gsAvlMod needs at least 11 single-digit characters, one per module in ShowThisModule's
        ' order. objChk carries the last visible box so the next one stacks under it. Example:
        ' "10110000000" shows Template at Top 13, hides Data Entry, and shows Tools at 37 and
        ' Reports at 61.
        For I = 0 To 10 'MAX. MODULES AVL.
            objChk = ShowThisModule(I, CInt(DE_Module.gsAvlMod.Substring(I, 1)), objChk)
        Next
        '~~~~~~~~~
        cmdApply.Enabled = False
        ' From here on, the font handler validates changes.
        bFormLoaded = True

        arrTrees = Nothing
    End Sub

    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    'ShowThisModule
    'PURPOSE: Hides the module based on INI settings
    'INPUT:     iIndex -Index of module in collection
    '           iShow - To show or hide the Control
    '           objChk- common control which is used to set the position
    'RETURN:    checkbox control
    '~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~~
    Private Function ShowThisModule(ByVal iIndex As Integer, ByVal iShow As Integer, ByVal objChk As CheckBox) As CheckBox
        ' Places or hides one module check box. It returns the box the next visible module is
        ' stacked under: this one when it is shown, or the passed-in box when it is hidden.
        Dim iTop As Integer = 13
        '<-- Visible Property Added -->
        Dim objCheck As CheckBox
        ' Only indexes 0 to 10 map to a check box, in the same order as the characters of
        ' gsAvlMod.
        Select Case iIndex
            Case 0 : objCheck = chkTemplate
            Case 1 : objCheck = chkDataEntry
            Case 2 : objCheck = chkTools
            Case 3 : objCheck = chkReports
            Case 4 : objCheck = chkMetadata
            Case 5 : objCheck = chkMapping
            Case 6 : objCheck = chkLanguage
            Case 7 : objCheck = chkCustomize
            Case 8 : objCheck = chkUsers
            Case 9 : objCheck = chkGallery
            Case 10 : objCheck = chkDataExchange
        End Select
        ' A flag of 1 shows the module and checks it. Any other value hides and unchecks it and
        ' returns the previous visible box, so a hidden module leaves no gap.
        If iShow = 1 Then
            objCheck.Visible = True
            objCheck.Checked = True
        Else
            objCheck.Visible = False
            objCheck.Checked = False
            Return objChk
        End If
        ' The first visible module starts at Top 13. Each later one sits 24 px below the previous
        ' visible box, matching the Height set below.
        If objChk Is Nothing Then
            'FIRST COLUMN
            objCheck.Top = iTop
        Else
            'OTHER COLUMNS
            objCheck.Top = objChk.Top + 24
        End If
        ' Every visible box shares Left 13, so they form one vertical list rather than columns.
        objCheck.Left = 13
        objCheck.Height = 24
        Return objCheck
    End Function
End Class
