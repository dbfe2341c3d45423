' Runs the import dialog's setup and selection flow. It reads da.xml under the app path for a
' registry file and a metadata source URL, then places controls according to the calling form and
' option. It builds list columns for the list kind chosen from the caller, reads sector depth from
' the open database, and can fill the list with surveys fetched as XML from a URL. Picked item
' tags are joined into mSelectedValues and handed to the active MDI child. ApplyUserPreferences
' must fill the heading fields before SetLisView uses them as column texts, and GetSectorsLevel
' needs mo_SelectedDB open until DisposeConnection releases it.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Collections.Generic
Imports System.Linq
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Lassalle.Flow

Partial Public Class frmDT_Import
  Inherits RTLForm

  ' ### Variable Declaration Start ###

  ' ### Variable Declaration End ###

  Private Sub ShowRegistry()
    ' sURL stays empty unless the metadata branch below reads a URL, and the list layout at the
    ' end uses that to decide whether to leave room for the survey row.
    Dim sURL As String = ""
    ' RegistryAvailable returns either "" or the path of a file it has found on disk, so any
    ' non-blank value means the registry can be offered.
    msRegistryFile = RegistryAvailable()
    If msRegistryFile.Trim.Length > 0 Then
      With chkRegistry
        ' Fixed pixel layout; chkSelectAll is moved under the registry row only in this branch,
        ' otherwise it keeps its designer position.
        .Top = 70
        .Left = 10
        .Visible = True
        .Checked = False
      End With

      With lblUseRegistry
        .Top = 72
        .Left = chkRegistry.Left + chkRegistry.Width + 2
        .Visible = True
      End With
      With chkSelectAll
        .Left = 10
        .Top = chkRegistry.Top + chkRegistry.Height + 6
      End With
    Else
      chkRegistry.Visible = False
      lblUseRegistry.Visible = False
      cmdUpdateRegistry.Visible = False
    End If
    ' Both sides are lowered, so the caller name matches in any case.
    If mCallingForm.ToLower = "frmMDO_Metadata".ToLower Then
      txtSearchIndicator.Text = ""
      txtSearchIndicator.Enabled = False
    End If
    ' The survey row appears only for the metadata form in Source mode with a source set.
    If mCallingForm.ToLower = "frmMDO_Metadata".ToLower And mCallingFormOption = frmDT_Import.ForType.Source And msSource <> "" Then
      sURL = GetMetadataSrcUrl()
      If sURL.Trim.Length > 0 Then
        With chkIHSN
          .Top = chkSelectAll.Top + chkSelectAll.Height + 6
          .Left = chkSelectAll.Left
          .Visible = True
          .Checked = False
        End With
        With txtIHSN
          .Top = chkIHSN.Top - 5
          .Left = chkIHSN.Left + chkIHSN.Width + 5
          .Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
          ' Stretches the box to 18 px short of the form's right edge, and the Right anchor keeps
          ' it stretched when the form is resized.
          .Width = Me.Width - .Left - 18
          .Visible = True
          ' The country parameter is the first three characters of msSource, e.g. "ABCDE" gives
          ' "country=ABC"; a shorter source is passed whole.
          If msSource.Length >= 3 Then
            .Text = sURL & "/surveys/survey_browse_ddi.php?country=" & msSource.Substring(0, 3)
          Else
            .Text = sURL & "/surveys/survey_browse_ddi.php?country=" & msSource
          End If
        End With
      Else
        chkIHSN.Visible = False
        txtIHSN.Visible = False
      End If
    Else
      chkIHSN.Visible = False
      txtIHSN.Visible = False
    End If

    With lstImportIUS
      ' The list starts 4 px below the lowest visible row (the survey row when a URL was found,
      ' else Select All) and fills down to 40 px above the bottom panel.
      If sURL.Trim.Length > 0 Then
        .Top = chkIHSN.Top + chkIHSN.Height + 4
        .Height = Me.Height - .Top - ssPanelBottom.Height - 40
      Else
        .Top = chkSelectAll.Top + chkSelectAll.Height + 4
        .Height = Me.Height - .Top - ssPanelBottom.Height - 40
      End If
      ' When the sectors checkbox shows, the list instead ends 5 px above it.
      If chkSectors.Visible Then
        .Height = chkSectors.Top - lstImportIUS.Top - 5
      End If
    End With
  End Sub
  ''' <summary>
  ''' Returns the "metadata_src_url" value from the "locations" section of da.xml, or "" when the
  ''' key is missing or empty, so callers only test the length.
  ''' </summary>
  Public Function GetMetadataSrcUrl() As String
    Dim sMetadataSrcurl As String = ""
    Dim objINIRead As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/da.xml")
    Dim sValue As String = ""
    sValue = objINIRead.GetIniValue("locations", "metadata_src_url")
    If Not sValue Is Nothing AndAlso sValue.Length > 0 Then
      sMetadataSrcurl = sValue
    End If
    objINIRead = Nothing
    Return sMetadataSrcurl
  End Function
  ''' <summary>
  ''' Joins app path, "/", the registry location and the filename with no separator between the last
  ''' two, so the location value must end in one itself: location "reg/" and filename "r.xml" give
  ''' "&lt;app&gt;/reg/r.xml". Returns "" if either key is missing or empty, or the file is absent.
  ''' </summary>
  Public Function RegistryAvailable() As String
    Dim objIniRead As DI5_INIFile.DI5_IniFileReader
    Dim slocation As String = ""
    Dim sFilename As String = ""
    Dim sRegistryFile As String = ""
    objIniRead = New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/da.xml")

    slocation = objIniRead.GetIniValue("locations", "registry")
    If Not slocation Is Nothing Then
      If slocation.Length > 0 Then
        sFilename = objIniRead.GetIniValue("locations", "registry_filename")
        If Not sFilename Is Nothing Then
          If sFilename.Length > 0 Then
            sRegistryFile = AppGeneral.gsAppPath & "/" & slocation & sFilename
            If File.Exists(sRegistryFile) = False Then
              sRegistryFile = ""
            End If
          End If
        End If
      End If
    End If


    objIniRead = Nothing
    Return sRegistryFile
  End Function
  ''' <summary>
  ''' Adds list columns for the list kind sFor, splitting the list width evenly. For "IND" with
  ''' sectors checked and GetSectorsLevel returning 2, iCols is 5, so on a 500 px list the two level
  ''' columns and the indicator column are 100 px each.
  ''' </summary>
  Private Sub SetLisView(ByVal sFor As String)
    Dim i As Integer
    Dim iCols As Integer = 1
    AppGeneral.SetListProperties(lstImportIUS, 0)
    'D3203
    With lstImportIUS
      .ContextMenu = AppGeneral.gfrmMain.mnuCTX

      ' The sFor keys are the list kinds that the Fill routines pass (SG_VALUES where
      ' SetFormTypeAndOption sets mSelectedFor to SG_VAL). A key with no Case adds no columns.
      Select Case sFor
         'Start D4179: List box interface to work with table interface and name change.
        Case "IND" ' Only Indicators
          iCols = 1

          If chkSectors.Visible = True Then
            If chkSectors.Checked = True Then
              ' Queries the open database and stores the depth in miMaxLevels, which the IC and
              ' AREA cases below read as already set, without calling GetSectorsLevel.
              miMaxLevels = GetSectorsLevel()
              iCols = miMaxLevels + 3
              For i = 1 To miMaxLevels
                .Columns.Add(mLevelText & " " & i, CInt(.Width / iCols), HorizontalAlignment.Left)
              Next
            End If
          End If
            'Start D2686 : If space not allocated for first level of Sectors dropdown, the content is not visible for first level of Sectors dropdown

            .Columns.Add(mLstIndHeadingText, CInt(.Width / iCols), HorizontalAlignment.Left)

            'End D2686
            'End D4179
          Case "UNIT" 'Only Units
            .Columns.Add(mLstUnitHeadingText, .Width, HorizontalAlignment.Left)
          Case "SG_SEX" 'Only Sex
            .Columns.Add(mLstSexHeadingText, .Width, HorizontalAlignment.Left)
          Case "SG_AGE" 'Only AGE
            .Columns.Add(mLstAGEHeadingText, .Width, HorizontalAlignment.Left)
          Case "SG_LOCATION" 'Only Location
            .Columns.Add(mLstLocationHeadingText, .Width, HorizontalAlignment.Left)
          Case "SG_OTHERS" 'Only Others
            .Columns.Add(mLstOtherHeadingText, .Width, HorizontalAlignment.Left)
          Case "SG_VALUES"  ' VALUES
            .Columns.Add(mLstSubHeadingText, .Width, HorizontalAlignment.Left)
          Case "IUS"
            ' Without sectors, a 600 px list gives the indicator 300 px and unit and subgroup 150
            ' px each, since those two take half of Width/iCols.
            iCols = 2
            If chkSectors.Visible = True Then
              If chkSectors.Checked = True Then
                miMaxLevels = GetSectorsLevel()
                iCols = miMaxLevels + 3
                For i = 1 To miMaxLevels
                  .Columns.Add(mLevelText & " " & i, CInt(.Width / iCols), HorizontalAlignment.Left)
                Next
              End If
            End If
            'Start D2686 : If space not allocated for first level of Sectors dropdown, the content is not visible for first level of Sectors dropdown

            .Columns.Add(mLstIndHeadingText, CInt(.Width / iCols), HorizontalAlignment.Left)
            .Columns.Add(mLstUnitHeadingText, CInt(.Width / 2 / iCols), HorizontalAlignment.Left)
            .Columns.Add(mLstSubHeadingText, CInt(.Width / 2 / iCols), HorizontalAlignment.Left)
            'End D2686
          Case "IC"
            ' When miMaxLevels is 0 the loop body never runs, so no division by zero is evaluated.
            For i = 1 To miMaxLevels
              .Columns.Add(mLevelText & " " & i, CInt(.Width / miMaxLevels), HorizontalAlignment.Left)
            Next
          Case "AREA"
            For i = 1 To miMaxLevels
              .Columns.Add(mLevelText & " " & i, CInt(.Width / miMaxLevels), HorizontalAlignment.Left)
            Next
          Case "MD"
            ' MD_Map gets a layer column plus the Source heading; any other option uses its own
            ' mICType heading.
            If mCallingFormOption = frmDT_Import.ForType.MD_Ind Then
              .Columns.Add(mLstIndHeadingText, .Width, HorizontalAlignment.Left)
            Else
              If mCallingFormOption = frmDT_Import.ForType.MD_Map Then
                'D2227 Start 
                .Columns.Add(mLstLayerText, .Width, HorizontalAlignment.Left)
                'D2227 End 
                .Columns.Add(mICType(frmDT_Import.ForType.Source), .Width, HorizontalAlignment.Left)
              Else
                ' mICType is indexed by the ForType value, and ApplyUserPreferences fills only
                ' slots 0 to 6.
                .Columns.Add(mICType(mCallingFormOption), .Width, HorizontalAlignment.Left)
              End If
            End If
        End Select
      'D3203 End 
    End With
  End Sub

  ''' <summary>
  ''' Builds each classification's LABEL as its parent's LABEL, the separator and its own name, so
  ''' splitting a parent label counts that parent's depth. A child read before its parent finds no
  ''' match and counts as top level. With A, B under A and C under B, reading C splits "A{[~-~]}B"
  ''' into 2, so the result is 3; with only top-level rows or no rows it is 1.
  ''' </summary>
  Private Function GetSectorsLevel()
    Dim objdt As New DataTable
    Dim arrCol(0) As DataColumn
    With objdt
      ' ID is the primary key, so a repeated IC_Nid makes Rows.Add throw a constraint exception.
      arrCol(0) = .Columns.Add("ID", GetType(Integer))
      arrCol(0).Unique = True
      .PrimaryKey = arrCol
      .Columns.Add("Parent_ID", GetType(Integer))
      .Columns.Add("LABEL", GetType(String))
      .Columns.Add("ACT_LABEL", GetType(String))
    End With
    Dim ssql As String
    ssql = moDA_Queries.Get_IC_Info_Type(DI5_DAQuery.Queries.ClassificationType.Sector, "", "")
    Dim ords As OleDb.OleDbDataReader
    Dim arr() As String
    Dim iMaxLev As Integer
    ords = mo_SelectedDB.ExecuteReader(ssql, CommandBehavior.Default)
    Dim dr As DataRow
    Dim arrDr() As DataRow

    Do While ords.Read
      dr = objdt.NewRow
      arrDr = objdt.Select("ID=" & ords("IC_Parent_NID").ToString)

      dr("ID") = ords("IC_Nid")
      dr("Parent_ID") = ords("IC_Parent_NID")
      If arrDr.Length > 0 Then
        arr = Split(arrDr(0).Item("LABEL").ToString, "{[~-~]}")
        If iMaxLev < arr.Length Then
          iMaxLev = arr.Length
        End If
        dr("LABEL") = arrDr(0).Item("LABEL").ToString & "{[~-~]}" & ords("IC_Name").ToString
        dr("ACT_LABEL") = ords("IC_Name").ToString
      Else
        dr("LABEL") = ords("IC_Name")
        dr("ACT_LABEL") = ords("IC_Name").ToString
      End If

      objdt.Rows.Add(dr)

    Loop
    objdt.AcceptChanges()
    objdt.DefaultView.Sort = "LABEL"
    ' The reader is closed only after every row has been read.
    ords.Close()
    ords = Nothing
    arr = Nothing
    Return iMaxLev + 1
  End Function
  ''' <summary>
  ''' Joins the Tag of each checked item (when checkboxes are on) or each selected item with commas,
  ''' e.g. tags 4 and 9 give "4,9" with count 2. The active MDI child is then told to apply them,
  ''' and the form hides unless bHide is False.
  ''' </summary>
  Private Sub GetSelectedItemListView(Optional ByVal bHide As Boolean = True)
    Dim oChildNode As ListViewItem
    mSelectedValues = ""
    mSelectedValuesCount = 0
    For Each oChildNode In lstImportIUS.Items
      'D2170: Start
      If lstImportIUS.CheckBoxes Then
        If oChildNode.Checked Then
          If mSelectedValues = "" Then
            mSelectedValues = oChildNode.Tag
          Else
            mSelectedValues = mSelectedValues & "," & oChildNode.Tag
          End If
          mSelectedValuesCount = mSelectedValuesCount + 1
        End If
      Else
        If oChildNode.Selected Then
          If mSelectedValues = "" Then
            mSelectedValues = oChildNode.Tag
          Else
            mSelectedValues = mSelectedValues & "," & oChildNode.Tag
          End If
          mSelectedValuesCount = mSelectedValuesCount + 1
        End If
      End If
      ' D2170: End
    Next
    If lstImportIUS.Items.Count > 0 Then
      ' When every item is picked and no search filter is active, the count becomes -1 in place of
      ' the real total, e.g. all 3 of 3 items checked gives -1.
      If lstImportIUS.Items.Count = mSelectedValuesCount And mbSearchText = False Then
        'D1066: Can select multiple Indicators from import dialog
        mSelectedValuesCount = -1
      End If
    End If
    ' Runs only after both selection fields are final.
    ApplySelItems()
    If bHide = True Then
      Me.Hide()
    End If
  End Sub


  ''' <summary>
  ''' Loads the language strings into control texts and the heading fields that SetLisView uses.
  ''' Me.Text is set twice, and the Import string set later wins.
  ''' </summary>
  Public Sub ApplyUserPreferences()
    Dim objLanguageDoc As System.Xml.XmlDocument
    Dim toolTip1 As System.Windows.Forms.ToolTip

    AppGeneral2.ApplyFont(Me)

    objLanguageDoc = AppGeneral2.GetLanguageFile("")
    Me.Text = "Template - Manage Indicators"

    lblUseRegistry.Text = AppGeneral2.GetLngStringValue(objLanguageDoc, "USEREGISTRY")
    chkSelectAll.Text = AppGeneral2.GetLngStringValue(objLanguageDoc, "SELECTALL")

    mImportText = AppGeneral2.GetLngStringValue(objLanguageDoc, "IMPORT")
    mChkText = AppGeneral2.GetLngStringValue(objLanguageDoc, "RETRIEVEUNITSUBPOP")
    mLstIndHeadingText = AppGeneral2.GetLngStringValue(objLanguageDoc, "INDICATOR")
    mLstUnitHeadingText = AppGeneral2.GetLngStringValue(objLanguageDoc, "UNIT")
    mLstSubHeadingText = AppGeneral2.GetLngStringValue(objLanguageDoc, "SUBGROUP")
    mLstSexHeadingText = AppGeneral2.GetLngStringValue(objLanguageDoc, "SEX")
    mLstLocationHeadingText = AppGeneral2.GetLngStringValue(objLanguageDoc, "LOCATION")
    mLstAGEHeadingText = AppGeneral2.GetLngStringValue(objLanguageDoc, "AGE")
    mLstOtherHeadingText = AppGeneral2.GetLngStringValue(objLanguageDoc, "OTHERS")
    mLevelText = AppGeneral2.GetLngStringValue(objLanguageDoc, "LEVEL")
    ' Slots 0 to 6 follow ForType Sector to Convention, so code can index mICType by a ForType
    ' value.
    mICType(0) = AppGeneral2.GetLngStringValue(objLanguageDoc, "SECTOR")
    mICType(1) = AppGeneral2.GetLngStringValue(objLanguageDoc, "GOAL")
    mICType(2) = AppGeneral2.GetLngStringValue(objLanguageDoc, "CF")
    mICType(3) = AppGeneral2.GetLngStringValue(objLanguageDoc, "THEME")
    mICType(4) = AppGeneral2.GetLngStringValue(objLanguageDoc, "SOURCE")
    mICType(5) = AppGeneral2.GetLngStringValue(objLanguageDoc, "INSTITUTION")
    mICType(6) = AppGeneral2.GetLngStringValue(objLanguageDoc, "CONVENTION")
    chkSectors.Text = AppGeneral2.GetLngStringValue(objLanguageDoc, "SECTOR")
    mLstLayerText = AppGeneral2.GetLngStringValue(objLanguageDoc, "LAYER")
    lblImportFile.Text = mImportText
    msLoading = AppGeneral2.GetLngStringValue(objLanguageDoc, "LOADING")
    Me.Text = mImportText

    toolTip1 = New System.Windows.Forms.ToolTip()
    toolTip1.SetToolTip(cmdOK, AppGeneral2.GetLngStringValue(objLanguageDoc, "OK"))
    toolTip1.SetToolTip(cmdCancel, AppGeneral2.GetLngStringValue(objLanguageDoc, "CANCEL"))
    toolTip1.SetToolTip(cmdApply, AppGeneral2.GetLngStringValue(objLanguageDoc, "APPLY"))
    toolTip1.SetToolTip(btnImport, AppGeneral2.GetLngStringValue(objLanguageDoc, "BROWSE"))
    toolTip1.SetToolTip(btnIUS, mChkText)

    ' This compare is case-sensitive, unlike the lowered compare in ShowRegistry. Source, MD_Ind
    ' and MD_Map get the XML tip, other metadata options a literal "RTF", and other callers the
    ' spreadsheet tip.
    If mCallingForm = "frmMDO_Metadata" Then
      Select Case mCallingFormOption
        Case frmDT_Import.ForType.Source, frmDT_Import.ForType.MD_Ind, frmDT_Import.ForType.MD_Map
          toolTip1.SetToolTip(cmdImportDES, AppGeneral2.GetLngStringValue(objLanguageDoc, "XML"))
        Case Else
          toolTip1.SetToolTip(cmdImportDES, "RTF")
      End Select
    Else
      toolTip1.SetToolTip(cmdImportDES, AppGeneral2.GetLngStringValue(objLanguageDoc, "DEVINFO_DATA_ENTRY_SPREADSHEET"))
    End If

    toolTip1.SetToolTip(PictureBox1, AppGeneral2.GetLngStringValue(objLanguageDoc, "SEARCH"))
    objLanguageDoc = Nothing

    AppGeneral2.SetRTL(Me, False)

  End Sub
  ''' <summary>
  ''' Refills the list only when the calling form (compared in any case) or its option has changed
  ''' since the last call, then remembers both.
  ''' </summary>
  Public Sub SetForm()
    If Not (mLastCallingForm.ToLower = mCallingForm.ToLower And mLastCallingFormOptions = mCallingFormOption) Then
      FillListView("")
    End If
    mLastCallingForm = mCallingForm
    mLastCallingFormOptions = mCallingFormOption
  End Sub


  ''' <summary>
  ''' The call is late-bound on Object, so the active MDI child must expose ApplyImportValues, or a
  ''' MissingMemberException is thrown at run time.
  ''' </summary>
  Private Sub ApplySelItems()

    Dim ofrm As Object

    ofrm = AppGeneral.gfrmMain.ActiveMdiChild
    ofrm.ApplyImportValues()
  End Sub

  ''' <summary>
  ''' Maps the caller name, compared case-sensitively, to a list kind key; an unlisted name leaves
  ''' mSelectedFor as it was. Only the indicator form enables btnIUS and shows the sectors checkbox.
  ''' </summary>
  Private Sub SetFormTypeAndOption()
    ' Set Form Type and Form Option variable
    btnIUS.Enabled = False
    chkSectors.Visible = False
    Select Case mCallingForm
      Case "frmDT_Indicator"
        ' The indicator choice resets only when the caller changes: it becomes "IUS" if btnIUS.Tag
        ' is "IUS", else "IND". A returning caller keeps its earlier choice.
        If Not (mLastCallingForm.ToLower = mCallingForm.ToLower) Then
          mSelectedFor = ""
          If btnIUS.Tag = "IUS" Then
            mSelectedFor = "IUS"
          End If
        End If
        If mSelectedFor = "" Then mSelectedFor = "IND"
        btnIUS.Enabled = True
        chkSectors.Visible = True
        chkSectors.Show()
        ' Shortens the list so it ends 5 px above the sectors checkbox, the same gap ShowRegistry
        ' uses.
        lstImportIUS.Height = chkSectors.Top - lstImportIUS.Top - 5
      Case "frmDT_Unit"
        mSelectedFor = "UNIT"
      Case "frmDT_SG_Sex"
        mSelectedFor = "SG_SEX"
      Case "frmDT_SG_Location"
        mSelectedFor = "SG_LOCATION"
      Case "frmDT_SG_Age"
        mSelectedFor = "SG_AGE"
      Case "frmDT_SG_Others"
        mSelectedFor = "SG_OTHERS"
      Case "frmDT_SG_Val"
        mSelectedFor = "SG_VAL"
      Case "frmDT_IUS"
        mSelectedFor = "IUS"
      Case "frmDT_IndClassifications"
        mSelectedFor = "IC"
      Case "frmDT_Area", "frmDT_AreaNames", "frmDT_AreaMaps"
        mSelectedFor = "AREA"
      Case "frmMDO_Metadata"
        mSelectedFor = "MD"
    End Select


  End Sub
  Public Sub UpdateFormRecords()
    Exit Sub
  End Sub


  Private Sub txtIHSN_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtIHSN.KeyPress
  End Sub

  ''' <summary>
  ''' Enter reruns the checkbox handler, which reloads the surveys from the current text only while
  ''' chkIHSN is checked.
  ''' </summary>
  Private Sub txtIHSN_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtIHSN.KeyUp
    If e.KeyCode = Keys.Enter Then
      chkIHSN_CheckedChanged(Nothing, Nothing)
    End If
  End Sub
  ''' <summary>
  ''' Checking unchecks the registry option, disables Select All and loads the surveys from the URL
  ''' in txtIHSN into a single-column, single-select list; unchecking empties the list and restores
  ''' Select All.
  ''' </summary>
  Private Sub chkIHSN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIHSN.CheckedChanged
    ' Add Checked functionality
    If chkIHSN.Checked = True Then
      txtIHSN.Enabled = True
      chkRegistry.Checked = False
      chkSelectAll.Checked = False
      chkSelectAll.Enabled = False
      ' Loads only when msSource has at least three characters, the same length ShowRegistry uses
      ' for the country code; otherwise the list is emptied.
      If msSource.Length >= 3 Then
        Dim doc As System.Xml.XmlDocument
        Dim nav As System.Xml.XPath.XPathNavigator
        Dim iterator As System.Xml.XPath.XPathNodeIterator
        Dim i As Int32
        Dim doc1 As System.Xml.XPath.XPathDocument

        Me.Cursor = Cursors.WaitCursor
        lstImportIUS.View = View.Details
        lstImportIUS.FullRowSelect = True
        lstImportIUS.MultiSelect = False
        lstImportIUS.CheckBoxes = False
        lstImportIUS.Columns.Clear()
        lstImportIUS.Columns.Add(mICType(frmDT_Import.ForType.Source), lstImportIUS.Width - 10, HorizontalAlignment.Left)
        ' Shows a placeholder item and lets the form repaint before the blocking download.
        lstImportIUS.Items.Add(msLoading)
        Application.DoEvents()
        Dim sXmlPath As String = txtIHSN.Text
        doc = New System.Xml.XmlDocument
        ' DTDs are ignored and no resolver is set, so no external DTD or entity is fetched while
        ' loading.
        doc.XmlResolver = Nothing
        Try
          Dim oSettings As New System.Xml.XmlReaderSettings
          oSettings.DtdProcessing = System.Xml.DtdProcessing.Ignore
          oSettings.XmlResolver = Nothing
          Using oReader As System.Xml.XmlReader = System.Xml.XmlReader.Create(sXmlPath, oSettings)
            doc.Load(oReader)
          End Using
        Catch e1 As Exception
          ' On a load failure the error is shown, the list is emptied, the cursor is restored and
          ' the handler returns.
          AppGeneral.ShowErrorMessage(e1)
          lstImportIUS.Items.Clear()
          lstImportIUS.Columns.Clear()
          Me.Cursor = Cursors.Default
          Exit Sub
        End Try

        doc.Prefix = "ddi"
        ' Removes the "ddi:" prefix from the text so the unprefixed XPath below matches, then
        ' reloads a saved copy from the temp folder as an XPathDocument.
        doc.InnerXml = doc.InnerXml.Replace("ddi:", "")
        doc.Save(AppGeneral.gsFldrTemp & "/country.xml")
        doc1 = New System.Xml.XPath.XPathDocument(AppGeneral.gsFldrTemp & "/country.xml")
        nav = doc1.CreateNavigator
        iterator = nav.Select("/surveys/codeBook")
        lstImportIUS.Items.Clear()
        Do While iterator.MoveNext()
          Dim lvi As New System.Windows.Forms.ListViewItem("")
          ' The Tag keeps the full survey ID and the text shows its second dash-separated part:
          ' "AB-2005-X" shows "2005", and an ID with no dash throws an IndexOutOfRangeException.
          lvi.Tag = iterator.Current.GetAttribute("ID", "")
          lvi.SubItems(0).Text = lvi.Tag.ToString.Split("-"c)(1)
          lstImportIUS.Items.Add(lvi)
          lvi = Nothing
        Loop

        ' Titles are matched to items by order: the nth title is appended to the nth item's text.
        iterator = nav.Select("/surveys/codeBook/docDscr/citation/titlStmt/titl")
        Do While iterator.MoveNext()
          lstImportIUS.Items(i).SubItems(0).Text &= " - " & iterator.Current.Value
          i += 1
        Loop

        Me.Cursor = Cursors.Default

      Else
        lstImportIUS.Items.Clear()
        lstImportIUS.Columns.Clear()
      End If


    Else
      lstImportIUS.Items.Clear()
      lstImportIUS.Columns.Clear()
      chkSelectAll.Enabled = True
      txtIHSN.Enabled = False
    End If
  End Sub

  Private Sub txtDBSelection_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDBSelection.KeyDown
    ' Together with the KeyPress handler, swallows keystrokes so the box can't be typed into.
    e.Handled = True
  End Sub

  Private Sub txtDBSelection_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDBSelection.KeyPress
    e.Handled = True
  End Sub
  ''' <summary>
  ''' Clears the list, the checkboxes and the path text, then disposes the database connection and
  ''' sets it to Nothing, so GetSectorsLevel needs a new connection afterwards. Errors are shown,
  ''' not rethrown.
  ''' </summary>
  Public Sub DisposeConnection()

    Try
      txtDBSelection.Text = ""
      lstImportIUS.ListViewItemSorter = Nothing
      lstImportIUS.Items.Clear()
      lstImportIUS.Columns.Clear()
      chkRegistry.Checked = False
      chkSelectAll.Checked = False
      chkSectors.Checked = False
      If Not IsNothing(mo_SelectedDB) Then
        mo_SelectedDB.Dispose()
        mo_SelectedDB = Nothing
      End If
    Catch ex As Exception
      AppGeneral.ShowErrorMessage(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Values start at 1, not 0.
  ''' </summary>
  Public Enum FileType As Integer
    MDB = 1
    TPL = 2
    XLS = 3
    XML = 4
    RTF = 5
  End Enum

  ''' <summary>
  ''' Values 0 to 6 index mICType; MD_Ind and MD_Map are metadata options that choose columns and
  ''' tooltips, and _None is -1.
  ''' </summary>
  Public Enum ForType As Integer
    _None = -1
    Sector = 0
    Goal = 1
    CF = 2
    Theme = 3
    Source = 4
    Institution = 5
    Convention = 6
    Sex = 7
    Location = 8
    Age = 9
    Others = 10
    MD_Ind = 11
    MD_Map = 12
  End Enum

End Class
