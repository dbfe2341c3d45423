' Builds an online gallery from a list of Excel workbooks: each one gets a web-archive copy and an
' .xls copy in a presentations folder, a 125x125 GIF thumbnail in an images folder, and its words
' indexed into bucketed keyword XML files. DestinationFolder and FileNames must be set first.
' InitializeFolder wipes the destination and copies in the web template, so it has to run before
' StartBuild, not after. StartBuild recreates the output folders and processes the files in order.
' It then writes filenames.js, whose array positions are the file ids stored in the keyword XML.
' Thumbnails come either from the Windows shell's IExtractImage or, for map workbooks, from a
' shape copied through the clipboard.
Imports System
Imports System.IO
Imports System.Drawing
Imports System.Runtime.InteropServices


#Region "Shell Interop declarations"

#Region "Structure SHITEMID"

''' <summary>
''' The SHITEMID structure's only field, cb, specifies the size of 
''' ID in bytes, including cb itself. The actual item identifier id is 
''' specified a variable-length SHITEMID structure. 
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
    Friend Structure SHITEMID
        Public cb As UInt16  ' Size of the ID (including cb itself)
        Public cb2 As UInt32  ' Size of the ID (including cb itself)
    End Structure

#End Region

#Region "Structure ITEMIDLIST"

''' <summary>
''' The ITEMIDLIST structure contains a list of item identifiers. The list is usually only 
''' "transient" (that is, the shell passes the ITEMIDLIST structure to an application but 
''' the shell does not allocate it). However, some Shell functions return the ITEMIDLIST 
''' structure that the SHGetSpecialFolderLocation function returns is allocated by the 
''' shell. Therefore, any application that receives a
''' ITEMIDLIST structure from the shell must use the IMalloc interface to free the structure.
'''
''' Its one field is the first of these ids.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
    Friend Structure ITEMIDLIST    ' See also PIDL type; P="pointer to" 
        Public mkid As SHITEMID
    End Structure

#End Region

#Region "Enum SIGDN"

''' <summary>
''' The desired display name. For more details, see IShellItem::GetDisplayName.
''' </summary>
<System.FlagsAttribute()> _
Friend Enum SIGDN As UInt32
    ''' <summary>
    '''Returns the display name relative to the desktop. If the item is 
    '''in the file system, this call succeeds only if the item is a child folder. 
    '''Otherwise,this call fails. You should only use this format for items in the 
    '''file system. If you are working with items that might not be in the file system, 
    '''you should call GetDisplayName iteratively starting with SIGDN_PARENTRELATIVEPARSING 
    '''until you reach the item you are interested in.
    ''' <example>
    ''' C:\Program Files\Microsoft
    ''' </example>
    ''' </summary>
    SIGDN_DESKTOPABSOLUTEEDITING = &H8004C000UI
    ''' <summary>
    ''' Returns the parsing name relative to the desktop. Note that the parsing 
    ''' name is the path that is used by IShellFolder to retrieve an item. If the item is 
    ''' an item in the file system, this call succeeds only if the item is a child item.
    ''' Otherwise, this call fails.You should only use this format for items in the file 
    ''' system. If you are working with items that might not be in the file system, you should 
    ''' call GetDisplayName iteratively starting with SIGDN_PARENTRELATIVEPARSING until you 
    ''' reach the item you are interested in.
    ''' Not supported for Shell namespace items.
    ''' <example>
    '''  C:\Program Files\Microsoft Office
    ''' </example>
    ''' </summary>
    SIGDN_DESKTOPABSOLUTEPARSING = &H80028000UI
    ''' <summary>
    '''Returns the display name relative to a parent folder. 
    '''Supported for Shell namespace items.
    ''' <example>
    '''  Microsoft Office (if the parent folder is C:\Program Files)
    '''</example>
    ''' </summary>
    SIGDN_PARENTRELATIVEEDITING = &H80031001UI
    ''' <summary>
    ''' Returns the parsing name relative to a parent folder. Not supported 
    ''' for Shell namespace items.
    ''' <example>
    ''' Microsoft Office (if the parent folder is C:\Program Files)
    ''' </example>
    ''' </summary>
    SIGDN_PARENTRELATIVEPARSING = &H80018001UI
    ''' <summary>
    ''' Returns the simple, friendly name of the item.
    ''' </summary>
    SIGDN_NORMALDISPLAY = 0
    ''' <summary>
    ''' Not supported for file system items. Use the GetDisplayName method instead. 
    ''' </summary>
    SIGDN_PARENTRELATIVE = &H80080001UI
    ''' <summary>
    ''' Not supported for file system items. Use the GetDisplayName method instead. 
    ''' </summary>
    SIGDN_PARENTRELATIVEFORADDRESSBAR = &H8007C001UI
    ''' <summary>
    ''' Not supported for file system items. Use the GetDisplayName method instead. 
    ''' </summary>
    SIGDN_PARENTRELATIVEFORUI = &H80094001UI
    ''' <summary>
    ''' Gets the file system path to the item. Not supported for Shell namespace items. 
    ''' </summary>
    SIGDN_FILESYSPATH = &H80058000UI
    ''' <summary>
    ''' Gets the absolute path. If the item is not in the file system, this call might 
    ''' fail (return E_INVALIDARG). When in doubt, you should call GetDisplayName 
    ''' iteratively, starting with SIGDN_PARENTRELATIVEPARSING. 
    ''' </summary>
    SIGDN_URL = &H80068000UI
End Enum

#End Region

#Region "Interface IShellFolder"

''' <summary>The Windows shell folder (COM), in its vtable order; the thumbnail calls three of its methods.</summary>
<ComImport(), Guid("000214E6-0000-0000-C000-000000000046"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface IShellFolder
    ''' <summary>
    ''' Used twice by GetThumbnailImage: on the desktop folder to turn the parent directory into a
    ''' pidl, then on the bound parent to turn the bare file name into a relative pidl; as a Sub
    ''' without PreserveSig, a failing HRESULT surfaces as an exception.
    ''' </summary>
    Sub ParseDisplayName(ByVal hwnd As IntPtr, ByVal pbc As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal pszDisplayName As String, ByRef pchEaten As Integer, ByRef ppidl As IntPtr, ByRef pdwAttributes As Integer)
    Sub EnumObjects(ByVal hwnd As IntPtr, ByVal grfFlags As Integer, ByRef ppenumIDList As IntPtr)
    ''' <summary>
    ''' ppv is typed IShellFolder, so riid must be that interface's IID; GetThumbnailImage passes
    ''' the same Guid as the IShellFolder attribute above.
    ''' </summary>
    Sub BindToObject(ByVal pidl As IntPtr, ByVal pbc As IntPtr, ByRef riid As Guid, ByRef ppv As IShellFolder)
    Sub BindToStorage(ByVal pidl As IntPtr, ByVal pbc As IntPtr, ByRef riid As Guid, ByRef ppv As IntPtr)
    ''' <summary>
    ''' PreserveSig keeps the raw comparison result as the return value instead of turning it into
    ''' an exception.
    ''' </summary>
    <PreserveSig()> Function CompareIDs(ByVal lParam As IntPtr, ByVal pidl1 As IntPtr, ByVal pidl2 As IntPtr) As Integer
    Sub CreateViewObject(ByVal hwndOwner As IntPtr, ByRef riid As Guid, ByRef ppv As IntPtr)
    Sub GetAttributesOf(ByVal cidl As Integer, ByRef apidl As IntPtr, ByRef rgfInOut As Integer)
    ''' <summary>
    ''' ppv is typed IExtractImage, so riid must carry that interface's Guid; apidl is passed ByRef
    ''' so its address serves as a one-element pidl array, matching cidl = 1.
    ''' </summary>
    Sub GetUIObjectOf(ByVal hwndOwner As IntPtr, ByVal cidl As Integer, ByRef apidl As IntPtr, ByRef riid As Guid, ByVal rgfReserved As Integer, ByRef ppv As IExtractImage)
    Sub GetDisplayNameOf(ByVal pidl As IntPtr, ByVal uFlags As Integer, ByVal pName As IntPtr)
    Sub SetNameOf(ByVal hwnd As IntPtr, ByVal pidl As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal pszName As String, ByVal uFlags As Integer, ByRef ppidlOut As IntPtr)
End Interface

#End Region

#Region "ShellInterop class"

Friend Class ShellInterop

    ''' <summary>
    ''' Returns the shell's root folder, the starting point for parsing an absolute directory path.
    ''' </summary>
    <DllImport("shell32.dll")> _
    Shared Sub SHGetDesktopFolder(ByRef ppshf As IShellFolder)
    End Sub

    <DllImport("ole32.dll")> _
    Shared Sub CoTaskMemFree(ByVal hMem As IntPtr)
    End Sub

    <DllImport("shell32.dll")> _
    Shared Sub SHGetSpecialFolderLocation(ByVal hwnd As IntPtr, _
                                          ByVal nFolder As Integer, _
                                          ByRef ppidl As IntPtr)
    End Sub


End Class

#End Region

#End Region

#Region "Thumbnail interface"

#Region "Enum SIIGBF"

''' <summary>
''' Bit flags meant to be combined with Or; SIIGBF_RESIZETOFIT is zero, so it is what remains when
''' no other bit is set.
''' </summary>
<Flags()> _
Friend Enum SIIGBF As Integer
    SIIGBF_RESIZETOFIT = &H0
    SIIGBF_BIGGERSIZEOK = &H1
    SIIGBF_MEMORYONLY = &H2
    SIIGBF_ICONONLY = &H4
    SIIGBF_THUMBNAILONLY = &H8
    SIIGBF_INCACHEONLY = &H10
End Enum


#End Region

#Region "Enum IEIFLAG values."

''' <summary>
''' Distinct bit values for IExtractImage.GetLocation's flags; GetThumbnailImage combines ORIGSIZE
''' and QUALITY, giving &amp;H240.
''' </summary>
Friend Enum IEIFLAG
    IEIFLAG_ASYNC = &H1
    IEIFLAG_CACHE = &H2
    IEIFLAG_ASPECT = &H4
    IEIFLAG_OFFLINE = &H8
    IEIFLAG_GLEAM = &H10
    IEIFLAG_SCREEN = &H20
    IEIFLAG_ORIGSIZE = &H40
    IEIFLAG_NOSTAMP = &H80
    IEIFLAG_NOBORDER = &H100
    IEIFLAG_QUALITY = &H200
End Enum

#End Region

#Region "Interface IExtractImage"

''' <summary>The shell's thumbnail extractor (COM): where the thumbnail is, then the bitmap.</summary>
<ComImport(), Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)> _
Public Interface IExtractImage
    ''' <summary>
    ''' Must be called before Extract; pszPathBuffer is a writable buffer of cch wide characters,
    ''' and pdwFlags is ByRef so the extractor can write flags back.
    ''' </summary>
    Sub GetLocation(ByVal pszPathBuffer As IntPtr, ByVal cch As Integer, ByRef pdwPriority As Integer, ByRef prgSize As Size, ByVal dwRecClrDepth As Integer, ByRef pdwFlags As Integer)
    ''' <summary>
    ''' Hands back an HBITMAP owned by the caller, which must release it with DeleteObject.
    ''' </summary>
    Sub Extract(ByRef phBmpThumbnail As IntPtr)
End Interface

#End Region

#End Region

#Region "Class ImageThumbnail"

''' <summary>
''' Owns one clsExcel instance from construction until Dispose, plus the per-build state (current
''' workbook and the list of normalized file names) that StartBuild and its helpers share.
''' </summary>
Public Class OnlineGallery
    Implements IDisposable

#Region "Member declarations"
    ''' <summary>
    ''' Workbook currently open in StartBuild's loop; it is closed and released in that loop's
    ''' Finally and set to Nothing before the next file.
    ''' </summary>
    Private mExcelWorkBook As Object
    ''' <summary>
    ''' Created together with the gallery object; Dispose closes its open workbooks and then the
    ''' wrapper itself.
    ''' </summary>
    Private moExcel As clsExcel = New clsExcel(True)
    Private marrFileNames As String()
    ''' <summary>
    ''' Normalized names in the order AddFileName adds them; an entry's index is the file id written
    ''' into the keyword XML, and StartBuild quotes the entries in place only after all lookups are
    ''' done.
    ''' </summary>
    Private marrFileName4JS As String()

    ''' <summary>
    ''' Root destination folder; StartBuild and InitializeFolder work only on paths derived from it.
    ''' </summary>
    Private msTempFolder As String = ""

    ''' <summary>
    ''' Computed from the initial empty msTempFolder, so these start as "/presentations", "/xml" and
    ''' so on until DestinationFolder is assigned.
    ''' </summary>
    Private msPresentationFolder As String = msTempFolder & "/presentations"
    Private msXMLFolder As String = msTempFolder & "/xml"
    Private msImageFolder As String = msTempFolder & "/images/data"
    Private msJSFileName As String = msTempFolder & "/filenames.js"
    ''' <summary>
    ''' Template source copied into the destination by InitializeFolder; gsAppPath comes from
    ''' outside this class.
    ''' </summary>
    Private msWebTemplate As String = gsAppPath & "/bin/templates/gallery/online"
    ''' <summary>
    ''' Member names become XML attribute names through ToString, so renaming one changes the
    ''' keyword file format.
    ''' </summary>
    Private Enum PRESFILETYPE
        tbl = 0
        map = 1
        grp = 2
        rpt = 3
    End Enum

#End Region

#Region "Property Blocks"

    ''' <summary>
    ''' The setter recomputes all four derived paths; the getter returns only the root.
    ''' </summary>
    Public Property DestinationFolder() As String
        Get
            Return msTempFolder
        End Get
        Set(ByVal Value As String)
            msTempFolder = Value
            msPresentationFolder = msTempFolder & "/presentations"
            msXMLFolder = msTempFolder & "/xml"
            msImageFolder = msTempFolder & "/images/data"
            msJSFileName = msTempFolder & "/filenames.js"
        End Set
    End Property

    ''' <summary>
    ''' Full paths of the source workbooks; StartBuild walks them with For Each, so the property
    ''' must be set first.
    ''' </summary>
    Public Property FileNames() As String()
        Get
            Return marrFileNames
        End Get
        Set(ByVal Value As String())
            marrFileNames = Value
        End Set
    End Property

    Public ReadOnly Property ExcelApp() As clsExcel
        Get
            Return moExcel
        End Get
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised before each workbook is opened, with text such as "(2/5 ): name.xls".
    ''' </summary>
    Public Event NewFileLoaded(ByVal sFileName As String)
    ''' <summary>
    ''' Raised once for each file whose processing throws; the build continues with the next file.
    ''' </summary>
    Public Event ErrorNotify(ByVal sFileName As String, ByVal sError As String)
    Public Event PublishComplete()
    ''' <summary>
    ''' Raised first with -1 and the total keyword count, then with (index + 1, 0) for each keyword
    ''' written.
    ''' </summary>
    Public Event NotifyProgress(ByVal iNewValue As Integer, ByVal iTotalValue As Integer)

#End Region

#Region "Creation, destruction"

#Region "Deallocator"

    ''' <summary>
    ''' Also gates StartBuild, which does nothing once Dispose has run.
    ''' </summary>
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Closes every workbook still open in the shared Excel application, then the wrapper; any
        ' exception is swallowed so disposal always completes.
        If Not Me.disposedValue Then
            If disposing Then
                Try
                    Dim i As Integer
                    ' Excel's Workbooks collection is 1-based.
                    For i = 1 To moExcel.ExcelApp.Workbooks.Count
                        moExcel.ExcelApp.Workbooks(i).Close()
                    Next
                    moExcel.Close()
                Catch ex As Exception
                End Try
            End If
        End If
        ' Set whether or not disposing was True, so later calls and StartBuild do nothing.
        Me.disposedValue = True
    End Sub

#End Region

#Region " IDisposable Support "

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        marrFileNames = Nothing
        ' The file list is cleared first; Dispose(True) then releases the Excel resources.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)

    End Sub

#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' Frees the HBITMAP that Extract returns, once GetThumbnailImage has copied it into a managed
    ''' Image.
    ''' </summary>
    <DllImport("gdi32.dll")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Walks the shell namespace: desktop folder, parse the parent directory, bind to it, parse the
    ''' file name, get IExtractImage, then GetLocation and Extract; returns Nothing when no bitmap
    ''' was produced.
    ''' </summary>
    Private Function GetThumbnailImage( _
        ByVal fileName As String, _
        ByVal imgSize As Size, _
        ByVal colorDepth As Integer _
        ) As Image

        ' Counted in characters: the buffer below is 512 * 2 bytes because shell strings are
        ' two-byte wide characters, while GetLocation receives the character count 512.
        Dim MAX_PATH As Integer = 512
        ' ORIGSIZE Or QUALITY = &H40 Or &H200 = &H240; passed ByRef so the extractor can change
        ' it.
        Dim iFlags As Integer = IEIFLAG.IEIFLAG_ORIGSIZE Or IEIFLAG.IEIFLAG_QUALITY

        Dim phBmp As IntPtr
        Dim psiParent As IShellFolder
        Dim psiThumb As IShellFolder
        Dim pidlParent As IntPtr
        Dim pidlThumb As IntPtr
        Dim nEaten As Integer
        Dim iAttributes As Integer
        Dim pStr As String
        Dim fileStr As String
        Dim pu As IntPtr
        Dim p_IExtractImage As IExtractImage
        Dim psimageRetVal As System.Drawing.Image

        ' Unmanaged buffer, freed with FreeHGlobal after the Try block.
        Dim buf As IntPtr = Marshal.AllocHGlobal(MAX_PATH * 2)

        ' Same IID as the IShellFolder interface attribute, required by BindToObject.
        Dim iid As New Guid("000214E6-0000-0000-C000-000000000046")
        ' Same IID as the IExtractImage interface attribute, required by GetUIObjectOf.
        Dim guidImgFact As New Guid("BB2E617C-0920-11d1-9A0B-00C04FC2D6C1")
        ' Get the parent directory.
        pStr = Path.GetDirectoryName(fileName)

        ' Get the file name without the path.
        fileStr = Path.GetFileName(fileName)

        ' Get the desktop's shell folder
        ShellInterop.SHGetDesktopFolder(psiParent)

        ' Get the parent directory's pidl
        psiParent.ParseDisplayName(IntPtr.Zero, IntPtr.Zero, _
                                   pStr, nEaten, pu, iAttributes)

        ' Bind to the parent folder object
        psiParent.BindToObject(pu, IntPtr.Zero, iid, psiThumb)

        ' Get the pidl for the file
        psiThumb.ParseDisplayName(IntPtr.Zero, IntPtr.Zero, _
                                  fileStr, 0, pidlParent, 0)

        ' Get the IExtractImage object
        psiThumb.GetUIObjectOf(IntPtr.Zero, 1, pidlParent, guidImgFact, _
                               0, p_IExtractImage)

        ' Only GetLocation and Extract are guarded; a failure there leaves phBmp zero. Failures in
        ' the parsing and binding steps above go to the caller, where GetThumbnail wraps them.
        Try
            ' Get the location of the thumbnail
            p_IExtractImage.GetLocation(buf, MAX_PATH, 0, imgSize, _
                                        colorDepth, iFlags)
            ' Get the actual thumbnail bitmap
            p_IExtractImage.Extract(phBmp)

        Catch exc As Exception
        End Try

        ' The two pidls come from ParseDisplayName and are released with the COM task allocator.
        Marshal.FreeHGlobal(buf)
        Marshal.FreeCoTaskMem(pu)
        Marshal.FreeCoTaskMem(pidlParent)
        ' A zero handle means nothing was extracted, and psimageRetVal stays Nothing.
        If phBmp.Equals(IntPtr.Zero) = False Then
            ' FromHbitmap makes a GDI+ copy of the bitmap, which is why the handle can be deleted
            ' on the next line.
            psimageRetVal = Image.FromHbitmap(phBmp)
            DeleteObject(phBmp)
        End If
        Return psimageRetVal

    End Function

    ''' <summary>
    ''' Used for map workbooks: copies the second shape on the first worksheet to the clipboard as a
    ''' bitmap and returns a thumbnail scaled to imgSize. It returns Nothing if the clipboard has no
    ''' bitmap or any step throws.
    ''' </summary>
    Private Function ExtractImage(ByRef excelFile As Excel.Workbook, ByVal imgSize As Size, ByVal colorDepth As Integer) As Image
        Dim oShape As Excel.Shape
        Dim objData As System.Windows.Forms.IDataObject
        Dim objBitmap As Bitmap
        Dim objGraphic As Graphics
        Try
            ' Both collections are 1-based, so this is the first sheet's second shape.
            oShape = excelFile.Worksheets(1).shapes(2)
            oShape.Select()
            ' The first argument (appearance) is omitted; the bitmap goes to the system clipboard,
            ' which .NET can read only from an STA thread.
            oShape.CopyPicture(, Excel.XlCopyPictureFormat.xlBitmap)

            objData = Clipboard.GetDataObject()
            ' Proceeds only if Excel actually put a Bitmap format on the clipboard.
            If objData.GetDataPresent(DataFormats.Bitmap) Then
                objBitmap = Clipboard.GetDataObject.GetData(DataFormats.Bitmap.ToString(), True)
                objGraphic = Graphics.FromImage(objBitmap)
                objGraphic.DrawImage(Clipboard.GetDataObject.GetData(DataFormats.Bitmap.ToString(), True), 0, 0)
                ' Scales to exactly imgSize (125x125 from GetThumbnail) without keeping the aspect
                ' ratio; the result is a new image, so disposing objBitmap in Finally does not
                ' affect it.
                Return (objBitmap.GetThumbnailImage(imgSize.Width, imgSize.Height, Nothing, IntPtr.Zero))
            Else
                oShape = Nothing
            End If
        Catch ex As Exception
        Finally
            ' Finally runs after the return value has been built, so disposing the source bitmap
            ' and graphics here is fine.
            If Not objGraphic Is Nothing Then objGraphic.Dispose()
            If Not objBitmap Is Nothing Then objBitmap.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Picks the thumbnail route by file name, saves the result as a GIF, and rethrows any failure
    ''' as an ApplicationException with the same message; StartBuild ignores these failures.
    ''' </summary>
    Private Sub GetThumbnail(ByRef oExcel As Excel.Workbook, ByVal sDestinationFileName As String)
        Dim imgThumbNail As Image = Nothing
        Dim sFileName As String = ""
        Dim sizImageSize As New Size

        Try
            sFileName = oExcel.FullName

            ' Thumbnails are 125x125 pixels, requested at 24-bit colour depth.
            sizImageSize.Width = 125
            sizImageSize.Height = 125

            ' Case-insensitive suffix test: "Rain - Map.xls" ends with "MAP.XLS" and takes the
            ' clipboard route; "Rain - Graph.xls" takes the shell route.
            If sFileName.ToUpper().EndsWith("map.xls".ToUpper()) Then
                imgThumbNail = ExtractImage(oExcel, sizImageSize, 24)
            Else
                imgThumbNail = GetThumbnailImage(sFileName, sizImageSize, 24)
            End If

            If Not imgThumbNail Is Nothing Then
                imgThumbNail.Save(sDestinationFileName, System.Drawing.Imaging.ImageFormat.Gif)
            Else
                ' Caught by the Catch below and rethrown with the same message.
                Throw New ApplicationException("Thumbnail could not be generated.")
            End If


        Catch ex As Exception
            Throw New ApplicationException(ex.Message)

        Finally
            sizImageSize = Nothing
            ' The image is disposed whether or not saving succeeded.
            If Not imgThumbNail Is Nothing Then imgThumbNail.Dispose()
            sFileName = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Records that a file id has a keyword. Each keyword lives in an XML file chosen from its
    ''' length, first character and rest of its characters; a row element keyed by the keyword holds
    ''' comma-separated id lists in tbl, map, grp and rpt attributes. Each call loads, updates and
    ''' saves one file.
    ''' </summary>
    Private Sub AddKeyWord(ByVal p_KeyWord As String, ByVal eFileType As PRESFILETYPE, ByVal iFileId As Integer)
        Dim xmlKeywords As New Xml.XmlDocument
        Dim xmlNode As Xml.XmlNode
        Dim iLength, iFirstChar, iRwSum, i As Integer
        Dim sXMLFileName As String
        Dim strFileIds() As String

        iLength = 0
        iFirstChar = 0
        iRwSum = 0
        sXMLFileName = ""

        ' Lower-casing makes lookups case-insensitive; replacing apostrophes with underscores
        ' keeps the single-quoted XPath literal below well-formed.
        p_KeyWord = Replace(p_KeyWord.ToLower(), "'", "_")
        iLength = p_KeyWord.Length
        ' Precondition: the keyword is non-empty, or Chars(0) throws; the only caller filters out
        ' blank entries.
        iFirstChar = AscW(p_KeyWord.Chars(0))

        ' Sums character codes from index 1, because the first character already appears
        ' separately in the file name.
        For i = 1 To iLength - 1
            iRwSum = iRwSum + AscW(p_KeyWord.Chars(i))
        Next i

        ' Example: "rain" gives length 4, first code 114 ('r'), rest 97+105+110 = 312, and 312/20
        ' = 15.6 rounds to 16, so the file is "4_114_16.xml". Math.Round rounds midpoints to even:
        ' 15.5 becomes 16 and 16.5 becomes 16.
        sXMLFileName = iLength.ToString() + "_" + iFirstChar.ToString + "_" + Math.Round((iRwSum / 20), 0).ToString + ".xml"

        If File.Exists(msXMLFolder & "/" & sXMLFileName) Then
            xmlKeywords.Load(msXMLFolder & "/" & sXMLFileName)
        Else
            ' A new bucket starts as an empty root element.
            xmlKeywords.LoadXml("<?xml version='1.0'?><root></root>")
        End If
        Try
            ' Exact match on the normalized keyword.
            xmlNode = xmlKeywords.SelectSingleNode("root/row[@key='" & p_KeyWord & "']")
            If IsNothing(xmlNode) Then
                ' New rows get the key plus all four type attributes as empty strings, so
                ' GetNamedItem below always finds the attribute for any PRESFILETYPE.
                xmlNode = xmlKeywords.DocumentElement.AppendChild(xmlKeywords.CreateElement("row"))
                With xmlNode
                    .Attributes.Append(xmlKeywords.CreateAttribute("key")).Value = p_KeyWord
                    .Attributes.Append(xmlKeywords.CreateAttribute(PRESFILETYPE.tbl.ToString())).Value = ""
                    .Attributes.Append(xmlKeywords.CreateAttribute(PRESFILETYPE.map.ToString())).Value = ""
                    .Attributes.Append(xmlKeywords.CreateAttribute(PRESFILETYPE.grp.ToString())).Value = ""
                    .Attributes.Append(xmlKeywords.CreateAttribute(PRESFILETYPE.rpt.ToString())).Value = ""
                End With

            End If
            ' Splitting an empty list gives {""}, which never matches an id, so the first id is
            ' still added.
            strFileIds = xmlNode.Attributes.GetNamedItem(eFileType.ToString()).Value.Split(",")
            If Array.IndexOf(strFileIds, iFileId.ToString()) = -1 Then
                ' A comma is added only when the list already has content. Example: "" plus 3
                ' gives "3", then 7 gives "3,7", and adding 3 again leaves it unchanged.
                If xmlNode.Attributes.GetNamedItem(eFileType.ToString()).Value.Trim().Length > 0 Then
                    With xmlNode.Attributes.GetNamedItem(eFileType.ToString())
                        .Value += ","
                    End With
                End If
                With xmlNode.Attributes.GetNamedItem(eFileType.ToString())
                    ' The Integer id is converted to text by string concatenation.
                    .Value &= iFileId
                End With
            End If
            strFileIds = Nothing

            ' Saved on every call, even when the id was already present.
            xmlKeywords.Save(msXMLFolder & "/" & sXMLFileName)
        Catch ex As Exception
            Throw ex
        Finally
            xmlKeywords = Nothing
            sXMLFileName = Nothing
            xmlNode = Nothing
            strFileIds = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Gathers words from the last worksheet (every used cell) and from the sheet two positions
    ''' before it (fixed columns). It then picks the file type from the last '-' segment of the
    ''' workbook name and the file id from marrFileName4JS, and writes each non-blank word through
    ''' AddKeyWord.
    ''' </summary>
    Private Sub GenerateKeywordFiles(ByRef oExcelWorkBook As Excel.Workbook)
        Dim arrCellsKeycontent As System.Array
        Dim iRow As Integer
        Dim iCol As Integer
        Dim eFileType As PRESFILETYPE
        Dim i As Integer
        Dim arlKeyWords As New ArrayList
        Dim arrKeyWords As String()

        Try
            Try
                Dim xlSheet As Object
                ' Worksheets is 1-based, so Count is the last sheet.
                xlSheet = oExcelWorkBook.Worksheets(oExcelWorkBook.Worksheets.Count)

                Dim sStr As String = ""
                Try
                    ' A multi-cell UsedRange returns a 1-based two-dimensional array; a single
                    ' cell returns a scalar, so this assignment fails and the fallback reads the
                    ' value as a string.
                    arrCellsKeycontent = xlSheet.UsedRange.Value
                Catch ex As Exception
                    Try
                        ' If the fallback also fails, sStr stays "" and nothing is added from this
                        ' sheet.
                        sStr = xlSheet.UsedRange.value
                    Catch e As Exception
                    End Try

                End Try

                If Not IsNothing(arrCellsKeycontent) Then
                    If arrCellsKeycontent.Length > 0 Then
                        For iRow = 1 To xlSheet.UsedRange.Rows.Count
                            For iCol = 1 To xlSheet.usedrange.columns.count
                                If Not IsNothing(arrCellsKeycontent(iRow, iCol)) Then
                                    If arrCellsKeycontent(iRow, iCol).ToString().Trim.Length > 0 Then
                                        ' ':' and '-' become spaces before splitting, so
                                        ' "Water-Supply: Rural" gives
                                        ' {"Water","Supply","","Rural"}; the empty pieces are
                                        ' dropped by the blank check in the final loop.
                                        arrKeyWords = Replace(Replace(arrCellsKeycontent(iRow, iCol).ToString(), ":", " "), "-", " ").Split(" ")
                                        arlKeyWords.AddRange(arrKeyWords)
                                        arrKeyWords = Nothing
                                    End If
                                End If
                            Next
                        Next

                    End If
                End If
                If sStr.Trim.Length > 0 Then
                    arrKeyWords = Replace(Replace(sStr, ":", " "), "-", " ").Split(" ")
                    arlKeyWords.AddRange(arrKeyWords)
                    arrKeyWords = Nothing

                End If

                xlSheet = Nothing
            Catch ex As Exception
            End Try

            Dim xlDataSheet As Object
            ' With 5 sheets this reads sheet 3. This part sits outside the inner Try, so an error
            ' here reaches the outer Catch and is rethrown to StartBuild.
            xlDataSheet = oExcelWorkBook.Worksheets(oExcelWorkBook.Worksheets.Count - 2)
            arrCellsKeycontent = xlDataSheet.UsedRange.Value

            ' Workbooks whose names contain "MDG Report" use a different column layout, handled by
            ' GenerateKeywordsForMDG.
            If IO.Path.GetFileNameWithoutExtension(oExcelWorkBook.FullName).Contains("MDG Report") Then
                GenerateKeywordsForMDG(arlKeyWords, arrCellsKeycontent, xlDataSheet.UsedRange.Rows.Count)
            Else
                ' Starts at row 2, so the first row of the data sheet is never indexed.
                For iRow = 2 To xlDataSheet.UsedRange.Rows.Count
                    If Not IsNothing(arrCellsKeycontent(iRow, 1)) Then
                        If arrCellsKeycontent(iRow, 1).ToString().Trim().Length > 0 Then
                            ' Column 1 is added whole, not split, so a value with spaces becomes a
                            ' single keyword; columns 3, 4, 6, 7 and 8 are split into words.
                            arrKeyWords = New String() {arrCellsKeycontent(iRow, 1).ToString()}
                            arlKeyWords.AddRange(arrKeyWords)
                            arrKeyWords = Nothing
                        End If
                    End If
                    If Not IsNothing(arrCellsKeycontent(iRow, 3)) Then
                        If arrCellsKeycontent(iRow, 3).ToString().Trim().Length > 0 Then
                            arrKeyWords = Replace(Replace(arrCellsKeycontent(iRow, 3).ToString(), ":", " "), "-", " ").Split(" ")
                            arlKeyWords.AddRange(arrKeyWords)
                            arrKeyWords = Nothing
                        End If
                    End If
                    If Not IsNothing(arrCellsKeycontent(iRow, 4)) Then
                        If arrCellsKeycontent(iRow, 4).ToString().Trim().Length > 0 Then
                            arrKeyWords = Replace(Replace(arrCellsKeycontent(iRow, 4).ToString(), ":", " "), "-", " ").Split(" ")
                            arlKeyWords.AddRange(arrKeyWords)
                            arrKeyWords = Nothing
                        End If
                    End If
                    If Not IsNothing(arrCellsKeycontent(iRow, 6)) Then
                        If arrCellsKeycontent(iRow, 6).ToString().Trim().Length > 0 Then
                            arrKeyWords = Replace(Replace(arrCellsKeycontent(iRow, 6).ToString(), ":", " "), "-", " ").Split(" ")
                            arlKeyWords.AddRange(arrKeyWords)
                            arrKeyWords = Nothing
                        End If
                    End If
                    If Not IsNothing(arrCellsKeycontent(iRow, 7)) Then
                        If arrCellsKeycontent(iRow, 7).ToString().Trim().Length > 0 Then
                            arrKeyWords = Replace(Replace(arrCellsKeycontent(iRow, 7).ToString(), ":", " "), "-", " ").Split(" ")
                            arlKeyWords.AddRange(arrKeyWords)
                            arrKeyWords = Nothing
                        End If
                    End If
                    If Not IsNothing(arrCellsKeycontent(iRow, 8)) Then
                        If arrCellsKeycontent(iRow, 8).ToString().Trim().Length > 0 Then
                            arrKeyWords = Replace(Replace(arrCellsKeycontent(iRow, 8).ToString(), ":", " "), "-", " ").Split(" ")
                            arlKeyWords.AddRange(arrKeyWords)
                            arrKeyWords = Nothing
                        End If
                    End If
                Next
            End If

            xlDataSheet = Nothing
            arrKeyWords = Nothing
            ' The last '-' segment of the name, trimmed and upper-cased, picks the type: "Rain -
            ' Map" gives map, "Rain - Graph" gives grp, and "Rain" (no dash) falls to rpt.
            arrKeyWords = IO.Path.GetFileNameWithoutExtension(oExcelWorkBook.FullName).Split("-")
            Select Case arrKeyWords(arrKeyWords.Length - 1).Trim.ToUpper()
                Case "MAP".ToUpper()
                    eFileType = PRESFILETYPE.map
                Case "Table".ToUpper()
                    eFileType = PRESFILETYPE.tbl
                Case "graph".ToUpper()
                    eFileType = PRESFILETYPE.grp
                Case Else
                    eFileType = PRESFILETYPE.rpt
            End Select
            ' Normalizes the name with MakeFileName4JS, trimming and collapsing double spaces, as
            ' AddFileName does; IndexOf returns -1 when nothing matches, and that value is
            ' recorded as the id. The entries must still be unquoted here, which is why StartBuild
            ' quotes them only after the loop.
            i = Array.IndexOf(marrFileName4JS, Replace(MakeFileName4JS(IO.Path.GetFileNameWithoutExtension(oExcelWorkBook.FullName)).Trim(), "  ", " "))

            RaiseEvent NotifyProgress(-1, arlKeyWords.Count)
            For iRow = 0 To arlKeyWords.Count - 1
                ' Skips the empty and blank pieces produced by splitting.
                If arlKeyWords(iRow).Trim().Length > 0 Then
                    AddKeyWord(arlKeyWords.Item(iRow), eFileType, i)
                    RaiseEvent NotifyProgress(iRow + 1, 0)

                End If
            Next

        Catch ex As Exception
            Throw ex
        Finally
            eFileType = Nothing
            arrCellsKeycontent = Nothing
            arlKeyWords = Nothing
            arrKeyWords = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Adds words to the caller's list from MDG-layout rows: column 2 whole, and columns 4, 5, 7, 8
    ''' and 9 split on ':', '-' and spaces. Errors are swallowed, so the list keeps whatever was
    ''' added before the failure.
    ''' </summary>
    Private Sub GenerateKeywordsForMDG(ByRef sKeywords As ArrayList, ByVal arrExcel As System.Array, ByVal RowCount As Integer)
        Dim iRow As Integer
        Dim arrKeyWords As String()

        Try
            ' RowCount is the caller's UsedRange row count; row 1 is skipped.
            For iRow = 2 To RowCount
                If Not IsNothing(arrExcel(iRow, 2)) Then
                    If arrExcel(iRow, 2).ToString().Trim().Length > 0 Then
                        arrKeyWords = New String() {arrExcel(iRow, 2).ToString()}
                        sKeywords.AddRange(arrKeyWords)
                        arrKeyWords = Nothing
                    End If
                End If
                If Not IsNothing(arrExcel(iRow, 4)) Then
                    If arrExcel(iRow, 4).ToString().Trim().Length > 0 Then
                        arrKeyWords = Replace(Replace(arrExcel(iRow, 4).ToString(), ":", " "), "-", " ").Split(" ")
                        sKeywords.AddRange(arrKeyWords)
                        arrKeyWords = Nothing
                    End If
                End If
                If Not IsNothing(arrExcel(iRow, 5)) Then
                    If arrExcel(iRow, 5).ToString().Trim().Length > 0 Then
                        arrKeyWords = Replace(Replace(arrExcel(iRow, 5).ToString(), ":", " "), "-", " ").Split(" ")
                        sKeywords.AddRange(arrKeyWords)
                        arrKeyWords = Nothing
                    End If
                End If
                If Not IsNothing(arrExcel(iRow, 7)) Then
                    If arrExcel(iRow, 7).ToString().Trim().Length > 0 Then
                        arrKeyWords = Replace(Replace(arrExcel(iRow, 7).ToString(), ":", " "), "-", " ").Split(" ")
                        sKeywords.AddRange(arrKeyWords)
                        arrKeyWords = Nothing
                    End If
                End If
                If Not IsNothing(arrExcel(iRow, 8)) Then
                    If arrExcel(iRow, 8).ToString().Trim().Length > 0 Then
                        arrKeyWords = Replace(Replace(arrExcel(iRow, 8).ToString(), ":", " "), "-", " ").Split(" ")
                        sKeywords.AddRange(arrKeyWords)
                        arrKeyWords = Nothing
                    End If
                End If
                If Not IsNothing(arrExcel(iRow, 9)) Then
                    If arrExcel(iRow, 9).ToString().Trim().Length > 0 Then
                        arrKeyWords = Replace(Replace(arrExcel(iRow, 9).ToString(), ":", " "), "-", " ").Split(" ")
                        sKeywords.AddRange(arrKeyWords)
                        arrKeyWords = Nothing
                    End If
                End If

            Next
        Catch ex As Exception
        Finally
            arrKeyWords = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' The build runs only if the object is not disposed. Excel work runs under the en-US culture,
    ''' and the previous culture name is restored after filenames.js is written.
    ''' </summary>
    Public Sub StartBuild()
        If Not disposedValue Then
            Dim sCurrentCulture As String = System.Threading.Thread.CurrentThread.CurrentCulture.Name
            System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("en-US")
            ' Each output folder is deleted with its contents and recreated empty, and the name
            ' list is reset, so ids restart at 0 on every build.
            If Directory.Exists(msPresentationFolder) Then
                Directory.Delete(msPresentationFolder, True)
            End If
            Directory.CreateDirectory(msPresentationFolder)

            If Directory.Exists(msXMLFolder) Then
                Directory.Delete(msXMLFolder, True)
            End If
            Directory.CreateDirectory(msXMLFolder)

            If Directory.Exists(msImageFolder) Then
                Directory.Delete(msImageFolder, True)
            End If
            Directory.CreateDirectory(msImageFolder)
            marrFileName4JS = Nothing


            Dim iCount, xi As Integer
            Dim p_MapChart As Excel.Chart
            Dim sFileName As String
            With moExcel.ExcelApp
                ' For each file: make the presentation copies, register its name, open it,
                ' activate a start sheet, save, make the thumbnail, then index keywords. Any
                ' failure raises ErrorNotify and moves on; a file that fails in TransformCopy is
                ' never added to the name list, so the ids of later files stay contiguous.
                For Each sFileName In marrFileNames
                    Try
                        TransformCopy(sFileName)

                        AddFileName(sFileName)
                        iCount = iCount + 1
                        RaiseEvent NewFileLoaded("(" & iCount & "/" & marrFileNames.Length & " ): " & IO.Path.GetFileName(sFileName))
                        ' The third argument of Workbooks.Open is ReadOnly.
                        mExcelWorkBook = .Workbooks.Open(sFileName, , True)

                        'Save the generated file to the specified folder
                        Dim xlSheet As Excel.Worksheet
                        p_MapChart = Nothing
                        Try
                            ' Application-level Charts refers to the active workbook's chart
                            ' sheets; without one this throws, p_MapChart stays Nothing, and cell
                            ' A1 of the first worksheet is activated instead.
                            p_MapChart = .Charts(1)
                            p_MapChart.Activate()
                        Catch e As Exception
                        End Try

                        If IsNothing(p_MapChart) Then
                            xlSheet = mExcelWorkBook.Worksheets(1)
                            xlSheet.Activate()
                            xlSheet.Cells(1, 1).Activate()
                            xlSheet = Nothing
                        End If

                        ' Application.Save acts on the active workbook.
                        .Save()

                        'GenerateKeywords and thumbnail
                        Try
                            ' The GIF name is the source name without extension and with double
                            ' spaces collapsed, the same base name TransformCopy uses; thumbnail
                            ' failures are ignored so keywords are still generated.
                            GetThumbnail(mExcelWorkBook, msImageFolder & "/" & Replace(IO.Path.GetFileNameWithoutExtension(sFileName), "  ", " ") & ".gif")
                        Catch
                        End Try

                        ' Must follow AddFileName, because the file id comes from looking up this
                        ' file's name in marrFileName4JS.
                        GenerateKeywordFiles(mExcelWorkBook)

                    Catch exc As Exception
                        RaiseEvent ErrorNotify(sFileName, exc.Message)
                    Finally

                        Try

                            ' Close, then ReleaseComObject drops the interop reference on every
                            ' iteration; errors are ignored, for example when Open failed and the
                            ' field is Nothing.
                            mExcelWorkBook.Close()
                            'Code to prevent multiple excel processes from lingering in memory
                            Runtime.InteropServices.Marshal.ReleaseComObject(mExcelWorkBook)
                            GC.SuppressFinalize(mExcelWorkBook)

                            mExcelWorkBook = Nothing
                        Catch ex As Exception
                        End Try
                    End Try
                Next

            End With
            Try
                ' With no file processed, the output is "var rfileNames=[] ".
                If IsNothing(marrFileName4JS) Then marrFileName4JS = New String() {}
                For xi = 0 To marrFileName4JS.Length - 1
                    marrFileName4JS(xi) = "'" + EncodeJsString(marrFileName4JS(xi)) + "'"
                Next

                If File.Exists(msJSFileName) Then
                    File.Delete(msJSFileName)
                End If
                ' The file is created empty, then appended to, giving one line such as "var
                ' rfileNames=['rain','snow'] ".
                File.Create(msJSFileName).Close()
                Dim oStream As StreamWriter
                oStream = File.AppendText(msJSFileName)
                oStream.WriteLine("var rfileNames=[" & String.Join(",", marrFileName4JS) & "] ")
                oStream.Close()
                oStream = Nothing

            Catch ex As Exception
                Throw ex
            End Try

            System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo(sCurrentCulture)
            RaiseEvent PublishComplete()

        End If

    End Sub

    ''' <summary>
    ''' Deletes the whole destination folder, including earlier builds, then copies the web template
    ''' into it; DestinationFolder must already be set.
    ''' </summary>
    Public Sub InitializeFolder()
        If Directory.Exists(msTempFolder) Then
            Directory.Delete(msTempFolder, True)
        End If
        Directory.CreateDirectory(msTempFolder)
        'Code to copy the files from the Template folder to the Destination folder
        MoveDirectoryContents(msWebTemplate, msTempFolder)
    End Sub

    ''' <summary>Copies the files and subfolders of sSource into sDest (the web template into the
    ''' gallery's temp folder).</summary>
    Private Shared Sub MoveDirectoryContents(ByVal sSource As String, ByVal sDest As String)
        ' Recreates each destination level as it recurses; existing files are overwritten because
        ' Copy is called with overwrite True.
        Directory.CreateDirectory(sDest)
        For Each sFile As String In Directory.GetFiles(sSource)
            File.Copy(sFile, Path.Combine(sDest, Path.GetFileName(sFile)), True)
        Next
        For Each sDir As String In Directory.GetDirectories(sSource)
            MoveDirectoryContents(sDir, Path.Combine(sDest, Path.GetFileName(sDir)))
        Next
    End Sub

    Private Shared Function EncodeJsString(ByVal sValue As String) As String
        If sValue Is Nothing Then Return ""
        Dim sb As New System.Text.StringBuilder(sValue.Length)
        For Each c As Char In sValue
            Dim iCode As Integer = Convert.ToInt32(c)
            If iCode < 32 OrElse iCode = &H2028 OrElse iCode = &H2029 OrElse _
               c = "\"c OrElse c = "'"c OrElse c = """"c OrElse c = "<"c OrElse c = ">"c OrElse c = "&"c Then
                sb.Append("\u").Append(iCode.ToString("x4"))
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Lower-cases the name, removes every "- map", "- graph" and "- table" substring, and trims:
    ''' "Rainfall - Map" gives "rainfall". "Rainfall-Map" keeps its suffix, because no space follows
    ''' the dash.
    ''' </summary>
    Private Function MakeFileName4JS(ByVal sFileName As String) As String
        sFileName = sFileName.ToLower.Replace("- map", "")
        sFileName = sFileName.ToLower.Replace("- graph", "")
        sFileName = sFileName.ToLower.Replace("- table", "")
        Return sFileName.Trim()
    End Function

    ''' <summary>
    ''' Appends one normalized name; its index (Length - 1) becomes the file's id. Example:
    ''' "Rainfall  Data - Table.xls" gives "rainfall data".
    ''' </summary>
    Private Sub AddFileName(ByVal sFileName As String)
        sFileName = IO.Path.GetFileNameWithoutExtension(sFileName)
        sFileName = MakeFileName4JS(sFileName)
        sFileName = Replace(sFileName, "  ", " ")
        If IsNothing(marrFileName4JS) Then
            ReDim marrFileName4JS(0)
        Else
            ' ReDim Preserve with upper bound equal to the old Length copies the array and adds
            ' one slot.
            ReDim Preserve marrFileName4JS(marrFileName4JS.Length)
        End If
        marrFileName4JS(marrFileName4JS.Length - 1) = sFileName.Trim()

    End Sub

    ''' <summary>
    ''' Opens the source through goOnlineGallery's Excel application, activates the first chart
    ''' sheet or cell A1 of the first worksheet, and saves the source in place. It then saves a
    ''' web-archive (.mht) copy and copies the original .xls into the presentations folder.
    ''' </summary>
    Private Sub TransformCopy(ByVal sSourceFileName As String)
        Dim p_MapChart As Excel.Chart

        Dim sExcelFileName As String = msPresentationFolder & "/" & Replace(IO.Path.GetFileNameWithoutExtension(sSourceFileName), "  ", " ") & ".xls"
        Dim sHtmlFileName As String = msPresentationFolder & "/" & Replace(IO.Path.GetFileNameWithoutExtension(sSourceFileName), "  ", " ") & ".mht"
        With goOnlineGallery.ExcelApp.ExcelApp
            Dim oWorkBook As Excel.Workbook = .Workbooks.Open(sSourceFileName)
            'Save the generated file to the specified folder
            Try
                ' Throws when there is no chart sheet, leaving p_MapChart as Nothing.
                p_MapChart = oWorkBook.Charts(1)
                p_MapChart.Activate()
            Catch e As Exception
            End Try

            If IsNothing(p_MapChart) Then
                Dim xlSheet As Excel.Worksheet
                xlSheet = oWorkBook.Worksheets(1)
                xlSheet.Activate()
                xlSheet.Cells(1, 1).Activate()
                xlSheet = Nothing
            End If

            ' Saving the source first puts the activation into the .xls copied at the end.
            oWorkBook.Save()

            ' SaveAs moves the open workbook to the .mht file, so the Close below closes that
            ' file.
            oWorkBook.SaveAs(sHtmlFileName, FileFormat:=Excel.XlFileFormat.xlWebArchive)

            oWorkBook.Close()

            oWorkBook = Nothing

        End With

        ' Copy without overwrite throws if the target exists, for example when two sources differ
        ' only by a doubled space.
        File.Copy(sSourceFileName, sExcelFileName)

    End Sub

    ''' <summary>
    ''' Delegates to clsExcel.LoadExcel; the function is declared without a type and always returns
    ''' Nothing.
    ''' </summary>
    Public Function StartExcel()
        moExcel.LoadExcel()
        Return Nothing
    End Function

#End Region

End Class

#End Region
