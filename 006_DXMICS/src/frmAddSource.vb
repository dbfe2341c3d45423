' Dialog that collects a source's ISO code, title and year and reports them as one uppercase key
' through the Sourceselected event. On load the combo box is filled from the XML code list named
' by gsCountryISoCode_Filename, and captions and right-to-left layout come from the language file.
' On OK all three fields must be filled; the chosen code is then merged into the XML list by
' writing a new copy in the temp folder and moving it over the original, before the event is
' raised and the form closes.
Imports GaltaRio.Lib.DI_LibRTL
Imports DI5_MessageBox.frmMessage
Imports DI5_INIFile
Imports System.Xml

Public Class frmAddSource
    Inherits RTLForm

#Region "Global Variables"
    Dim m_Suppress As Boolean = True
#End Region

#Region "Class Constructor and Methods"

    ''' <summary>
    ''' SetRtl runs first so that Mirrored is taken from RTL before the designer builds the
    ''' controls.
    ''' </summary>
    Public Sub New()
        SetRtl()
        MyBase.Mirrored = RTL
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub Frm_AddSource_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fill_ISOCode()
        ApplyLanguageSettings()
    End Sub
    Private Sub fill_ISOCode()
        xmlWriterReader(False)
        m_Suppress = False
    End Sub
    ''' <summary>
    ''' With rw True the typed code is written to the list; with False the list is read into the
    ''' combo box. Either way nothing happens when no list file name is set.
    ''' </summary>
    Private Sub xmlWriterReader(ByVal rw As Boolean, Optional ByVal sName As String = "")
        Dim sstr As String
        Dim IX As Integer
        If gsCountryISoCode_Filename.Length = 0 Then Exit Sub
        sstr = "ISO"
        IX = 0
        If rw = True Then ' write item to xml

            ' With nothing selected, writing goes ahead; when the typed text equals the selected
            ' item's ItemData, ignoring case, the code already exists and nothing is written.
            If cmbISOCode.SelectedItem Is Nothing Then
            ElseIf (CType(CType(cmbISOCode.SelectedItem, ValueDescriptionPair).ItemData, String).ToLower = cmbISOCode.Text.ToLower) = True Then
                Exit Sub
            End If
            Dim objINI As New DI5_IniFileReader(gsCountryISoCode_Filename)

            ' Key and value are both the typed text wrapped in single quotes, stored under the
            ' "ISO" section.
            objINI.SetIniValue(sstr, "'" & cmbISOCode.Text & "'", "'" & cmbISOCode.Text & "'")

            objINI.OutputFilename = gsCountryISoCode_Filename
            objINI.Save()
            objINI = Nothing

            cmbISOCode.Items.Add(New ValueDescriptionPair(RemoveQuotes(cmbISOCode.Text), RemoveQuotes(cmbISOCode.Text.ToLower)))
        Else
            Dim xmlTR As New XmlTextReader(gsCountryISoCode_Filename)
            ' No resolver, so the reader does not fetch external resources referenced by the file.
            xmlTR.XmlResolver = Nothing

            cmbISOCode.Items.Clear()

            Try
            While xmlTR.Read()
                If xmlTR.HasAttributes And (xmlTR.NodeType = XmlNodeType.Element) Then
                    Try
                        ' The section element carries name="iso" as its first attribute, so only
                        ' the item entries are added, each built from its second and first
                        ' attributes.
                        If xmlTR(0).ToLower <> "iso" Then
                            cmbISOCode.Items.Add(New ValueDescriptionPair(xmlTR(1), xmlTR(0)))
                        End If
                    Catch exp As System.Data.ConstraintException
                    End Try
                End If

            End While
            Finally
            xmlTR.Close()
            End Try
            xmlTR = Nothing

            ' Leaves the combo box with no selection, so the user must pick or type a code.
            If cmbISOCode.Items.Count >= 0 Then cmbISOCode.SelectedIndex = -1
            TxtTitle.Text = ""
            TxtYear.Text = ""
        End If
    End Sub

    Private Function bValidateValue() As Boolean
        ' The ISO code is not trimmed, but title and year must contain more than blanks.
        If cmbISOCode.Text.Length = 0 Or TxtTitle.Text.Trim.Length = 0 Or TxtYear.Text.Trim.Length = 0 Then
            Return False
        End If
        Return True
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If bValidateValue() = False Then ShowMsg(MessageStrings.Entry_cannot_be_blank, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing) : Exit Sub
        readAndWrite_ISOCode()
        ' For code "us", title "Atlas" and year "1999" the key is "US_ATLAS_1999"; the year is not
        ' uppercased or stripped of quotes.
        RaiseEvent Sourceselected(RemoveQuotes(cmbISOCode.Text.ToUpper) & "_" & RemoveQuotes(TxtTitle.Text.ToUpper) & "_" & TxtYear.Text)
        Me.Close()
    End Sub
    Private Sub TxtYear_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtYear.KeyPress

        ' Backspace (character code 8) and digits pass; every other typed key is swallowed.
        If (Asc(e.KeyChar) = 8) Then Exit Sub
        If ((e.KeyChar >= "0") And (e.KeyChar <= "9")) Then Exit Sub

        e.Handled = True

    End Sub

#End Region

    ''' <summary>
    ''' Rebuilds the code list so that every entry is uppercase and the current code appears exactly
    ''' once, as the last item.
    ''' </summary>
    Private Sub readAndWrite_ISOCode()
        Dim xmlTr As XmlTextReader
        Dim xmlTw As XmlTextWriter
        Dim sTempfile As String = ""
        Me.Cursor = Cursors.WaitCursor
        If gsCountryISoCode_Filename.Length = 0 Then Exit Sub
        xmlTr = New XmlTextReader(gsCountryISoCode_Filename)
        xmlTr.XmlResolver = Nothing
        ' The copy keeps the list's file name but sits in the temp folder until it replaces the
        ' original.
        sTempfile = gsTempFldrPath & System.IO.Path.GetFileName(gsCountryISoCode_Filename)

        Try
            ' If the writer cannot be created the reader is closed before the error is passed on.
            xmlTw = New XmlTextWriter(sTempfile, Nothing)
        Catch
            xmlTr.Close()
            Throw
        End Try

        Try
            xmlTw.Formatting = Formatting.Indented
            xmlTw.WriteStartDocument()
            Dim xmlDoc As New XmlDocument
            xmlTw.WriteStartElement("sections")
            xmlTw.WriteElementString("comment", "Country ISO CODes")
            xmlTw.WriteStartElement("section")
            xmlTw.WriteAttributeString("name", "iso")
            While xmlTr.Read()

                If xmlTr.HasAttributes And (xmlTr.NodeType = XmlNodeType.Element) Then
                    ' Skips the section element and any entry equal to the current code, so with
                    ' US and FR stored and "fr" chosen, the result is US followed by FR.
                    If xmlTr(0).ToString.ToUpper <> "ISO" AndAlso xmlTr(0).ToString.ToUpper <> RemoveQuotes(cmbISOCode.Text.ToUpper) Then
                        xmlTw.WriteStartElement("item")
                        xmlTw.WriteAttributeString("key", xmlTr(0).ToString.ToUpper)
                        xmlTw.WriteAttributeString("value", xmlTr(1).ToString.ToUpper)
                        xmlTw.WriteEndElement()
                    End If
                End If
            End While

            ' The current code is appended with the same key and value, then item, section and
            ' sections are closed in turn.
            xmlTw.WriteStartElement("item")
            xmlTw.WriteAttributeString("key", RemoveQuotes(cmbISOCode.Text.ToUpper))
            xmlTw.WriteAttributeString("value", RemoveQuotes(cmbISOCode.Text.ToUpper))
            xmlTw.WriteEndElement()
            xmlTw.WriteEndElement()
            xmlTw.WriteEndElement()

        Catch Ex As Exception
            ' On failure the method leaves before the swap, so the original file is kept.
            ShowErrorMessage(Ex)
            Exit Sub
        Finally
            xmlTr.Close()
            xmlTr = Nothing
            xmlTw.Close()
            xmlTw.Close()
        End Try
        ' The original is deleted first because File.Move fails when the target already exists.
        If System.IO.File.Exists(gsCountryISoCode_Filename) Then System.IO.File.Delete(gsCountryISoCode_Filename)
        System.IO.File.Move(sTempfile, gsCountryISoCode_Filename)
        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Captions and tooltips are looked up by key in the language file; each input control and
    ''' label follows the RTL flag.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As XmlDocument
        xmlDoc = GetLanguageFile()

        '' Set the top title
        Me.Text = GetLngStringValue(xmlDoc, "ADDSOURCE")
        Me.lblPublisher.Text = GetLngStringValue(xmlDoc, "PUBLISHER")
        Me.lblTitle.Text = GetLngStringValue(xmlDoc, "TITLE")
        Me.lblYear.Text = GetLngStringValue(xmlDoc, "YEAR")
        Dim toolTip1 As ToolTip = New ToolTip
        toolTip1.SetToolTip(Btnok, GetLngStringValue(xmlDoc, "OK"))
        toolTip1.SetToolTip(btnCancel, GetLngStringValue(xmlDoc, "CANCEL"))
        If RTL = True Then
            cmbISOCode.RightToLeft = RightToLeft.Yes
            lblPublisher.RightToLeft = RightToLeft.Yes
            lblTitle.RightToLeft = RightToLeft.Yes
            lblYear.RightToLeft = RightToLeft.Yes
            TxtTitle.RightToLeft = RightToLeft.Yes
            TxtYear.RightToLeft = RightToLeft.Yes
        Else
            cmbISOCode.RightToLeft = RightToLeft.No
            lblPublisher.RightToLeft = RightToLeft.No
            lblTitle.RightToLeft = RightToLeft.No
            lblYear.RightToLeft = RightToLeft.No
            TxtTitle.RightToLeft = RightToLeft.No
            TxtYear.RightToLeft = RightToLeft.No
        End If
    End Sub

#Region "Events and Delegates"
    ''' <summary>
    ''' Raised only from the OK handler, carrying the CODE_TITLE_YEAR key.
    ''' </summary>
    Public Event Sourceselected(ByVal sValue As String)
#End Region

End Class
