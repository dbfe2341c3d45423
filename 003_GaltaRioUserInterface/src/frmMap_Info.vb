' Shows the metadata of one indicator, area or source in a tabbed form, opening the tab that
' matches the element type given to the constructor. On load it sets up a query object and picks
' the query language: the app language if the database lists it, otherwise the language flagged as
' default. It then fetches the element's metadata XML and writes it to md.xml in the temp folder.
' If an XSLT exists, it also writes md.xsl and an md.html page whose script transforms one with
' the other, and the browser control opens the page; otherwise it opens the raw XML. Areas also
' get their shape drawn as a PNG in the picture box, and Print shows only once the browser holds a
' document.
Imports GaltaRio.UserInterface.Mapping

Public Class frmMap_Info
	Inherits RTLForm

	''' <summary>
	''' The element id is used for the metadata and XSLT lookups and, for areas, as the base name of
	''' the extracted shape file and its PNG.
	''' </summary>
	Private miElementNId As Integer
	Private meElementType As ElementType
	Private moQueries As DI5_DAQuery.Queries
	Private msAreaId As String
	Private msAreaName As String
	Private mbNoXML As Boolean

	''' <summary>
	''' Values start at 1, but SetMetadataInfo maps Indicator, Area and Source to tab indices 0, 1
	''' and 2.
	''' </summary>
	Public Enum ElementType
		Indicator = 1
		Area
		Source
		All
	End Enum

	''' <summary>
	''' sExtraInfo is read as "areaId,areaName", so "A01,North" sets the id to "A01" and the name to
	''' "North". Text without a comma sets only the id, and anything after a second comma is
	''' ignored.
	''' </summary>
	Public Sub New(ByVal iElementNId As Integer, ByVal eElementType As ElementType, Optional ByVal sExtraInfo As String = "")
		MyBase.New()
		miElementNId = iElementNId
		meElementType = eElementType
		If (sExtraInfo.Length > 0) Then
			Dim sParts() As String = sExtraInfo.Split(CType(",", Char))
			msAreaId = sParts(0)
			If sParts.Length > 1 Then
				msAreaName = sParts(1)
			End If
		End If

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		If gbRTL = True Then
			' Mirroring is applied after InitializeComponent because the controls exist only from
			' then on.
			Me.Mirrored = gbRTL
			pnlInfo.Mirrored = gbRTL
			tcInfo.Mirrored = gbRTL
			tcInfo.RightToLeft = RightToLeft.Yes
		End If
	End Sub

	Private Sub frmMap_Info_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		lblInfo.Text = ""
		lblSubtitle.Text = ""
		tcInfo.Enabled = False
		'required Queries object
		moQueries = New DI5_DAQuery.Queries
		moQueries.Language = gsAppLngCode
		' The prefix must be set first because GetDefaultLanguages takes it as an argument.
		moQueries.TablePrefix = goMap_DB.ExecuteScalar(moQueries.Import_Prefix)
		Dim dvDefLngs As DataView = goMap_DB.ExecuteDataset(moQueries.GetDefaultLanguages(moQueries.TablePrefix, True)).Tables(0).DefaultView
		' If the app language is missing and no row is flagged default, Language keeps the app
		' language set above.
		If dvDefLngs.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
			Dim dr() As DataRow = dvDefLngs.Table.Select("Language_Default = true")
			If dr.Length > 0 Then
				moQueries.Language = dr(0)("Language_Code")
			End If
		Else
			moQueries.Language = gsAppLngCode
		End If
		' Runs before the captions are localized and needs moQueries fully configured.
		SetMetadataInfo()

		'Fills the labels from the language file.
		Dim xmlLangDoc As System.Xml.XmlDocument = AppGeneral2.GetLanguageFile("")
		Me.Text = AppGeneral2.GetLngStringValue(xmlLangDoc, "INFORMATION")
		tpIndicator.Text = AppGeneral2.GetLngStringValue(xmlLangDoc, "INDICATOR")
		tpArea.Text = AppGeneral2.GetLngStringValue(xmlLangDoc, "AREA")
		tpSource.Text = AppGeneral2.GetLngStringValue(xmlLangDoc, "SOURCECOMMON")
		Me.Text = AppGeneral2.GetLngStringValue(xmlLangDoc, "INFORMATION")

		' The tooltip is held as Object, so the SetToolTip calls are late bound.
		Dim tt As Object = New System.Windows.Forms.ToolTip
		tt.SetToolTip(Me.cmdOK, AppGeneral2.GetLngStringValue(xmlLangDoc, "OK"))
		tt.SetToolTip(Me.cmdPrint, AppGeneral2.GetLngStringValue(xmlLangDoc, "PRINT"))
		xmlLangDoc = Nothing
	End Sub

	Private Sub SetMetadataInfo()
		Dim sMDType As String
		Dim dt As System.Data.DataTable
		Dim v As Object = 0
		Dim e As Object = ""

		' Each case fixes the metadata type code and the tab to open.
		Select Case meElementType
			Case ElementType.Indicator
				sMDType = "I"
				tcInfo.SelectedIndex = 0
			Case ElementType.Area
				sMDType = "A"
				lblInfo.Text = msAreaId
				lblSubtitle.Text = msAreaName
				ShowMapOfSelectedArea()
				tcInfo.SelectedIndex = 1
			Case ElementType.Source
				sMDType = "S"
				tcInfo.SelectedIndex = 2
		End Select

		' The first cell of the first row holds the XML. A null or blank value sets mbNoXML and
		' returns before the Print button's visibility is updated.
		dt = goMap_DB.ExecuteDataset(moQueries.GetMetadataInfo(sMDType, miElementNId)).Tables(0)
		If Not IsNothing(dt) Then
			If dt.Rows.Count > 0 Then
				If IsDBNull(dt.Rows(0).Item(0)) = True Then
					mbNoXML = True
					'No XML to Display 
					Exit Sub
				Else
					If dt.Rows(0).Item(0).ToString.Trim.Length = 0 Then
						'Also No XML to Display
						mbNoXML = True
						Exit Sub
					Else
						mbNoXML = False
						'XML Exists write to File
						Dim sXML As String = dt.Rows(0).Item(0)
						' The fixed file names in the temp folder are overwritten each time the
						' form opens.
						Dim sw As New System.IO.StreamWriter(gsFldrTemp & "/md.xml")
						sw.Write(sXML)
						sw.Close()
						sw = Nothing
						sXML = ""

						dt = Nothing
						dt = goMap_DB.ExecuteDataset(moQueries.GetXSLT(sMDType, miElementNId)).Tables(0)

						' Without an XSLT row, the raw XML is shown and Tag is set to -1.
						If IsNothing(dt) Then
							Try
								wbInfo.Navigate(gsFldrTemp & "/md.xml", v, e, e, e)
								wbInfo.Tag = -1
							Catch ex As Exception
								Console.Write(ex.Message)
							End Try
						Else
							If dt.Rows.Count = 0 Then
								Try
									wbInfo.Navigate(gsFldrTemp & "/md.xml", v, e, e, e)
									wbInfo.Tag = -1
								Catch ex As Exception
									Console.Write(ex.Message)
								End Try
							Else
								Dim sXSL As String = dt.Rows(0).Item("XSLT_Text")
								sw = New System.IO.StreamWriter(gsFldrTemp & "/md.xsl")
								sw.Write(sXSL)
								sw.Close()
								sw = Nothing

								' The page loads md.xml and md.xsl by relative name, so it must be
								' written to the same folder as them. The transform runs in page
								' script through the MSXML ActiveX object.
								sw = New System.IO.StreamWriter(gsFldrTemp & "/md.html")
								sw.WriteLine("<html>")
								sw.WriteLine("<body><script type=" & Chr(34) & "text/javascript" & Chr(34) & ">")
								sw.WriteLine("var xml = new ActiveXObject(" & Chr(34) & "Microsoft.XMLDOM" & Chr(34) & ")")
								sw.WriteLine("xml.async = false")
								sw.WriteLine("xml.load(" & Chr(34) & "md.xml" & Chr(34) & ")")
								sw.WriteLine("var xsl = new ActiveXObject(" & Chr(34) & "Microsoft.XMLDOM" & Chr(34) & ")")
								sw.WriteLine("xsl.async = false")
								sw.WriteLine("xsl.load(" & Chr(34) & "md.xsl" & Chr(34) & ")")
								sw.WriteLine("document.write(xml.transformNode(xsl))</script></body>")
								sw.WriteLine("</html>")
								sw.Close()
								sw = Nothing

								Try
									wbInfo.Navigate(gsFldrTemp & "/md.html", v, e, e, e)
									' Tag keeps the id of the XSLT in use, with -1 meaning raw
									' XML.
									wbInfo.Tag = dt.Rows(0).Item("XSLT_NId")
								Catch ex As Exception
									' If opening the page throws, the raw XML is tried instead.
									Try
										wbInfo.Navigate(gsFldrTemp & "/md.xml", v, e, e, e)
										wbInfo.Tag = -1
									Catch inner As Exception
										Console.Write(inner.Message)
									End Try
									Console.Write(ex.Message)
								End Try
							End If
						End If
					End If
				End If
			End If
		End If

		If Not wbInfo.Document Is Nothing Then
			cmdPrint.Visible = True
		Else
			cmdPrint.Visible = False
		End If
	End Sub

	Private Sub ShowMapOfSelectedArea()
		Dim fs As System.IO.FileStream
		Dim ex As Exception
		' When extraction fails, the picture box is left unchanged.
		If AppGeneral2.ExtractMapFile(goMap_DB, moQueries.TablePrefix, miElementNId, gsFldrTemp, miElementNId.ToString) = True Then
			Dim oMap As Map = New Map
			oMap.Width = picMap.Width
			oMap.Height = picMap.Height
			oMap.Layers.AddShapeFile(gsFldrTemp, miElementNId.ToString)
			Dim l As Layer = oMap.Layers.Item(0)
			' A transparent fill with a black border draws the area as an outline only.
			l.FillColor = Color.Transparent
			l.BorderColor = Color.Black
			l = Nothing

			' Zooms so the whole shape fits the picture box size set above.
			oMap.SetFullExtent()

			Try
				oMap.GetMapImage(gsFldrTemp, miElementNId.ToString, "png", True)
				oMap.Dispose()

				fs = New System.IO.FileStream(gsFldrTemp & "/" & miElementNId.ToString & ".png", System.IO.FileMode.Open, System.IO.FileAccess.Read)
				' The image is copied into a new Bitmap because Image.FromStream needs its stream
				' for the image's lifetime, and the stream is closed just after.
				Using img As Image = Image.FromStream(fs)
					picMap.Image = New Bitmap(img)
				End Using
				fs.Close()
				fs.Dispose()
			Catch ex
				' do nothing 
			End Try
		End If
	End Sub

	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub

	Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
		Try
			If Not wbInfo.Document Is Nothing Then
				' Shows the print dialog, and any error from printing is swallowed.
				wbInfo.ExecWB(SHDocVw.OLECMDID.OLECMDID_PRINT, SHDocVw.OLECMDEXECOPT.OLECMDEXECOPT_PROMPTUSER)
			End If
		Catch ex As Exception
		End Try
	End Sub
End Class
