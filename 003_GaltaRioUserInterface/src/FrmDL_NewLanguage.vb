' Adds a destination language entry to the templates folder's Destination_Language.xml, or edits
' an existing one. On load the file is read into a DataSet. If a language name was set through
' languageName before loading, its name and code are split into the text boxes. Every activation
' relabels the controls from the UI language file and rebuilds the Yes/No direction list. OK
' checks for duplicates with DefaultView row filters, writes the whole DataSet back to the file
' and raises DestinationFileChanged; the form closes only if that save succeeds.
Option Explicit On
Option Strict On
Imports System.Xml
Imports System.IO

Public Class FrmDL_NewLanguage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The whole form mirrors under the global RTL setting, and the two text boxes and the
        ' combo also get right-to-left text.
        Me.Mirrored = AppGeneral.gbRTL
        If AppGeneral.gbRTL = True Then 'In case of RTL
            Me.txtBx_Code.RightToLeft = RightToLeft.Yes
            Me.txtBx_LngName.RightToLeft = RightToLeft.Yes
            Me.cmbRTL.RightToLeft = RightToLeft.Yes
        End If
        'Add any initialization after the InitializeComponent() call

    End Sub

    ' Keeps name of Dataset and the vales 
    Private mDataset As DataSet

    ''' <summary>
    ''' msYes and msNo hold the localized Yes/No texts. saveValues compares cmbRTL.Text with msYes
    ''' to choose "rtl", and anything else becomes "ltr", so ApplyUserPreferences must fill these
    ''' first.
    ''' </summary>
    Private msYes As String = ""
    Private msNo As String = ""
    Private msLangName As String 'Holds value passed by another form i.e.Frm_DL_ManageLng
    ''' <summary>
    ''' Any non-Nothing value switches the form into edit mode. It must be set before Load, because
    ''' only Load calls loadEditLngInfo, and it must have the "DI_Name [Code]" shape that method
    ''' parses.
    ''' </summary>
    Public WriteOnly Property languageName() As Object
        Set(ByVal Value As Object)
            msLangName = CType(Value, String)
        End Set
    End Property
    ''' <summary>
    ''' Raised after each successful write of the XML file, in both the add and the edit path.
    ''' </summary>
    Public Event DestinationFileChanged()

    Private Sub FrmDL_NewLanguage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.AcceptButton = Me.cmdOk
        Me.CancelButton = Me.cmdCancel

        ' Loads XML file into Dataset
        loadDS()
        ' Runs after loadDS, so the edit row already exists in mDataset when ApplyUserPreferences
        ' later looks up its direction.
        If msLangName Is Nothing = False Then 'Edit Language Option
            loadEditLngInfo()
        End If
    End Sub

    ''' <summary>
    ''' Handles both Activated and Shown, so ApplyUserPreferences runs many times per form and must
    ''' tolerate repeats.
    ''' </summary>
    Private Sub FrmDL_NewLanguage_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated, MyBase.Shown
        ApplyUserPreferences()
    End Sub

    Public Sub ApplyUserPreferences()
        AppGeneral2.ApplyFont(Me)
        Dim XMLdoc As XmlDocument = AppGeneral2.GetLanguageFile("")
        Me.Text = AppGeneral2.GetLngStringValue(XMLdoc, "LANGUAGE")
        Me.lblLangCode.Text = AppGeneral2.GetLngStringValue(XMLdoc, "LANG_CODE")
        Me.lblLangName.Text = AppGeneral2.GetLngStringValue(XMLdoc, "LANG_NAME")
        Me.lblPgDirection.Text = AppGeneral2.GetLngStringValue(XMLdoc, "RIGHT_TO_LEFT")
        ToolTip1.SetToolTip(Me.cmdOk, AppGeneral2.GetLngStringValue(XMLdoc, "OK"))
        ToolTip1.SetToolTip(Me.cmdCancel, AppGeneral2.GetLngStringValue(XMLdoc, "CANCEL"))
        msYes = AppGeneral2.GetLngStringValue(XMLdoc, "YES")
        msNo = AppGeneral2.GetLngStringValue(XMLdoc, "NO")
        Dim liSel As Integer = cmbRTL.SelectedIndex
        cmbRTL.Items.Clear()
        cmbRTL.Items.Add(msYes)
        cmbRTL.Items.Add(msNo)
        ' Items(1) is the "No" entry. This runs on every activation, so the list is rebuilt and
        ' the previous selection is kept; the first time, an edited language uses its stored direction.
        If liSel < 0 Then
            liSel = 1
            If msLangName IsNot Nothing AndAlso mDataset IsNot Nothing AndAlso mDataset.Tables.Count > 0 Then
                For Each loRow As DataRow In mDataset.Tables(0).Rows
                    ' Column 0 holds the stored full name and column 2 the direction; an "rtl"
                    ' match selects index 0, the "Yes" entry.
                    If loRow.Item(0).ToString() = msLangName AndAlso loRow.Item(2).ToString() = "rtl" Then liSel = 0
                Next
            End If
        End If
        cmbRTL.SelectedItem = cmbRTL.Items(liSel)
        ' Buttons are reset to a fixed size after ApplyFont, which may have changed the layout.
        Me.cmdOk.Size = New System.Drawing.Size(75, 21)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 21)
        XMLdoc = Nothing
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Only typed spaces are rejected here; the code box is not otherwise checked.
    ''' </summary>
    Private Sub txtBx_Code_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBx_Code.KeyPress
        ' Does not allowed blank space
        If CType(e.KeyChar, String) = " " Then
            e.Handled = True
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If saveValues() = True Then 'if all user inputs are fine
            Me.Close()
        End If

    End Sub

    Private Sub loadDS()
        mDataset = New DataSet("DevInfo5")

        Dim oFStream As FileStream = Nothing
        Dim loFilePath As String
        loFilePath = AppGeneral.gsFldrTemplates & "/Destination_Language.xml"
        Dim objXMLReader As XmlTextReader = Nothing
        Try
            oFStream = New FileStream(loFilePath, FileMode.Open)
            objXMLReader = New XmlTextReader(oFStream)
            ' With no resolver, external DTDs or entities referenced by the file are not fetched
            ' while reading.
            objXMLReader.XmlResolver = Nothing

            mDataset.ReadXml(objXMLReader)
            ' Later code addresses this table as Tables(0), with columns by position: 0 name, 1
            ' code, 2 direction, 3 a fixed "1.0".
            mDataset.Tables("Destination").DefaultView.Sort = "LANGUAGE_NAME"
        Catch ex As Exception
            ' On failure the error is shown and mDataset keeps whatever was read, possibly no
            ' tables.
            AppGeneral.ShowErrorMessage(ex)
        Finally
            If objXMLReader IsNot Nothing Then objXMLReader.Close()
            If oFStream IsNot Nothing Then oFStream.Close()
            oFStream = Nothing
            objXMLReader = Nothing
        End Try
    End Sub

    Private Function saveValues() As Boolean
        Dim lbReturn As Boolean
        lbReturn = True
        Try
            ' If either box is empty, the method returns False without a message, so OK simply
            ' leaves the form open.
            If txtBx_LngName.Text.Length > 0 And txtBx_Code.Text.Length > 0 Then
                Dim lsLanguageName As String
                ' For example, name "Arabic" and code "ar" give "DI_Arabic [ar]", the same shape
                ' loadEditLngInfo parses back.
                lsLanguageName = "DI_" & txtBx_LngName.Text & " [" & txtBx_Code.Text & "]"

                ' The edit path compares the new name and code with the other rows, then writes
                ' and returns before the add checks below.
                If Not (msLangName Is Nothing) Then 'edit languege details request
                    ' Single quotes are doubled for the filter syntax. The filter finds any other
                    ' row with the new full name or the new code, excluding the row being edited
                    ' by its old name.
                    mDataset.Tables(0).DefaultView.RowFilter = "(LANGUAGE_NAME='" & Replace(lsLanguageName, "'", "''") & "' OR LANGUAGE_CODE='" & Replace(Me.txtBx_Code.Text, "'", "''") & "') AND LANGUAGE_NAME<>'" & Replace(msLangName, "'", "''") & "'"
                    If mDataset.Tables(0).DefaultView.Count > 0 Then
                        mDataset.Tables(0).DefaultView.RowFilter = ""
                        AppGeneral.ShowMsg(AppGeneral.MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                        Return False
                    End If
                    ' Narrows the view to the edited row so the loop below overwrites its four
                    ' columns in place.
                    mDataset.Tables(0).DefaultView.RowFilter = "LANGUAGE_NAME='" & Replace(msLangName, "'", "''") & "'"
                    Dim row1 As DataRowView
                    For Each row1 In mDataset.Tables(0).DefaultView
                        row1.Row.Item(0) = lsLanguageName
                        row1.Row.Item(1) = Me.txtBx_Code.Text
                        If cmbRTL.Text = msYes Then
                            row1.Row.Item(2) = "rtl"
                        Else
                            row1.Row.Item(2) = "ltr"

                        End If
                        row1.Row.Item(3) = "1.0"
                    Next
                    ' user wants to modify , Therefore remove the filter first. 
                    mDataset.Tables(0).DefaultView.RowFilter = ""
                    Dim sFilePath As String = AppGeneral.gsFldrTemplates & "/Destination_Language.xml"
                    ' WriteXml replaces the file with the whole DataSet, not just the changed row.
                    mDataset.WriteXml(sFilePath)      ' Write to the XML. 
                    RaiseEvent DestinationFileChanged()
                    Return lbReturn
                End If


                ' User want to Add Language name and code 

                ' Check for existing language name.
                mDataset.Tables(0).DefaultView.RowFilter = ""

                ' The add path checks the full name and then the code separately; a match on
                ' either sets lbReturn to False.
                mDataset.Tables(0).DefaultView.RowFilter = "LANGUAGE_NAME='" & Replace(lsLanguageName, "'", "''") & "'"
                If mDataset.Tables(0).DefaultView.Count > 0 Then
                    lbReturn = False
                End If

                ' Check for language code
                mDataset.Tables(0).DefaultView.RowFilter = ""
                mDataset.Tables(0).DefaultView.RowFilter = "LANGUAGE_CODE='" & Replace(Me.txtBx_Code.Text, "'", "''") & "'"
                If mDataset.Tables(0).DefaultView.Count > 0 Then
                    lbReturn = False
                End If
                ' Clears the filter so the view shows every row again before the new row is added.
                mDataset.Tables(0).DefaultView.RowFilter = ""

                If lbReturn = True Then
                    Dim objrow As DataRow
                    ' NewRow takes the table's schema; the row is only part of the table after
                    ' Rows.Add below.
                    objrow = mDataset.Tables(0).NewRow() 'Creates a new row
                    objrow.Item(0) = lsLanguageName
                    objrow.Item(1) = Me.txtBx_Code.Text
                    If cmbRTL.Text = msYes Then
                        objrow.Item(2) = "rtl"
                    Else
                        objrow.Item(2) = "ltr"

                    End If
                    objrow.Item(3) = "1.0"
                    mDataset.Tables(0).Rows.Add(objrow)
                    Dim sFilePath As String = AppGeneral.gsFldrTemplates & "/Destination_Language.xml"
                    mDataset.WriteXml(sFilePath)      ' Write to the XML. 
                    RaiseEvent DestinationFileChanged()
                Else
                    AppGeneral.ShowMsg(AppGeneral.MessageStrings.Entry_already_exists, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                    lbReturn = False
                End If
            Else
                lbReturn = False
            End If
        Catch ex As Exception
            ' Any exception, including a failed file write, is shown, and False keeps the form
            ' open.
            AppGeneral.ShowErrorMessage(ex)
            lbReturn = False
        End Try
        Return lbReturn
    End Function

    ' Reads langname and code in case of edit request.
    ' Structure of Language name is as follow:
    ' DI_<Language Name [Code]>
    Private Sub loadEditLngInfo()
        ' Trace for "DI_Arabic [ar]": "[" is at 10, so the name is Substring(3, 6) = "Arabic",
        ' dropping "DI_" and the space. "]" is at 13, so the code is Substring(11, 2) = "ar".
        Dim sLngName As String = ""
        Dim sLngCode As String = ""
        Dim liStartPos As Integer

        liStartPos = msLangName.IndexOf("[")
        sLngName = msLangName.Substring(3, liStartPos - 4)
        sLngCode = msLangName.Substring(liStartPos + 1, msLangName.IndexOf("]") - liStartPos - 1)
        Me.txtBx_LngName.Text = sLngName
        Me.txtBx_Code.Text = sLngCode

    End Sub
End Class
