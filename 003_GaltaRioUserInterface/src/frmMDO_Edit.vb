' Shows an editing dialog for one element's metadata and saves the result to the metadata
' database. The dialog has two modes. For type "IC" it edits rich text held in md.rtf in the temp
' folder. For "I", "A" and "S" it hosts the metadata editor control on md.xml and md.xsl. The Load
' handler picks the query language and sets up the chosen mode. OK writes back either the RTF text
' or, through UpdateXML, the XML, its XSLT and the element-to-XSLT link. Cancel deletes icon rows
' that the editor reports as added.
Option Explicit On

'[dd/mm/yy]
'14/11/06   frmMDO_Edit class added. This form is designed as a generic form to handle Indicator,Map & Sourdce xml file editing. 
Public Class frmMDO_Edit
    Inherits RTLForm

#Region "Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="iElementId">Element Nid.We wll decide what element (ind,map or source) on its basisis has been passed</param>
    ''' <remarks>
    ''' </remarks>
    Public Sub New(ByVal iElementId As Integer, ByVal sElementType As String, Optional ByVal iXsltNId As Integer = -1, Optional ByVal bNoXml As Boolean = False)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        miElementNId = iElementId
        ' The arguments are stored before InitializeComponent runs. The Load handler reads them
        ' later to choose the mode and the templates.
        msElementType = sElementType
        miXsltNId = iXsltNId
        mbNoXml = bNoXml
        InitializeComponent()
        ' Mirroring is set after InitializeComponent because the panels and the editor control
        ' exist only from that point.
        If gbRTL = True Then
            Me.Mirrored = gbRTL
            ssPanelBottom.Mirrored = gbRTL
            pnlXmlEditor.Mirrored = gbRTL
            DI5_MetaDataEditor.di_prp_RTL = True
        End If
        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region "Private variables"

    Private miElementNId As Integer
    Private msElementType As String
    ''' <summary>
    ''' This holds the editor's element type code: "MI", "MA" or "MS". It is set only in the Load
    ''' handler for "I", "A" and "S", so it stays Nothing for "IC". DeleteImage uses it to limit
    ''' which Icons rows are deleted.
    ''' </summary>
    Private msMDElementType As String
    Private miXsltNId As Integer = -1
    ''' <summary>
    ''' UpdateXML loads the saved editor XML into this document, then serialises it for the
    ''' database.
    ''' </summary>
    Private moxmldoc As New Xml.XmlDocument
    Private mbSupressChange As Boolean
    Private mbNoXml As Boolean
    Private miTagCtr As Integer
    Private moMD_Queries As New DI5_DAQuery.Queries
    Private miColXsltNId As New ArrayList
#End Region

    Private Sub frmMDO_Edit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim loMDVerDs As DataSet
        Dim loMDVerDv As DataView

        ' The table prefix is read first because the language query and the editor both use it.
        moMD_Queries.TablePrefix = CStr(goMD_DB.ExecuteScalar(goDA_Queries.Import_Prefix))
        loMDVerDs = goMD_DB.ExecuteDataset(moMD_Queries.GetDefaultLanguages(moMD_Queries.TablePrefix, True))
        ' The language is chosen in this order: the application's language code if the database
        ' lists it, otherwise the first row flagged Language_Default. If neither exists, the
        ' Language property is left unchanged.
        loMDVerDv = loMDVerDs.Tables(0).DefaultView
        'get language code
        If loMDVerDv.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
            'Nop matching language found in database
            'find the default language
            Dim loDvDefLanguage() As DataRow = loMDVerDv.Table.Select("Language_Default = true")
            If loDvDefLanguage.Length > 0 Then
                'A default language found in sampleinfo.Use this language for databse access
                moMD_Queries.Language = CStr(loDvDefLanguage(0).Item("Language_Code"))
            Else
                'NO default language found use current selected users language code
            End If
        Else
            moMD_Queries.Language = gsAppLngCode
        End If
        'load language string
        ApplyLanguageString()

        ' Type "IC" uses the rich text box and skips all of the XML editor setup below.
        If msElementType = "IC" Then
            rtbInfo.BringToFront()
            rtbInfo.Clear()

            If IO.File.Exists(gsFldrTemp & "/md.rtf") Then
                ' A file that cannot be read as RTF is ignored, which leaves the box empty.
                Try
                    rtbInfo.LoadFile(gsFldrTemp & "/md.rtf")
                Catch ex As Exception

                End Try
            End If

        Else
            pnlXmlEditor.BringToFront()
            ' With no existing XML, the blank template for the type overwrites md.xml. If the
            ' template file is missing, whatever md.xml is already in the temp folder is used.
            If mbNoXml = True Then

                Select Case msElementType
                    Case "I"
                        If IO.File.Exists(gsFldrTemplates & "/Metadata/XML/Ind.xml") Then
                            System.IO.File.Copy(gsFldrTemplates & "/Metadata/XML/Ind.xml", gsFldrTemp & "/md.xml", True)
                        End If
                    Case "A"
                        If IO.File.Exists(gsFldrTemplates & "/Metadata/XML/Map.xml") Then
                            System.IO.File.Copy(gsFldrTemplates & "/Metadata/XML/Map.xml", gsFldrTemp & "/md.xml", True)
                        End If
                    Case "S"
                        If IO.File.Exists(gsFldrTemplates & "/Metadata/XML/Src.xml") Then
                            System.IO.File.Copy(gsFldrTemplates & "/Metadata/XML/Src.xml", gsFldrTemp & "/md.xml", True)
                        End If
                End Select

            End If
            ' The editor always works on fixed file names in the temp folder. UpdateXML later
            ' reads the same files back through these properties.
            DI5_MetaDataEditor.di_prp_Language = gsAppLngCode
            DI5_MetaDataEditor.di_prp_XMLFile = gsFldrTemp & "/md.xml"
            DI5_MetaDataEditor.di_prp_XSLTFile = gsFldrTemp & "/md.xsl"
            DI5_MetaDataEditor.di_prp_ElementNId = CStr(miElementNId)
            DI5_MetaDataEditor.di_prp_TablePrefix = moMD_Queries.TablePrefix
            DI5_MetaDataEditor.di_prp_Connection = goMD_DB

            ' Each type gets its own mask file and element code. Any other type leaves the mask
            ' and the element type unset.
            Select Case msElementType
                Case "I"
                    DI5_MetaDataEditor.di_prp_Mask = gsFldrTemplates & "/Metadata/Mask/IndMask.xml"
                    DI5_MetaDataEditor.di_prp_ElementType = "MI"
                    msMDElementType = "MI"
                Case "A"
                    DI5_MetaDataEditor.di_prp_Mask = gsFldrTemplates & "/Metadata/Mask/MapMask.xml"
                    DI5_MetaDataEditor.di_prp_ElementType = "MA"
                    msMDElementType = "MA"
                Case "S"
                    DI5_MetaDataEditor.di_prp_Mask = gsFldrTemplates & "/Metadata/Mask/SrcMask.xml"
                    DI5_MetaDataEditor.di_prp_ElementType = "MS"
                    msMDElementType = "MS"
            End Select

        End If


    End Sub
    'load language strings
    Private Sub ApplyLanguageString()
        Dim loTTp As Object
        Dim ldoc As Xml.XmlDocument
        ' All captions come from one language document. Each key is looked up by name, so a new
        ' editor caption needs a matching entry in that file.
        ldoc = AppGeneral2.GetLanguageFile("")

        DI5_MetaDataEditor.di_prp_CaptionForm = AppGeneral2.GetLngStringValue(ldoc, "FORM")
        DI5_MetaDataEditor.di_prp_CaptionSource = AppGeneral2.GetLngStringValue(ldoc, "SOURCECOMMON")
        DI5_MetaDataEditor.di_prp_CaptionXSLT = AppGeneral2.GetLngStringValue(ldoc, "XSLT")
        DI5_MetaDataEditor.di_prp_CaptionPreview = AppGeneral2.GetLngStringValue(ldoc, "PREVIEW")
        DI5_MetaDataEditor.di_prp_CaptionData = AppGeneral2.GetLngStringValue(ldoc, "DATA")
        DI5_MetaDataEditor.di_prp_CaptionAttribute = AppGeneral2.GetLngStringValue(ldoc, "ATTRIBUTES")
        DI5_MetaDataEditor.di_prp_CaptionGrid = AppGeneral2.GetLngStringValue(ldoc, "GRID")
        DI5_MetaDataEditor.di_prp_CaptionFirst = AppGeneral2.GetLngStringValue(ldoc, "FIRST")
        DI5_MetaDataEditor.di_prp_CaptionPrevious = AppGeneral2.GetLngStringValue(ldoc, "PREVIOUS")
        DI5_MetaDataEditor.di_prp_CaptionNext = AppGeneral2.GetLngStringValue(ldoc, "NEXT")
        DI5_MetaDataEditor.di_prp_CaptionLast = AppGeneral2.GetLngStringValue(ldoc, "LAST")
        DI5_MetaDataEditor.di_prp_CaptionLocalUrl = AppGeneral2.GetLngStringValue(ldoc, "LOCAL_URL")
        DI5_MetaDataEditor.di_prp_CaptionWebUrl = AppGeneral2.GetLngStringValue(ldoc, "WEB_URL")
        DI5_MetaDataEditor.di_prp_CaptionURL = AppGeneral2.GetLngStringValue(ldoc, "URL")
        DI5_MetaDataEditor.di_prp_CaptionOk = AppGeneral2.GetLngStringValue(ldoc, "OK")
        DI5_MetaDataEditor.di_prp_CaptionCancel = AppGeneral2.GetLngStringValue(ldoc, "CANCEL")
        DI5_MetaDataEditor.di_prp_CaptionBrowse = AppGeneral2.GetLngStringValue(ldoc, "BROWSE")
        DI5_MetaDataEditor.di_prp_CaptionBrowseToolTip = AppGeneral2.GetLngStringValue(ldoc, "BROWSE_IMAGE")
        Me.Text = AppGeneral2.GetLngStringValue(ldoc, "EDIT")

        ' The tooltips reuse the OK and CANCEL strings that the editor buttons also use.
        loTTp = New System.Windows.Forms.ToolTip
        loTTp.SetToolTip(Me.cmdOK, AppGeneral2.GetLngStringValue(ldoc, "OK"))
        loTTp.SetToolTip(Me.cmdCancel, AppGeneral2.GetLngStringValue(ldoc, "CANCEL"))

        ldoc = Nothing
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        If msElementType = "IC" Then
            ' The box is saved to disk and then read back as text. This stores the RTF markup
            ' itself in the database, not the plain text.
            rtbInfo.SaveFile(gsFldrTemp & "/md.rtf")
            Dim loReader As New System.IO.StreamReader(gsFldrTemp & "/md.rtf")
            Dim sRtfInfo As String = loReader.ReadToEnd
            loReader.Close()
            loReader = Nothing
            ' This drops the last character of the file text. An empty file would make Length - 1
            ' negative and the call would throw.
            sRtfInfo = sRtfInfo.Substring(0, sRtfInfo.Length - 1)
            ' Single quotes are doubled, as SQL string literals require. The same is done for the
            ' XML and the XSLT in UpdateXML.
            sRtfInfo = sRtfInfo.Replace("'", "''")
            goMD_DB.ExecuteNonQuery(moMD_Queries.UpdateMetadataInfo(miElementNId, msElementType, sRtfInfo))
        Else
            UpdateXML()
        End If
        Me.Close()

    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        ' Cancel writes nothing. It only removes the icon rows that the editor reports as added
        ' during this session.
        Me.Close()
        'If image entries are added into the database delete them
        DeleteImage()
    End Sub


    Private Sub UpdateXML()
        'update metadata info
        Dim msXml As String = ""
        Dim loDt As System.Data.DataTable
        Dim msXsltType As String = ""
        Dim msXsltxml As String = ""
        Dim moxmlXSLT As Xml.XmlDocument
        Dim miXsltNId As Integer = -1

        ' The editor must save first so that the XML and XSLT files on disk hold the current edits
        ' before they are read.
        DI5_MetaDataEditor.di_met_Save()

        If IO.File.Exists(DI5_MetaDataEditor.di_prp_XMLFile) Then

            Try
                ' If the saved XML does not parse, a warning is shown and the method returns
                ' before any database write.
                moxmldoc.Load(DI5_MetaDataEditor.di_prp_XMLFile)
            Catch ex As Exception
                'An Error occured while loading the XML file.The file is invalid
                ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                Exit Sub
            End Try

            msXml = moxmldoc.OuterXml
            msXml = msXml.Replace("'", "''")
            goMD_DB.ExecuteNonQuery(moMD_Queries.UpdateMetadataInfo(miElementNId, msElementType, msXml))

            'update xslt autogen

            moxmlXSLT = New Xml.XmlDocument()

            ' This maps the element type to the XSLT type key used in the XSLT table. Any other
            ' type leaves the key as "".
            Select Case msElementType
                Case "I"
                    msXsltType = "IND"
                Case "A"
                    msXsltType = "MAP"
                Case "S"
                    msXsltType = "SRC"
            End Select

            If IO.File.Exists(DI5_MetaDataEditor.di_prp_XSLTFile) Then

                Try
                    moxmlXSLT.Load(DI5_MetaDataEditor.di_prp_XSLTFile)
                    msXsltxml = ""
                    msXsltxml = moxmlXSLT.OuterXml
                    msXsltxml = msXsltxml.Replace("'", "''")
                    ' This upserts the XSLT by type. With no row, the XSLT is inserted and its id
                    ' is taken from @@Identity. With a row whose XSLT_NId is 7, the XSLT is
                    ' updated and 7 is used. Any exception here is swallowed. That leaves the
                    ' local id at -1, and the link below is then written with -1.
                    loDt = goMD_DB.ExecuteDataset(moMD_Queries.GetXSLT(msXsltType)).Tables(0)
                    If IsNothing(loDt) OrElse loDt.Rows.Count = 0 Then
                        'insert into Xslt TABLE
                        goMD_DB.ExecuteNonQuery(moMD_Queries.InsertXslt(msXsltxml, msXsltType))
                        miXsltNId = CInt(goMD_DB.ExecuteScalar("SELECT @@Identity"))
                    Else
                        'update
                        goMD_DB.ExecuteNonQuery(moMD_Queries.UpdateXslt(msXsltxml, msXsltType))
                        miXsltNId = CInt(loDt.Rows(0).Item("XSLT_NId"))
                    End If

                Catch ex As Exception

                End Try
            End If

            loDt = Nothing
            ' This upserts the link between this element and the XSLT id from above. The local
            ' miXsltNId shadows the field of the same name, so the id given to the constructor is
            ' not used here.
            loDt = goMD_DB.ExecuteDataset(moMD_Queries.GetXSLT(msElementType, CStr(miElementNId))).Tables(0)
            If loDt.Rows.Count = 0 Then
                'insert
                goMD_DB.ExecuteNonQuery(moMD_Queries.InsertElementXslt(miElementNId, msElementType, miXsltNId))
            Else
                'updsate
                goMD_DB.ExecuteNonQuery(moMD_Queries.UpdateElementXslt(miElementNId, msElementType, miXsltNId))
            End If
            loDt = Nothing
        End If
    End Sub

    ''' <summary>
    ''' DI5_MetaDataEditor.di_prp_ImageNids is a comma-separated id list, and each entry that parses
    ''' as an integer after trimming is deleted. For example, "12, x,15" deletes icons 12 and 15 and
    ''' skips "x". An exception stops the loop and is swallowed, so later ids are not deleted.
    ''' </summary>
    Private Sub DeleteImage()
        'delete all the images added into the database.
        Dim sImageNid As String = DI5_MetaDataEditor.di_prp_ImageNids
        Dim arrImages() As String = sImageNid.Split(","c)
        Dim loDt As DataTable
        Dim iResult As Integer
        Dim iImageNId As Integer

        Try
            iResult = 0
            For iCnt As Integer = 0 To arrImages.Length - 1

                If Integer.TryParse(arrImages(iCnt).Trim(), iImageNId) Then
                    ' The delete also matches Element_Type. This means only icons stored under
                    ' this form's editor element type are removed.
                    iResult = goMD_DB.ExecuteNonQuery("DELETE FROM " & moMD_Queries.TablePrefix & "Icons where Element_Type = '" & msMDElementType & "' and Icon_NId = " & iImageNId.ToString())
                End If

            Next
            Exit Sub
        Catch ex As Exception

        Finally
            If Not IsNothing(loDt) Then
                loDt.Dispose()
                loDt = Nothing
            End If
        End Try
    End Sub

End Class
