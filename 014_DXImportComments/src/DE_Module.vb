' Holds UI-wide settings and helpers: public globals for gradient colours, presentation mode and
' layout flags, icon index enums, Win32 list-view interop declarations, and routines that
' translate field names and label text, apply fonts, measure text, paint gradients, strip file
' names, open a database object and set up the toolbar. The helpers read the font settings from
' AppGeneral and the language strings from AppGeneral2 each time they are called, so changes to
' those take effect on the next call. SetControlGradientEffect only reads the gradient globals and
' never assigns them. SetDEToolBar makes every button setting before it calls
' diMet_LoadToolBarButtons.
Imports System.Runtime.InteropServices
Imports DI_LibRTL.Common
Imports DI5_ToolBar.DI5_ToolBar
Imports DI5_INIFile.DI5_IniFileReader
Imports DI5_DB.DB_Utils
Imports System.Xml
Imports DI5_LabelPanel

Public Module DE_Module
	Private oXMLReader As DI5_INIFile.DI5_IniFileReader

	'.................................UI specific constants.....................

	Public Const DI_APP_SYS_FILE As String = "DI5UI.xml"
	Public Const DI_APP_PREF_FILE As String = "Pref.xml"
	Public Const WS_EX_LAYOUTRTL As Integer = 4194304

	Public Const gbApplicationType As Boolean = False  'UI application
    ''' <summary>
    ''' Password that DbColumnInfoFactory passes when it opens the Access template database.
    ''' </summary>
    Public Const gsMSACCESSPWD As String = "YOUR_TEMPLATE_DB_PASSWORD"

    ''' <summary>
    ''' Read by SetControlGradientEffect: _bg serves BACKGROUND, and _1 and _2 serve both as the
    ''' BOTTOM_LINE1/2 back colours and as the two ends of the horizontal BARS gradient; until
    ''' assigned they hold the default Color value.
    ''' </summary>
    Public goGradColor_bg, goGradColor_1, goGradColor_2 As Color
    ''' <summary>
    ''' Start and end colours of the vertical gradient painted for GRAD_EffectFor.TOOLBAR.
    ''' </summary>
    Public goGradColor_TLB_1, goGradColor_TLB_2 As Color

	''' <summary>
	''' Chooses the branch in SetControlGradientEffect: the first three values only set BackColor,
	''' while BARS and TOOLBAR paint into the PaintEventArgs and leave BackColor alone.
	''' </summary>
	Public Enum GRAD_EffectFor As Integer
		BACKGROUND = 1
		BOTTOM_LINE1 = 2
		BOTTOM_LINE2 = 3
		BARS = 4
		TOOLBAR = 5
	End Enum

    ''' <summary>
    ''' Among these flags, this module reads only gbDockHorizontally, in SetDEToolBar, to pre-check
    ''' the dock button.
    ''' </summary>
    Public gbUseAutoselect As Boolean
    Public gbShowGlobalColor As Boolean
    Public gbDockHorizontally As Boolean
	Public gbSupressPaging As Boolean
	Public gePresentationMode As PresentationMode
	Public gbClassicView As Boolean


	Public Enum PresentationMode As Integer
		WIZARD = 1
		WIZARD_PREVIEW = 2
		PREVIEW = 3
	End Enum

	Public Enum DBLocation As Integer
		online = 1
        offline = 2
	End Enum

	' ********************************************************************** 
	'   DX Icon Indezes
	' ********************************************************************** 
	Public Enum Icons_16x16 As Integer
		''' <summary>
		''' Members after the first get consecutive implicit values, so the indexes run from 0 to 16
		''' in declaration order, and inserting or reordering a member shifts every later index.
		''' </summary>
		IMG_IDX_INDICATOR = 0
		IMG_IDX_UNIT
		IMG_IDX_SUBGROUP
		IMG_IDX_SOURCE
		IMG_IDX_SOURCE_REC
		IMG_IDX_TIME
		IMG_IDX_AREA_AVL
		IMG_IDX_AREA_SEL
		IMG_IDX_CALC
		IMG_IDX_SORT_ASC
		IMG_IDX_SORT_DESC
		IMG_IDX_BUT_UP
		IMG_IDX_BUT_DOWN
		IMG_IDX_MUTE
		IMG_IDX_SPEAKER
		IMG_IDX_FOLDER_CLOSED
		IMG_IDX_FOLDER_OPEN
	End Enum

	' ********************************************************************** 
	'  Listview win32 messages
	' ********************************************************************** 
	<DllImport("User32.dll")> _
	Public Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Int32, ByVal wParam As Integer, _
		ByVal lParam As Integer) As IntPtr
	End Function

	''' <summary>
	''' This overload marshals an LVCOLUMN by reference for messages whose lParam points to a column
	''' structure; CharSet.Auto lets the runtime choose the ANSI or Unicode entry point.
	''' </summary>
	<DllImport("User32", CharSet:=CharSet.Auto)> _
	Public Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Int32, ByVal wParam As Int32, _
		 ByRef lParam As LVCOLUMN) As IntPtr
	End Function

	''' <summary>
	''' Message ids are offsets from the Win32 list-view (4096) and header (4608) message bases;
	''' LVM_GETHEADER yields the header window handle that HDM_SETIMAGELIST is sent to.
	''' </summary>
	Public Const LVM_GETHEADER As Int32 = 4096 + 31
	Public Const HDM_SETIMAGELIST As Int32 = 4608 + 8
	Public Const LVM_SETCOLUMN As Int32 = 4096 + 26
	''' <summary>
	''' The LVCF_ mask bits mark which LVCOLUMN fields are valid; LVCFMT_IMAGE in fmt makes the
	''' header show the image whose index is in iImage.
	''' </summary>
	Public Const LVCF_FMT As Int32 = &H1
	Public Const LVCF_IMAGE As Int32 = &H10
	Public Const LVCFMT_IMAGE As Int32 = &H800

	' ********************************************************************** 
	'   Structures
	' ********************************************************************** 
	<StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)> _
	Public Structure LVCOLUMN
		''' <summary>
		''' Sequential layout with fields in the native LVCOLUMN order; reordering or retyping any
		''' field breaks the marshalling done by the SendMessage overload above.
		''' </summary>
		Dim mask As Int32
		Dim fmt As Int32
		Dim cx As Int32
		Dim pszText As IntPtr
		Dim cchTextMax As Int32
		Dim iSubItem As Int32
		Dim iImage As Int32
		Dim iOrder As Int32
    End Structure


    ' ********************************************************************** 
    '   DX Toolbar Constants
    ' ********************************************************************** 

    Public Const IMG_SELECT_ALL As String = "select_all.png" 'must be same as indexes in select collection image list
    Public Const IMG_SELECT_HIGHLIGHTED As String = "select_highlighted.png"
    Public Const IMG_SELECT_AUTO As String = "AutoSelect.png"
    Public Const IMG_REMOVE_ALL As String = "clear_all.png" 'must be same as indexes in select collection image list
    Public Const IMG_REMOVE_HIGHLIGHTED As String = "clear_highlighted.png"

    Public Const DI5_TLB_POS_OPEN As Integer = 1
    Public Const DI5_TLB_POS_FILTER As Integer = 7

	''' <summary>
	''' Matching lowers both sides, so "AREA_ID" and "area_id" both map to the AREAID key. Any name
	''' not listed, including an empty one, returns String.Empty, and a Nothing argument throws on
	''' ToLower. GetLanguageFile is called on every invocation.
	''' </summary>
	Public Function GetFldLngName(ByVal sFldName As String) As String
		' ************************************************************************************************
		'   Purpose:
		'       Get a field name in the UI application variable language
		'   Inputs:
		'       sFldName: field name
		'   Returns:
		'       Field name in UI application language
		' ************************************************************************************************
		Dim sRet As String = String.Empty
		Dim oXML As XmlDocument

		'Load application langauge XML file
		'-------------------------------------------------------------------------
		oXML = AppGeneral2.GetLanguageFile("")

		' Example: "Source_Name" lowers to "source_name", matches the last case and returns the
		' SOURCECOMMON string.
		Select Case sFldName.ToLower
			Case "TimePeriod".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "TIMEPERIOD")
			Case "Area_ID".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "AREAID")
			Case "Area_Name".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "AREANAME")
			Case "Indicator_Name".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "INDICATOR")
			Case "Data_Value".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "DATAVALUE")
			Case "Unit_Name".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "UNIT")
			Case "Subgroup_Val".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "SUBGROUP")
			Case "Source_Name".ToLower
				sRet = AppGeneral2.GetLngStringValue(oXML, "SOURCECOMMON")
		End Select

		' ************************************************************************************************
		'   Release Memory
		' ************************************************************************************************
		oXML = Nothing


		'   Return
		' ************************************************************************************************
		GetFldLngName = sRet
	End Function

	''' <summary>
	''' Walks the control tree depth-first over the children of oControl, leaving oControl itself
	''' unchanged. Buttons get the AppGeneral button font; controls picked by SpecialControl keep
	''' their current font family but take the app size and style; all other controls get the full
	''' app font.
	''' </summary>
	Private Sub ApplyFontChild(ByVal oControl As Control)
        ' **********************************************************************************
        '   Objcetive : Recursively calls the same function for all child controls so that font will be applied to all sub-controls
        '   Parameters
        '       - oControl (INPUT) - an object in the form which in turn would have a set of child controls
        ' **********************************************************************************
        Dim identifier As Integer

		With oControl
			For identifier = 0 To .Controls.Count - 1
				If Not TypeOf (.Controls.Item(identifier)) Is System.Windows.Forms.Button Then
					'Set the inital font type, size etc.
					'-----------------------------------
					If Not SpecialControl(.Controls.Item(identifier)) Then
                        .Controls.Item(identifier).Font = New Font(AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle)
                    Else
                        .Controls.Item(identifier).Font = New Font(.Controls.Item(identifier).Font.Name, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle)
                    End If

                Else
                    .Controls.Item(identifier).Font = New Font(AppGeneral.gsButtonFont, AppGeneral.giButtonFontSize, AppGeneral.giButtonFontStyle)
                End If
                ' The method recurses only into children that have children of their own, so leaf
                ' controls end the descent.
                If .Controls.Item(identifier).Controls.Count > 0 Then
                    Call ApplyFontChild(.Controls.Item(identifier))
                End If
            Next identifier

        End With
    End Sub

    ''' <summary>
    ''' Returns True only for the three names below, compared case-insensitively; ApplyFontChild
    ''' then keeps those controls' existing font family.
    ''' </summary>
    Private Function SpecialControl(ByVal oControl As Control) As Boolean
        ' **********************************************************************************
        '   Objcetive : Certain controls don't allow the fonts to be applied for children controls,
        '   Parameters
        '       - oControl (INPUT) - These controls should be identified
        ' **********************************************************************************
        Dim bRet As Boolean
        Select Case oControl.Name.ToLower
            Case "cmblanguages", "cmbfontname", "cmbsound"
                bRet = True
        End Select

        SpecialControl = bRet

    End Function

    ''' <summary>
    ''' Measures the text by creating a throwaway auto-sizing Label in the bold application font and
    ''' reading its Width after Refresh. The result therefore reflects that font, not the font of
    ''' the caller's control. The label is disposed before the width is returned.
    ''' </summary>
    Public Function GetTextWidth(ByVal sText As String) As Integer
        ' ********************************************************************************************
        '   Purpose: Returns numeric width of text string passed as input parameter
        ' ********************************************************************************************
        Dim oTempLabel As New Label
        Dim iWidth As Integer

        With oTempLabel
            .Font = New Font(AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, FontStyle.Bold)
            .Text = sText
            .AutoSize = True
            .Refresh()
            iWidth = .Width
            .Dispose()
        End With
        GetTextWidth = iWidth
        oTempLabel = Nothing
    End Function
    ''' <summary>
    ''' BACKGROUND and the two bottom-line values only assign BackColor. BARS and TOOLBAR fill
    ''' e.ClipRectangle with a linear gradient and exit early, so they need the PaintEventArgs from
    ''' a Paint handler; without e, the null reference is caught and nothing is drawn. Any value
    ''' outside the enum leaves odispColor at its default and assigns that to BackColor.
    ''' </summary>
    Public Sub SetControlGradientEffect(ByVal oCtrl As Control, _
                        ByVal eGRAD_EffectFor As GRAD_EffectFor, Optional ByVal e As System.Windows.Forms.PaintEventArgs = Nothing)
        Dim odispColor As Color

        Select Case eGRAD_EffectFor
            Case GRAD_EffectFor.BACKGROUND : odispColor = goGradColor_bg
            Case GRAD_EffectFor.BOTTOM_LINE1 : odispColor = goGradColor_1
            Case GRAD_EffectFor.BOTTOM_LINE2 : odispColor = goGradColor_2
            Case GRAD_EffectFor.BARS
                ' Layout is suspended for the paint and resumed in Finally, so a Splitter or Panel
                ' is never left suspended even when painting throws; the exception itself is
                ' discarded.
                Try
                    If TypeOf (oCtrl) Is Splitter Then DirectCast(oCtrl, Splitter).SuspendLayout()
                    If TypeOf (oCtrl) Is Panel Then DirectCast(oCtrl, Panel).SuspendLayout()
                    ' The gradient spans only the clip rectangle, so on a partial repaint it runs
                    ' across the invalidated area rather than the whole control.
                    Using brush As New System.Drawing.Drawing2D.LinearGradientBrush(e.ClipRectangle, goGradColor_1, goGradColor_2, Drawing2D.LinearGradientMode.Horizontal), oRegion As New Region(e.ClipRectangle)
                        e.Graphics.FillRegion(brush, oRegion)
                    End Using

                Catch ex As Exception
                Finally
                    If TypeOf (oCtrl) Is Splitter Then DirectCast(oCtrl, Splitter).ResumeLayout()
                    If TypeOf (oCtrl) Is Panel Then DirectCast(oCtrl, Panel).ResumeLayout()
                End Try
                Exit Sub
            Case GRAD_EffectFor.TOOLBAR
                Try
                    ' Unlike BARS, this branch casts straight to Panel. Any other control type
                    ' raises InvalidCastException, which is caught, so nothing is drawn; Finally
                    ' resumes layout only for a Panel.
                    DirectCast(oCtrl, Panel).SuspendLayout()
                    Using brush As New System.Drawing.Drawing2D.LinearGradientBrush(e.ClipRectangle, goGradColor_TLB_1, goGradColor_TLB_2, Drawing2D.LinearGradientMode.Vertical), oRegion As New Region(e.ClipRectangle)
                        e.Graphics.FillRegion(brush, oRegion)
                    End Using
                Catch ex As Exception
                Finally
                    If TypeOf (oCtrl) Is Panel Then DirectCast(oCtrl, Panel).ResumeLayout()
                End Try
                Exit Sub
        End Select
        oCtrl.BackColor = odispColor

    End Sub
    Public Sub ShowMessage(ByVal sMsg As String)
        MsgBox(sMsg)
    End Sub


    ''' <summary>
    ''' Each listed character, the dot included, is removed rather than replaced, so an extension
    ''' must be appended after the call. Example: "Report [v1.2]: A/B" becomes "Report v1.2: A/B",
    ''' then "Report v12: A/B", then "Report v12 AB". Spaces and all other characters are kept.
    ''' </summary>
    Public Function MakeValidFileName(ByVal sFileName As String) As String
        ' ************************************************************************************************
        '   Function Type			: 	Function
        '   Objective				: 	Strip any characters that cannot be used in a file name.
        '   Parameters				: 	sFileName: file name
        ' ************************************************************************************************

        sFileName = Replace(sFileName, "[", "")
        sFileName = Replace(sFileName, "]", "")
        sFileName = Replace(sFileName, ".", "")
        sFileName = Replace(sFileName, "\", "")
        sFileName = Replace(sFileName, "/", "")
        sFileName = Replace(sFileName, "*", "")
        sFileName = Replace(sFileName, """", "")
        sFileName = Replace(sFileName, "?", "")
        sFileName = Replace(sFileName, "|", "")
        sFileName = Replace(sFileName, "<", "")
        sFileName = Replace(sFileName, ">", "")
        sFileName = Replace(sFileName, ":", "")
        sFileName = Replace(sFileName, "#", "")

        '   Return
        ' ************************************************************************************************
        MakeValidFileName = sFileName
    End Function

    ''' <summary>
    ''' Returns a new document containing only an empty ROOT element, so callers can append child
    ''' nodes under the root directly.
    ''' </summary>
    Public Function GetXMLDoc() As System.Xml.XmlDocument
        Dim oXMLDoc As System.Xml.XmlDocument

        oXMLDoc = New XmlDocument
        oXMLDoc.LoadXml("<?xml version='1.0'?><ROOT></ROOT>")

        GetXMLDoc = oXMLDoc
        oXMLDoc = Nothing
    End Function
    ''' <summary>
    ''' Only direct children are checked, and the method returns at the first child whose exact type
    ''' is VScrollBar, so that child's Visible flag decides the result. Subclasses of VScrollBar are
    ''' not matched, and having no such child gives False.
    ''' </summary>
    Public Function IsScrollBarVisible(ByVal aControl As Control) As Boolean
        For Each control As Control In aControl.Controls
            If control.[GetType]() Is GetType(VScrollBar) Then
                If control.Visible Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next

        Return False
    End Function
    ''' <summary>
    ''' sText is upper-cased and used as a language key, while sExtraText is shown as given. With
    ''' both, the label shows the translation followed by the extra text in parentheses: a key
    ''' "area" translated as "Area" with extra "12" gives "Area (12)". With no translation only the
    ''' extra text shows; with no extra text only the translation shows. Every branch passes the app
    ''' font, the RTL flag and the fixed width 100.
    ''' </summary>
    Public Sub SetLabelPanel(ByVal oLblPanelCtrl As DI5_LabelPanel.DI5_LabelPanel, ByVal sText As String, Optional ByVal sExtraText As String = "")
        Dim lDefWidth As Integer = 100

        Dim sDesc As String = ""

        If sText.Length > 0 Then sDesc = AppGeneral2.GetLngStringValue(AppGeneral2.GetLanguageFile(""), sText.ToUpper)

        If sExtraText.Length > 0 Then
            If sDesc.Length > 0 Then
                oLblPanelCtrl.dimet_SetText(sDesc & " (" & sExtraText & ")", AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle, AppGeneral.gbRTL, lDefWidth)
            Else
                oLblPanelCtrl.dimet_SetText(sExtraText, AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle, AppGeneral.gbRTL, lDefWidth)
            End If
        Else
            oLblPanelCtrl.dimet_SetText(sDesc, AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle, AppGeneral.gbRTL, lDefWidth)
        End If
    End Sub

    ''' <summary>
    ''' Only the SqlServer, DB2, Oracle and MySql types produce an object; any other iSelDBType
    ''' returns Nothing. DataBase takes its arguments as type, name, password, server, user, which
    ''' differs from this method's parameter order. If construction throws, Nothing is returned
    ''' without reporting the error. Clearing the local variable in Finally does not affect a value
    ''' that was already returned.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, _
                        ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        Dim oSelDB As Object = Nothing

        Try
            Select Case iSelDBType
                Case DI5_DB.DBServerType.SqlServer  '   SQL Server 
                    oSelDB = New DI5_DB.DataBase(DI5_DB.DBServerType.SqlServer, sDBName, sPWD, sServer, sUID)
                Case DI5_DB.DBServerType.DB2
                    oSelDB = New DI5_DB.DataBase(DI5_DB.DBServerType.DB2, sDBName, sPWD, sServer, sUID)
                Case DI5_DB.DBServerType.Oracle
                    oSelDB = New DI5_DB.DataBase(DI5_DB.DBServerType.Oracle, sDBName, sPWD, sServer, sUID)
                Case DI5_DB.DBServerType.MySql
                    oSelDB = New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, sDBName, sPWD, sServer, sUID)
            End Select

            If oSelDB Is Nothing Then Return Nothing
            Return oSelDB

        Catch ex As Exception
            If Not oSelDB Is Nothing Then
                oSelDB.Dispose()
            End If
            Return Nothing
        Finally
            oSelDB = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Sets up the passed toolbar in a fixed order: general properties, visibility, language
    ''' tooltips, then every listed button disabled, the search button moved to position 12, and the
    ''' dock button checked when gbDockHorizontally is set. diMet_LoadToolBarButtons runs last,
    ''' after all of these settings, and every button leaves this method disabled.
    ''' </summary>
    Public Sub SetDEToolBar(ByRef oDI5_TLB As DI5_ToolBar.DI5_ToolBar)
        ' ************************************************************************************************
        '   Purpose         :       Set Toolbar
        '		
        '   Parameters	    :       None
        '		
        '   Returns		    :       None
        ' ************************************************************************************************


        With oDI5_TLB
            Dim oXML As XmlDocument

            oXML = AppGeneral2.GetLanguageFile("")

            'Init General Properties
            '------------------------
            .diprop_BarType = ToolBarType.DI5
            .diprop_BackColor = Color.White
            .diprop_BigToolBar = True
            .diprop_ShowToolTips = True

            'Show Data Buttons
            '--------------------------------------------------------------------------
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.New_button, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Save_button, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, True)
            ' Information and Import are hidden here, yet they still receive tooltip text and are
            ' disabled further down.
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)   'true if the library supports this capability
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.EXPAND_DOC, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Print_button, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Export_button, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, True)
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Search_button, True)


            'Set buttons tooltips 
            '---------------------------------------------------------------------
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, AppGeneral2.GetLngStringValue(oXML, "NEW"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, AppGeneral2.GetLngStringValue(oXML, "EDIT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, AppGeneral2.GetLngStringValue(oXML, "SAVE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, AppGeneral2.GetLngStringValue(oXML, "DELETE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Information_button, AppGeneral2.GetLngStringValue(oXML, "INFORMATION"))
            ' EXPAND_DOC takes its tooltip text from the SORT key, not from a key of its own.
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.EXPAND_DOC, AppGeneral2.GetLngStringValue(oXML, "SORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, AppGeneral2.GetLngStringValue(oXML, "DOCKHORIZONTALLY"))

            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, AppGeneral2.GetLngStringValue(oXML, "PRINT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, AppGeneral2.GetLngStringValue(oXML, "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, AppGeneral2.GetLngStringValue(oXML, "IMPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, AppGeneral2.GetLngStringValue(oXML, "FILTER"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, AppGeneral2.GetLngStringValue(oXML, "SEARCH"))


            'The toolbar will generate a visual button base on the information
            'stored in the collection of IM_DI_ButtonSettings_DEF structures
            '----------------------------------------------------------------
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.EXPAND_DOC, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False) 'Set to false because this is not implemented

            .diMet_ButtonsLocation(DI5_ToolBar.clsButton.ButtonTypes.Search_button, 12)

            If gbDockHorizontally Then
                .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button) = True
            End If

            .diMet_LoadToolBarButtons()


            'Release Memory
            '---------------------------------------------------------------------
            oXML = Nothing
        End With

    End Sub

End Module
