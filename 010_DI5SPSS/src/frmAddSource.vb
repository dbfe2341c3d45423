' A dialog that collects a publisher code from a combo box, a title and a year, and reports them
' as one joined string. On load it fills the combo from the XML file named by
' gsCountryISoCode_Filename. On OK it checks that no field is blank and rewrites that XML file
' through a temporary copy, adding the typed code. It then raises SourceSelected and closes.
' XmlWriterReader reads the XML file when passed False and appends an INI entry when passed True.
Imports DI_UCAboutForm
Imports System.Xml
Imports System.IO
Imports GaltaRio.Lib.DI_LibRTL
Imports DI5_MessageBox.frmMessage

Imports DI5_INIFile

Public Class frmAddSource
    Inherits RTLForm

    ''' <summary>
    ''' Starts True and is cleared once FillISOCode has filled the combo.
    ''' </summary>
    Private mbSuppress As Boolean = True
    Public Event SourceSelected(ByVal sValue As String)

    Public Sub New()
        InitializeComponent()
        Mirrored = RTL
    End Sub
	
	Private Sub Frm_AddSource_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Resets the main form's cursor to the default before the dialog fills its controls.
		goFrmMain.Cursor = Cursors.Default

        FillISOCode()

		ApplyLanguageSettings()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' BValidateValue is False when any of the three fields is empty.
		If BValidateValue() = False Then
			ShowMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, Msg_IconType.Error, Msg_ButtonType.OK, True, Nothing)
			Exit Sub
		End If


		' The code is written to the file before the event is raised. Errors while writing are
		' shown inside ReadAndWrite_ISOCode and do not stop this method.
		ReadAndWrite_ISOCode()

		' The code and title are upper-cased and passed through RemoveQuotes, but the year is sent
		' as typed. For example, code us, title Census and year 2001 give US_CENSUS_2001.
		RaiseEvent SourceSelected(RemoveQuotes(cmbISOCode.Text.ToUpper) & "_" & RemoveQuotes(txtTitle.Text.ToUpper) & "_" & txtYear.Text)
		Me.Close()
	End Sub

	Private Sub TxtYear_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtYear.KeyPress
	End Sub

	Private Sub FillISOCode()

		XmlWriterReader(False)
		mbSuppress = False
	End Sub

	Private Sub XmlWriterReader(ByVal bCheckPublishser As Boolean)
		Dim gsIsoCodeSection As String = "ISO"
		Dim bIsoSectionFound As Boolean = False

		' With no file name, nothing is read or written and the combo keeps its current items.
		If gsCountryISoCode_Filename.Length = 0 Then
			Return
		End If

		If bCheckPublishser Then
			If cmbISOCode.SelectedItem Is Nothing Then
				bIsoSectionFound = True
			Else
				' Selected item's ItemData matches the typed text, ignoring case, so the entry
				' already exists and nothing is appended.
				If CStr(CType(cmbISOCode.SelectedItem, ValueDescriptionPair).ItemData).ToLower = cmbISOCode.Text.ToLower Then
					Return
				Else
					bIsoSectionFound = True
				End If
			End If
			If Not bIsoSectionFound Then
				'Check whether the entry is existing
				For i As Integer = 0 To cmbISOCode.Items.Count - 1
					If CStr(CType(cmbISOCode.Items(i), ValueDescriptionPair).ItemData).ToLower = cmbISOCode.Text.ToLower Then
						'The same publisher name has been added by anyother method like FASTSTAT.
						Return
					End If
				Next
			End If

			'Appen new Publisher Entry
			Dim mIniFileReader As New DI5_IniFileReader(gsCountryISoCode_Filename)
			' Key and value are both the typed text wrapped in single quotes.
			mIniFileReader.SetIniValue(gsIsoCodeSection, "'" & cmbISOCode.Text & "'", "'" & cmbISOCode.Text & "'")
			mIniFileReader.OutputFilename = gsCountryISoCode_Filename
			mIniFileReader.Save()
			mIniFileReader = Nothing
			cmbISOCode.Items.Add(New ValueDescriptionPair(RemoveQuotes(cmbISOCode.Text), RemoveQuotes(cmbISOCode.Text.ToLower)))

		Else
            Dim oXmlTextRdr As XmlTextReader = New XmlTextReader(gsCountryISoCode_Filename)
            ' Setting the resolver to Nothing stops the reader from loading external resources
            ' such as DTDs.
            oXmlTextRdr.XmlResolver = Nothing

            cmbISOCode.Items.Clear()
            Try
            Do While oXmlTextRdr.Read
                If oXmlTextRdr.HasAttributes And oXmlTextRdr.NodeType = XmlNodeType.Element Then
                    Try
                        ' Skips the section element whose first attribute is iso. Each item
                        ' becomes a pair built from its second attribute and its first.
                        If oXmlTextRdr.Item(0).ToLower <> "iso" Then
                            cmbISOCode.Items.Add(New ValueDescriptionPair(oXmlTextRdr.Item(1), oXmlTextRdr.Item(0)))
                        End If
                    Catch ex As Data.ConstraintException

                    End Try
                End If
            Loop
            Finally
            oXmlTextRdr.Close()
            End Try
            oXmlTextRdr = Nothing
            If cmbISOCode.Items.Count >= 0 Then
                ' Leaves no entry preselected; the title and year are also cleared below.
                cmbISOCode.SelectedIndex = -1
            End If
            txtTitle.Text = ""
            txtYear.Text = ""
        End If

    End Sub

    Private Function BValidateValue() As Boolean
		' Only the title and year are trimmed, so a publisher made only of spaces counts as
		' filled.
		If cmbISOCode.Text.Length = 0 Or txtTitle.Text.Trim.Length = 0 Or txtYear.Text.Trim.Length = 0 Then
			Return False
		Else
			Return True
		End If
	End Function

	Private Sub ReadAndWrite_ISOCode()
		Dim oXmlDoc As New XmlDocument
		Dim oTextWriter As XmlTextWriter
		Dim oTextReader As XmlTextReader
		Dim sTempFilename As String
		Dim bReadOk As Boolean = False

		If gsCountryISoCode_Filename.Length = 0 Then
			Return
		End If

		Cursor = System.Windows.Forms.Cursors.WaitCursor

		'Read data from Xml config file.
		Try
            oTextReader = New XmlTextReader(gsCountryISoCode_Filename)
            oTextReader.XmlResolver = Nothing
            ' The new copy is built beside the temp folder path under the same file name, so the
            ' original file stays untouched until the copy is complete.
            sTempFilename = gsTempFldrPath & Path.GetFileName(gsCountryISoCode_Filename)
			oTextWriter = New XmlTextWriter(sTempFilename, Nothing)
			oTextWriter.Formatting = Formatting.Indented

			' XML declaration
			oTextWriter.WriteStartDocument()
			' Insert Root node
			oTextWriter.WriteStartElement("sections")
            ' The comment element has no attributes, so later reads, which only look at elements
            ' with attributes, ignore it.
            oTextWriter.WriteElementString("comment", "Country ISO CODes")

			' Insert Section
			oTextWriter.WriteStartElement("section")
			oTextWriter.WriteAttributeString("name", "iso")

			Do While oTextReader.Read
				If oTextReader.HasAttributes And oTextReader.NodeType = XmlNodeType.Element Then
                    ' Existing items are copied with key and value upper-cased, and the iso
                    ' section element is left out because it is written anew above.
                    If oTextReader.Item(0).ToString.ToUpper <> "ISO" Then
                        oTextWriter.WriteStartElement("item")
                        oTextWriter.WriteAttributeString("key", oTextReader.Item(0).ToString.ToUpper)
                        oTextWriter.WriteAttributeString("value", oTextReader.Item(1).ToString.ToUpper)
                        oTextWriter.WriteEndElement()
                    End If
				End If
			Loop

			' The typed code is appended on every save, even when the same key is already in the
			' file.
			oTextWriter.WriteStartElement("item")
			oTextWriter.WriteAttributeString("key", RemoveQuotes(cmbISOCode.Text.ToUpper))
			oTextWriter.WriteAttributeString("value", RemoveQuotes(cmbISOCode.Text.ToUpper))

			' Closes the new item. The next two calls close the section and then the sections
			' root.
			oTextWriter.WriteEndElement()

			' Close the document root element
			oTextWriter.WriteEndElement()
			oTextWriter.WriteEndElement()

			' Set only after the whole copy has been written, so a failed read leaves the original
			' file in place.
			bReadOk = True
		Catch eEx As Exception
			ShowErrorMessage(eEx)
		Finally
			If oTextReader IsNot Nothing Then oTextReader.Close()
			oTextReader = Nothing
			If oTextWriter IsNot Nothing Then oTextWriter.Close()
            If oTextWriter IsNot Nothing Then oTextWriter.Close()
        End Try

		'Saving configuration file
		Try
			If bReadOk Then
			' The original is deleted before the move, so a failed move leaves only the temp copy
			' and shows the error.
			If File.Exists(gsCountryISoCode_Filename) Then
				System.IO.File.Delete(gsCountryISoCode_Filename)
			End If
			System.IO.File.Move(sTempFilename, gsCountryISoCode_Filename)
			End If
		Catch eEx As Exception
			ShowErrorMessage(eEx)
		End Try
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub ApplyLanguageSettings()
		' Captions and tooltips come from keys in the language file.
		Dim oXmlDoc As XmlDocument = GetLanguageFile()


        Me.Text = GetLngStringValue(oXmlDoc, "ADDSOURCE")
        lblPublisher.Text = GetLngStringValue(oXmlDoc, "PUBLISHER")
        lblTitle.Text = GetLngStringValue(oXmlDoc, "TITLE")
        lblYear.Text = GetLngStringValue(oXmlDoc, "YEAR")

		Dim toolTip1 As New ToolTip
        toolTip1.SetToolTip(btnOK, GetLngStringValue(oXmlDoc, "OK"))
        toolTip1.SetToolTip(btnCancel, GetLngStringValue(oXmlDoc, "CANCEL"))

		' For right-to-left layouts, each label and input also gets right-to-left text.
		If RTL Then
			cmbISOCode.RightToLeft = Windows.Forms.RightToLeft.Yes
			lblPublisher.RightToLeft = Windows.Forms.RightToLeft.Yes
			lblTitle.RightToLeft = Windows.Forms.RightToLeft.Yes
			lblYear.RightToLeft = Windows.Forms.RightToLeft.Yes
			txtTitle.RightToLeft = Windows.Forms.RightToLeft.Yes
			txtYear.RightToLeft = Windows.Forms.RightToLeft.Yes
		End If
	End Sub

End Class
