' Lets the user edit the application's preference settings and write them to pref.xml under the
' application path, in the sections general, language, indicator, dataview and module.
' EnableDisableApplyButton compares each control against the matching global setting. Any
' difference enables the Apply button and sets flags that record whether the language changed or a
' restart is needed. SaveProperties writes the control values back to pref.xml, and
' GetModuleSettings encodes the module checkboxes both for that comparison and for saving. Helpers
' fill the font, language and data view lists. A separate function builds an interpolated colour
' gradient.
Imports GaltaRio.Lib.DI_LibDAL.APIReturns.ValidationReturn
Imports GaltaRio.Lib.DI_LibDAL.Connection
Imports GaltaRio.Lib.DI_LibDAL.Utility
Imports GaltaRio.Lib.DI_LibBAL
Imports Infragistics.Win.UltraWinGrid
Imports System.Data.SqlClient
Imports System.Security.Permissions
Imports GaltaRio.Lib.DI_LibDAL
Imports System.IO
Imports Microsoft.Win32

Partial Public Class frmProperties
    Inherits RTLForm

#Region "Declarations"

#End Region 'Declarations

    ''' <summary>
    ''' Enables / Disables apply button based on user changed properties and restart is needed.
    ''' </summary>
    Private Sub EnableDisableApplyButton()
        'Check if any changes have been made
        'If yes then ensure that the apply button is enabled
        'If not then ensure that the apply button is disabled

        If mbFormLoading = True Then
            ' Control events raised while the form is still filling its controls are ignored, so
            ' the button state is only computed against fully loaded values.
            Exit Sub
        End If

        ' Both flags are recomputed from False on every call. They describe only the first
        ' difference found, because the chain stops there: a changed autoselect box together with
        ' a new language leaves both flags False.
        mbLngChanged = False
        mbAppRestart = False

        'General Section
        If gbUseAutoselect <> Me.chkAutoSelectFilter.Checked Then
        ElseIf goUserSelection.SortByAreaID <> Me.chkAreaTree.Checked Then
            ' Only the area tree, global colour and language checks set mbLngChanged. The language
            ' check is the only one that also sets mbAppRestart.
            mbLngChanged = True
        ElseIf gbShowGlobalColor <> Me.chkGlobalColor.Checked Then
            mbLngChanged = True
        ElseIf System.Drawing.ColorTranslator.ToHtml(goGlobalColor) <> ColorTranslator.ToHtml(Me.lblGlobalColor.BackColor) Then
            mbLngChanged = True
        Else
            ' The stored setting is a suppress flag while the checkbox means paging is on, so the
            ' values differ in meaning when they are equal. For example, gbSupressPaging False
            ' with the box checked is no change.
            If (Not gbSupressPaging) <> Me.chkPaging.Checked Then
            Else
                'Check for Pagesize change
                If txtPagesize.Text.Length > 0 AndAlso goUserSelection.PageSize <> CInt(txtPagesize.Text) Then
                Else
                    If gbBigToolBar <> Me.chkBigToolBar.Checked Then
                    Else
                        If gbClassicView <> Me.chkClassicView.Checked Then
                        Else
                            If gePresentationMode <> iDefaultPresentationMode Then
                            Else
                                ' A different language file marks both a language change and a
                                ' needed application restart.
                                If gsAppLng <> cmbLanguages.Text Then
                                    mbLngChanged = True
                                    mbAppRestart = True
                                Else
                                    'Font
                                    If gsAppFontName <> cmbFontName.Text Then
                                    Else
                                        ' The font size editor's Value is converted to Integer
                                        ' before it is compared with the saved size.
                                        If giAppFontSize <> CInt(cmbFontSize1.Value) Then
                                        Else
                                            If giAppFontStyle <> CInt(cmbFontStyle.SelectedValue) Then
                                            Else
                                                If System.Drawing.ColorTranslator.ToHtml(goGlobalColor) <> ColorTranslator.ToHtml(Me.lblGlobalColor.BackColor) Then
                                                Else
                                                    If gbGlobalColorShow <> Me.chkGlobalColor.Checked Then
                                                    Else
                                                        If geDefaultTree <> iDefaultTreeIndex Then
                                                        Else
                                                            If gsVisibleTrees <> sTrees Then
                                                            Else
                                                                If goUserSelection.ShowIUS <> Me.chkShowIUS.Checked Then
                                                                Else
                                                                    If gsDataViewCols.ToLower <> msDataViewCols.ToLower Then
                                                                    Else
                                                                        If Me.chkDVAltClr.Checked <> gbDataViewShowAltColor Then
                                                                        Else
                                                                            If System.Drawing.ColorTranslator.ToHtml(goDataViewAltColor) <> ColorTranslator.ToHtml(lblDVAltClr.BackColor) Then
                                                                            Else
                                                                                If GetModuleSettings() <> gsAvlMod Then
                                                                                Else
                                                                                    ' This is the only path that disables Apply: every
                                                                                    ' comparison in the chain found the saved and edited
                                                                                    ' values equal.
                                                                                    Me.cmdApply.Enabled = False
                                                                                    Exit Sub
                                                                                End If
                                                                            End If
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Reached whenever any comparison above found a difference, including the branches that
        ' only fall through with an empty body.
        Me.cmdApply.Enabled = True
    End Sub

    ''' <summary>
    ''' Lists every installed font family by name. The style list is built for the currently applied
    ''' font gsAppFontName, not for the entry picked in the combo.
    ''' </summary>
    Private Sub LoadFontSettings()
        'Font
        Dim igFont As Drawing.Text.InstalledFontCollection = New Drawing.Text.InstalledFontCollection
        Dim i As Integer
        For i = 0 To igFont.Families.Length - 1
            cmbFontName.Items.Add(igFont.Families(i).Name)
        Next
        Dim dt As DataTable
        dt = New DataTable
        dt.Columns.Add("StyleName")
        dt.Columns.Add("StyleID")
        ' The StyleID values 0, 1, 2, 4 and 8 equal the FontStyle enum values, so the combo's
        ' SelectedValue can be stored and compared as the style number.
        Dim ff As FontFamily = New FontFamily(gsAppFontName)
        If ff.IsStyleAvailable(FontStyle.Regular) = True Then
            dt.Rows.Add(New Object() {"Regular", 0})
        End If
        If ff.IsStyleAvailable(FontStyle.Bold) = True Then
            dt.Rows.Add(New Object() {"Bold", 1})
        End If
        If ff.IsStyleAvailable(FontStyle.Italic) = True Then
            dt.Rows.Add(New Object() {"Italic", 2})
        End If
        If ff.IsStyleAvailable(FontStyle.Underline) = True Then
            dt.Rows.Add(New Object() {"Underline", 4})
        End If
        If ff.IsStyleAvailable(FontStyle.Strikeout) = True Then
            dt.Rows.Add(New Object() {"Strikeout", 8})
        End If
        ff.Dispose()
        Me.cmbFontStyle.DataSource = dt
        Me.cmbFontStyle.ValueMember = "StyleID"
        Me.cmbFontStyle.DisplayMember = "StyleName"
    End Sub

    'Adds Language file names in combobox
    Private Sub LoadAvlLanguages()
        Dim oFileNameChk As DI5_FileNameCheck.DI5_FileNameCheck
        oFileNameChk = New DI5_FileNameCheck.DI5_FileNameCheck()
        Dim sExtn As String
        Try
            ' Only files with an .xml extension, in any letter case, whose base name passes the
            ' file name check are offered. For example, a file named fr.XML would appear as "fr".
            For Each fl As String In Directory.GetFiles(gsFldrLanguages)
                sExtn = Path.GetExtension(fl)
                If sExtn.ToLower = ".xml" Then
                    oFileNameChk.FileName = Path.GetFileNameWithoutExtension(fl)
                    If oFileNameChk.IsFileNameValid = True Then
                        cmbLanguages.Items.Add(Path.GetFileNameWithoutExtension(fl))
                    End If
                End If
            Next
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            ' The checker is disposed whether or not listing the folder failed.
            oFileNameChk.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' The three file paths are built by plain concatenation, so gsFldrImages must end with a path
    ''' separator. The up and down arrows reuse the first two images of the main form's 16x16 list.
    ''' </summary>
    Private Sub LoadImages()
        btnDVSelectAll.Image = Image.FromFile(gsFldrImages & "select_all.png")
        btnDVSelect.Image = Image.FromFile(gsFldrImages & "select_highlighted.png")
        btnDVRemove.Image = Image.FromFile(gsFldrImages & "clear_highlighted.png")
        btnDVUp.Image = gfrmMain.imgList16x16.Images(0)
        btnDvdown.Image = gfrmMain.imgList16x16.Images(1)
    End Sub

    ''' <summary>
    ''' Applies dependent properties based user changes for each module
    ''' </summary>
    Private Sub ApplySettingsOnActiveForm()
        If gfrmMain.MdiChildren.Length > 0 Then
            Dim oMDI As Object = gfrmMain.ActiveMdiChild

            ' The active child is held as Object, so ApplyUserPreferences is resolved at run time
            ' and must exist on whichever MDI child is active.
            oMDI.ApplyUserPreferences()


        End If
    End Sub

    ''' <summary>
    ''' Writes every setting shown on the form into pref.xml, section by section. The values are the
    ''' same ones EnableDisableApplyButton compares against the globals.
    ''' </summary>
    Private Sub SaveProperties()
        Dim iniObj As DI5_INIFile.DI5_IniFileReader
        iniObj = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")

        Dim sSection As String = "general"

        'Save use autoselect 
        iniObj.SetIniValue(sSection, "use_autoselect", Me.chkAutoSelectFilter.Checked.ToString)

        iniObj.SetIniValue(sSection, "areatreebyareaid", Me.chkAreaTree.Checked.ToString)

        iniObj.SetIniValue(sSection, "show_global_color", Me.chkGlobalColor.Checked.ToString)
        iniObj.SetIniValue(sSection, "global_color", ColorTranslator.ToHtml(lblGlobalColor.BackColor))

        ' Stored inverted so the file keeps the suppress meaning used by gbSupressPaging.
        iniObj.SetIniValue(sSection, "supress_paging", (Not Me.chkPaging.Checked).ToString)
        iniObj.SetIniValue(sSection, "big_toolbar", Me.chkBigToolBar.Checked.ToString)
        iniObj.SetIniValue(sSection, "classic_view", Me.chkClassicView.Checked.ToString)
        iniObj.SetIniValue(sSection, "page_size", Me.txtPagesize.Text)
        iniObj.SetIniValue(sSection, "presentation_mode", iDefaultPresentationMode)


        sSection = "language"
        'Save Application Language
        iniObj.SetIniValue(sSection, "app_lng", Me.cmbLanguages.SelectedItem.ToString)

        'Save Font settings
        iniObj.SetIniValue(sSection, "fontname", Me.cmbFontName.Text)
        iniObj.SetIniValue(sSection, "fontstyle", Me.cmbFontStyle.SelectedValue.ToString)
        iniObj.SetIniValue(sSection, "fontsize", cmbFontSize1.Value)


        sSection = "indicator"
        'Save Default tree 
        iniObj.SetIniValue(sSection, "default_tree", iDefaultTreeIndex.ToString)

        'Save visible trees
        iniObj.SetIniValue(sSection, "treeviews", sTrees)
        iniObj.SetIniValue(sSection, "showIUS", Me.chkShowIUS.Checked.ToString)


        sSection = "dataview"
        'Save visible dataview columns  
        iniObj.SetIniValue(sSection, "dataview_cols", msDataViewCols)
        iniObj.SetIniValue(sSection, "dataview_showaltclr", Me.chkDVAltClr.Checked.ToString)
        iniObj.SetIniValue(sSection, "dataview_altclr", ColorTranslator.ToHtml(Me.lblDVAltClr.BackColor))

        sSection = "module"
        ' The global is refreshed before writing, so a later Apply check sees no module
        ' difference.
        gsAvlMod = GetModuleSettings()
        iniObj.SetIniValue(sSection, "mod_avl", gsAvlMod)

        ' The output file is the same pref.xml that was read, so the save overwrites it in place.
        iniObj.OutputFilename = gsAppPath & "/pref.xml"
        iniObj.Save()

        iniObj = Nothing
    End Sub

    ''' <summary>
    ''' Returns one character per module checkbox, in a fixed order: template, data entry, tools,
    ''' reports, metadata, mapping, language, customize, users, gallery, data exchange. "1" means
    ''' checked. For example, only Template and Reports checked gives "10010000000". The order must
    ''' stay the same as in gsAvlMod for comparisons to hold.
    ''' </summary>
    Private Function GetModuleSettings() As String
        Dim sAvlMod As String
        sAvlMod = IIf(chkTemplate.Checked = True, "1", "0")
        sAvlMod &= IIf(chkDataEntry.Checked = True, "1", "0")
        sAvlMod &= IIf(chkTools.Checked = True, "1", "0")
        sAvlMod &= IIf(chkReports.Checked = True, "1", "0")
        sAvlMod &= IIf(chkMetadata.Checked = True, "1", "0")
        sAvlMod &= IIf(chkMapping.Checked = True, "1", "0")
        sAvlMod &= IIf(chkLanguage.Checked = True, "1", "0")
        sAvlMod &= IIf(chkCustomize.Checked = True, "1", "0")
        sAvlMod &= IIf(chkUsers.Checked = True, "1", "0")
        sAvlMod &= IIf(chkGallery.Checked = True, "1", "0")
        sAvlMod &= IIf(chkDataExchange.Checked = True, "1", "0")

        Return sAvlMod
    End Function

    'Prevents user from activating disabled tabs
    Private Sub Tabs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tabs.SelectedIndexChanged
        ' Choosing the tab at index 4 or 5 sends the selection back to index 3. Tabs are matched
        ' by caption text.
        If Tabs.SelectedTab.Text <> Tabs.TabPages(0).Text And (Tabs.SelectedTab.Text = Tabs.TabPages(4).Text Or Tabs.SelectedTab.Text = Tabs.TabPages(5).Text) Then
            Tabs.SelectedTab = Tabs.TabPages(3)
        End If
    End Sub

    ''' <summary>
    ''' The dialog always starts from the global colour label's colour, whatever label is passed.
    ''' The chosen colour is then applied to oLbl and the Apply state is refreshed.
    ''' </summary>
    Private Sub Browse_Apply_Color(ByVal oLbl As Label)
        With Me.ColorDialog1
            .Color = lblGlobalColor.BackColor
            .ShowDialog()
            oLbl.BackColor = .Color
        End With
        EnableDisableApplyButton()
    End Sub

    ''' <summary>
    ''' Rebuilds the comma-joined list of selected column keys from the item Tags, in list order.
    ''' For example, Tags timeperiod and area_name give "timeperiod,area_name".
    ''' </summary>
    Private Sub UpdateDataViewString()
        msDataViewCols = ""
        Dim itmX As ListViewItem
        For Each itmX In lstDVSel.Items
            If msDataViewCols.Length > 0 Then
                msDataViewCols &= ","
            End If
            msDataViewCols &= itmX.Tag.ToString
        Next
        EnableDisableApplyButton()
    End Sub

    'Fills dataview visible columns
    Private Sub FillDataViewCols()
        ' Fixed set of data view column keys. They are lower-cased so they match the lower-cased
        ' saved list.
        Dim sDV As String = "TimePeriod,Area_ID,Area_Name,Indicator_Name,Data_Value,Unit_Name,Subgroup_Val,Source_Name"
        sDV = sDV.ToLower()

        Dim sTmp = Split(sDV, ",")
        Dim i As Integer
        With lstDVAvl
            .Items.Clear()
            .View = View.List
        End With
        With lstDVSel
            .Items.Clear()
            .View = View.List
        End With
        For i = 0 To UBound(sTmp)
            ' A column goes to the available list only when its key does not occur anywhere in the
            ' saved list. Every entry of the saved list goes to the selected list, keeping the
            ' saved order.
            If InStr(1, msDataViewCols.ToLower, sTmp(i)) <= 0 Then
                Dim itmX As ListViewItem = lstDVAvl.Items.Add(GetFldLngName(sTmp(i)))
                itmX.Tag = sTmp(i)
            End If
        Next
        Dim sVisible = Split(msDataViewCols, ",")
        For i = 0 To UBound(sVisible)
            Dim itmX As ListViewItem = lstDVSel.Items.Add(GetFldLngName(sVisible(i)))
            itmX.Tag = sVisible(i)
        Next

    End Sub

#Region "Color gradient"

    'Description: Build gradient of color
    'Returns: array of string of color (html format)
    Public Function BuildRangeColor(ByVal p_StartColor As Color, _
                               ByVal p_EndColor As Color, _
                               ByVal iBreaks As Integer) As String()

        ' The array holds iBreaks entries. With iBreaks 1 only the start colour is returned, and
        ' with 0 the array is empty and the loop does not run.
        Dim psClr() As String
        ReDim psClr(iBreaks - 1)

        Dim iR1, iR2, iG1, iG2, iB1, iB2, iCur_R, iCur_G, iCur_B As Short
        Dim i As Integer
        Dim sRDiff, sGDiff, sBDiff As Single
        'Capture start and end color in ARGB
        iR1 = p_StartColor.R
        iG1 = p_StartColor.G
        iB1 = p_StartColor.B
        iR2 = p_EndColor.R
        iG2 = p_EndColor.G
        iB2 = p_EndColor.B

        'Calculate the +ve difference
        sRDiff = Convert.ToSingle(Math.Abs((iR1 - iR2) / (iBreaks - 1)))
        sGDiff = Convert.ToSingle(Math.Abs((iG1 - iG2) / (iBreaks - 1)))
        sBDiff = Convert.ToSingle(Math.Abs((iB1 - iB2) / (iBreaks - 1)))


        ' The per-channel step is the absolute channel difference divided by iBreaks - 1. For
        ' example, red from 0 to 100 over 4 breaks steps by 33.33, giving 0, 33, 67 and finally
        ' 100.
        For i = 1 To iBreaks
            'Initialize current value(that needs to changed) with start color
            If i = 1 Then
                iCur_R = p_StartColor.R   'we already have the start color
                iCur_G = p_StartColor.G
                iCur_B = p_StartColor.B

            ElseIf i = iBreaks Then 'last point is always the end color
                iCur_R = p_EndColor.R
                iCur_G = p_EndColor.G
                iCur_B = p_EndColor.B

            Else 'other values inbetween the start and end color

                ' The step is always positive, so the direction is chosen here. Convert.ToInt16
                ' rounds the product to the nearest whole value.
                If iR1 > iR2 Then 'Decrement the the current RGB value
                    iCur_R = Convert.ToInt16(iR1 - sRDiff * (i - 1))
                Else 'Increment the current RGB 
                    iCur_R = Convert.ToInt16(iR1 + sRDiff * (i - 1))
                End If
                If iG1 > iG2 Then
                    iCur_G = Convert.ToInt16(iG1 - sGDiff * (i - 1))
                Else
                    iCur_G = Convert.ToInt16(iG1 + sGDiff * (i - 1))
                End If
                If iB1 > iB2 Then
                    iCur_B = Convert.ToInt16(iB1 - sBDiff * (i - 1))
                Else
                    iCur_B = Convert.ToInt16(iB1 + sBDiff * (i - 1))
                End If
            End If

            'Create html string for the current RGB 
            psClr(i - 1) = ColorTranslator.ToHtml(Color.FromArgb(Math.Abs(iCur_R), Math.Abs(iCur_G), Math.Abs(iCur_B)))

        Next

        ' The first entry is the start colour and the last is the end colour, both in HTML form.
        Return psClr 'the color gradient array
    End Function

#End Region 'Color gradient

    ''' <summary>
    ''' Copies a chosen XML language file into the languages folder and selects it in the combo. The
    ''' target path is built by concatenation, so gsFldrLanguages must end with a separator.
    ''' </summary>
    Private Sub btnBrowseLngFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseLngFile.Click
        Dim oFileNameChk As DI5_FileNameCheck.DI5_FileNameCheck
        oFileNameChk = New DI5_FileNameCheck.DI5_FileNameCheck()

        Dim fileBrowser As New OpenFileDialog()

        fileBrowser.InitialDirectory = gsFldrLanguages
        fileBrowser.Filter = "XML Files(*.xml)|*.xml"

        fileBrowser.ShowDialog()

        ' An empty FileName means the dialog was closed without choosing a file, and nothing is
        ' done.
        If fileBrowser.FileName.Length > 0 Then
            With oFileNameChk
                .FileName = Path.GetFileName(fileBrowser.FileName)
                If .IsFileNameValid Then
                    'check duplicate entry
                    If File.Exists(gsFldrLanguages + Path.GetFileName(fileBrowser.FileName)) Then
                        ' An existing file of the same name is overwritten only after a Yes
                        ' answer. It is already listed in the combo, so it is only selected.
                        If ShowMsg(MessageStrings.Entry_already_exists, _
                                  DI5_MessageBox.frmMessage.Msg_IconType.Question, _
                                  DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing) = DI5_MessageBox.frmMessage.Msg_Buttons.Yes Then
                            File.Copy(fileBrowser.FileName, gsFldrLanguages + Path.GetFileName(fileBrowser.FileName), True)

                            cmbLanguages.Text = Path.GetFileNameWithoutExtension(fileBrowser.FileName)
                        End If
                    Else
                        ' A new file is copied without overwrite, then added to the combo and
                        ' selected. That change fires the Apply check through the combo's
                        ' handlers.
                        File.Copy(fileBrowser.FileName, gsFldrLanguages + Path.GetFileName(fileBrowser.FileName))
                        cmbLanguages.Items.Add(Path.GetFileNameWithoutExtension(fileBrowser.FileName))
                        cmbLanguages.Text = Path.GetFileNameWithoutExtension(fileBrowser.FileName)
                    End If
                    'datamanage lang
                    gsLngName = Path.GetFileNameWithoutExtension(fileBrowser.FileName)
                Else
                    ' Shown when the file name fails the name check. Nothing is copied in that
                    ' case.
                    ShowMsg(MessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
                End If
            End With
        End If

        ' The checker is released only on this path, after every branch above has finished.
        oFileNameChk.Dispose()

        fileBrowser = Nothing
    End Sub

    'Enable apply button if any change has been done by user
    Private Sub chkTemplate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTemplate.CheckedChanged, chkTools.CheckedChanged, chkReports.CheckedChanged, chkMetadata.CheckedChanged, chkMapping.CheckedChanged, chkLanguage.CheckedChanged, chkGallery.CheckedChanged, chkDataEntry.CheckedChanged, chkCustomize.CheckedChanged, chkUsers.CheckedChanged, chkDataExchange.CheckedChanged
        ' All eleven module checkboxes share this handler, so any toggle re-runs the comparison
        ' that includes GetModuleSettings.
        EnableDisableApplyButton()
    End Sub

End Class
