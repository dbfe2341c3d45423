' Holds the Data Entry interface's shared state and the helpers that read and change it:
' preference globals, gradient colours, the database location, paging counters and the current
' user selection. SavePrefrences writes most of these globals into the preference file.
' ExecuteMethod lazily builds one shared QueryBase from goUserSelection, calls a query method on
' it by name through reflection, and copies its paging counters into globals. DatabaseAvailable
' runs a language query through ExecuteMethod and then disposes and clears that connection, so the
' next call builds a fresh one. The ExecuteMethod_* variants repeat the pattern, each with its own
' connection and selection pair. Win32 declarations cover sound playback and list-view header
' messages.
Imports System.Xml
Imports System.Windows.Forms
Imports GaltaRio.UserInterface.Queries


Module DE_Module

    Public Const DI_APP_SYS_FILE As String = "DI5UI.xml"
    ''' <summary>
    ''' SavePrefrences joins this name to gsAppPath both when it opens the file and when it saves
    ''' it.
    ''' </summary>
    Public Const DI_APP_PREF_FILE As String = "pref.xml"

    Private oXMLReader As DI5_INIFile.DI5_IniFileReader

    Public gsAvlMod As String = "11111111111"

    ''' <summary>
    ''' SetControlGradientEffect reads these colours: _bg for BACKGROUND, _1 and _2 for the bottom
    ''' lines and the horizontal BARS gradient, and the TLB pair for the vertical TOOLBAR gradient.
    ''' </summary>
    Public goGradColor_bg As Color
    Public goGradColor_1 As Color
    Public goGradColor_2 As Color
    Public goGradColor_TLB_1 As Color
    Public goGradColor_TLB_2 As Color

    ''' <summary>
    ''' ExecuteMethod hands this selection to the shared QueryBase on every call, and SavePrefrences
    ''' persists several of its fields.
    ''' </summary>
    Public goUserSelection As UserSelections
    ''' <summary>
    ''' Created on first use by ExecuteMethod; DatabaseAvailable disposes it and sets it to Nothing,
    ''' which forces a new instance on the next query.
    ''' </summary>
    Public goDBConnection As QueryBase

    ''' <summary>
    ''' Stored as an integer under database/location. DE_Usermanagement_setting grants full edit
    ''' rights for any value other than online, including NONE.
    ''' </summary>
    Public geDBLocation As DBLocation
    Public goDataView As DataTable

    Public gbUseAutoselect As Boolean
    Public gbShowGlobalColor As Boolean
    Public gbDockHorizontally As Boolean
    Public gbSupressPaging As Boolean

    Public gePresentationMode As PresentationMode

    Public gbClassicView As Boolean
    Public gsLngName As String
    Public gsDBLngName As String


    Public geDefaultTree As AppGeneral.ClassificationType
    Public gsVisibleTrees As String

    Public gbAutoCollapse As Boolean


    Public gsDataViewCols As String
    Public gbDataViewShowAltColor As Boolean
    Public goDataViewAltColor As Color

    Public goMapColor1 As Color
    Public goMapColor2 As Color
    Public goMapColor3 As Color
    Public goMapColor4 As Color


    ''' <summary>
    ''' Win32 extended window style bit for right-to-left mirrored layout.
    ''' </summary>
    Public Const WS_EX_LAYOUTRTL As Int32 = &H400000

    Public gsSoundFile As String

    Public gbSoundMute As Boolean

    Public moWebReturn As WebReturn
    ''' <summary>
    ''' ExecuteMethod overwrites these after each successful query. A failed query leaves the values
    ''' from the last success in place.
    ''' </summary>
    Public gbPagingRequired As Boolean
    Public giRecordCount, giTotalPages, giTreeLevels As Int32

    Public Const gbApplicationType As Boolean = False
    Public Const gsMSACCESSPWD As String = "<MSACCESS_PASSWORD>"

    ''' <summary>
    ''' List-view message codes, built as LVM_FIRST (&amp;H1000) plus an offset. HDM_SETIMAGELIST
    ''' below is HDM_FIRST (&amp;H1200) plus 8.
    ''' </summary>
    Public Const LVM_GETHEADER As Integer = &H1000 + 31
    Public Const LVM_SETCOLUMN As Integer = &H1000 + 26
    ''' <summary>
    ''' LVCF_* are mask bits that tell the list view which LVCOLUMN fields to read. LVCFMT_IMAGE is
    ''' a format bit that makes the column header show an image.
    ''' </summary>
    Public Const LVCF_FMT As Integer = &H1
    Public Const LVCF_IMAGE As Integer = &H10
    Public Const LVCFMT_IMAGE As Integer = &H800

    Public Const HDM_SETIMAGELIST As Integer = &H1200 + 8

    Public Const IMG_SELECT_ALL As String = "select_all.png"
    Public Const IMG_SELECT_HIGHLIGHTED As String = "select_highlighted.png"
    Public Const IMG_SELECT_AUTO As String = "AutoSelect.png"
    Public Const IMG_REMOVE_ALL As String = "clear_all.png"
    Public Const IMG_REMOVE_HIGHLIGHTED As String = "clear_highlighted.png"

    Public Const DI5_TLB_POS_OPEN As Integer = 1
    Public Const DI5_TLB_POS_FILTER As Integer = 7

    ''' <summary>
    ''' Chooses what SetControlGradientEffect does. BARS and TOOLBAR paint a gradient and need the
    ''' PaintEventArgs; the other values only set BackColor.
    ''' </summary>
    Public Enum GRAD_EffectFor
        BACKGROUND = 1
        BOTTOM_LINE1 = 2
        BOTTOM_LINE2 = 3
        BARS = 4
        TOOLBAR = 5
    End Enum

    Public Enum DBLocation
        NONE = 0
        online = 1
        offline = 2
    End Enum

    ''' <summary>
    ''' Sequential layout mirrors the Win32 LVCOLUMN structure so it can be passed by reference to
    ''' SendMessage with LVM_SETCOLUMN. mask decides which fields are honoured; for example LVCF_FMT
    ''' Or LVCF_IMAGE (&amp;H11) uses only fmt and iImage.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=8, CharSet:=System.Runtime.InteropServices.CharSet.Auto)> _
    Public Structure LVCOLUMN
        Public mask As Int32
        Public fmt As Int32
        Public cx As Int32
        Public pszText As IntPtr
        Public cchTextMax As Int32
        Public iSubItem As Int32
        Public iImage As Int32
        Public iOrder As Int32
    End Structure

    ''' <summary>
    ''' Binds to the ANSI PlaySound entry point. A nonzero return means the call succeeded.
    ''' </summary>
    Private Declare Function PlaySound Lib "winmm.dll" Alias "PlaySoundA" (ByVal lpszName As String, ByVal hModule As IntPtr, ByVal dwFlags As Integer) As Integer

    ''' <summary>
    ''' Overload for messages whose lParam is a plain integer, such as LVM_GETHEADER, which returns
    ''' the header window handle, or HDM_SETIMAGELIST.
    ''' </summary>
    <Runtime.InteropServices.DllImport("User32.dll", EntryPoint:="SendMessage")> _
    Public Function SendMessage(ByVal hWnd As IntPtr, _
      ByVal Msg As Int32, ByVal wParam As Int32, ByVal lParam As Int32) As IntPtr
    End Function

    ''' <summary>
    ''' Overload that passes LVCOLUMN ByRef, so the marshaller hands the window a pointer to the
    ''' structure.
    ''' </summary>
    <Runtime.InteropServices.DllImport("User32", EntryPoint:="SendMessage", CharSet:=Runtime.InteropServices.CharSet.Auto)> _
    Public Function SendMessage(ByVal hWnd As IntPtr, _
                   ByVal msg As Int32, _
                   ByVal wParam As Int32, _
                   ByRef lParam As LVCOLUMN) As IntPtr
    End Function

    Public Enum PresentationMode
        WIZARD = 1
        WIZARD_PREVIEW = 2
        PREVIEW = 3
    End Enum

    ''' <summary>
    ''' PlaySound flags: Async returns at once, Filename treats the name as a file path, Loop
    ''' repeats until stopped, and Purge combined with a null name is used by StopMusic.
    ''' </summary>
    Public Const SndAsync As Integer = &H1
    Public Const SndFilename As Integer = &H20000
    Public Const SndLoop As Integer = &H8
    Public Const SndNoStop As Integer = &H10
    Public Const SndPurge As Integer = &H40
    Public Const SndSync As Integer = &H0


    ''' <summary>
    ''' Maps a data column name to its localized caption, ignoring case. For example "AREA_NAME"
    ''' lowers to "area_name" and looks up the AREANAME key. The language file is loaded again on
    ''' every call, and a name with no case falls through, so the function returns Nothing.
    ''' </summary>
    Public Function GetFldLngName(ByVal sFldName As String) As String
        Dim oLngDoc As XmlDocument = GetLanguageFile("")
        Select Case sFldName.ToLower()
            Case "TimePeriod".ToLower
                Return GetLngStringValue(oLngDoc, "TIMEPERIOD")
            Case "Area_ID".ToLower
                Return GetLngStringValue(oLngDoc, "AREAID")
            Case "Area_Name".ToLower
                Return GetLngStringValue(oLngDoc, "AREANAME")
            Case "Indicator_Name".ToLower
                Return GetLngStringValue(oLngDoc, "INDICATOR")
            Case "Data_Value".ToLower
                Return GetLngStringValue(oLngDoc, "DATAVALUE")
            Case "Unit_Name".ToLower
                Return GetLngStringValue(oLngDoc, "UNIT")
            Case "Subgroup_Val".ToLower
                Return GetLngStringValue(oLngDoc, "SUBGROUP")
            Case "Source_Name".ToLower
                Return GetLngStringValue(oLngDoc, "SOURCECOMMON")
        End Select

        oLngDoc = Nothing
    End Function

    ''' <summary>
    ''' Walks the control tree depth-first. Buttons get the button font. Controls accepted by
    ''' SpecialControl keep their own font face but take the application size and style. Every other
    ''' control gets the full application font. The walk recurses into any child that has children
    ''' of its own.
    ''' </summary>
    Private Sub ApplyFontChild(ByVal oControl As Control)
        Dim i As Integer

        With oControl
            For i = 0 To .Controls.Count - 1
                If (TypeOf (.Controls(i)) IsNot Button) Then

                    If SpecialControl(.Controls(i)) = False Then
                        .Controls(i).Font = New Font(AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle)
                     Else
                        .Controls(i).Font = New Font(.Controls(i).Font.Name, AppGeneral.giAppFontSize, AppGeneral.giAppFontStyle)
                    End If
                Else
                    .Controls(i).Font = New Font(AppGeneral.gsButtonFont, AppGeneral.giButtonFontSize, AppGeneral.giButtonFontStyle)
                End If
                If .Controls(i).Controls.Count > 0 Then
                    ApplyFontChild(.Controls(i))
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Matches the control name without regard to case. Any other name leaves the function at its
    ''' default of False.
    ''' </summary>
    Private Function SpecialControl(ByVal oControl As Control) As Boolean

        With oControl.Name
            If .ToLower = "cmblanguages" Or .ToLower = "cmbfontname" Or .ToLower = "cmbsound" Then
                SpecialControl = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Plain cases only set BackColor. BARS and TOOLBAR paint into e, so they must be called from a
    ''' Paint handler. When e is Nothing, or the clip rectangle is empty, the painting throws; the
    ''' Catch swallows that and nothing is drawn.
    ''' </summary>
    Public Sub SetControlGradientEffect(ByVal oCtrl As Control, ByVal eGRAD_EffectFor As GRAD_EffectFor, Optional ByVal e As PaintEventArgs = Nothing)
        Dim oColor As Color
        Select Case eGRAD_EffectFor
            Case GRAD_EffectFor.BACKGROUND
                oColor = goGradColor_bg
            Case GRAD_EffectFor.BOTTOM_LINE1
                oColor = goGradColor_1
            Case GRAD_EffectFor.BOTTOM_LINE2
                oColor = goGradColor_2
            Case GRAD_EffectFor.BARS
                Try
                    ' BARS suspends layout only on a Splitter or a Panel, and the Finally resumes
                    ' the same type whether or not painting failed.
                    If TypeOf (oCtrl) Is Splitter Then
                        DirectCast(oCtrl, Splitter).SuspendLayout()
                    ElseIf TypeOf (oCtrl) Is Panel Then
                        DirectCast(oCtrl, Panel).SuspendLayout()
                    End If

                    FillClipGradient(e, goGradColor_1, goGradColor_2, System.Drawing.Drawing2D.LinearGradientMode.Horizontal)

                Catch ex As Exception
                Finally
                    If TypeOf (oCtrl) Is Splitter Then
                        DirectCast(oCtrl, Splitter).ResumeLayout()
                    ElseIf TypeOf (oCtrl) Is Panel Then
                        DirectCast(oCtrl, Panel).ResumeLayout()
                    End If
                End Try
                ' Leaving here keeps the final BackColor assignment from overwriting the painted
                ' control with the unset oColor.
                Exit Sub
            Case GRAD_EffectFor.TOOLBAR
                Try
                    ' TOOLBAR casts straight to Panel. Any other control raises
                    ' InvalidCastException, which the outer Catch absorbs, so nothing is painted.
                    DirectCast(oCtrl, Panel).SuspendLayout()
                    Try
                        FillClipGradient(e, goGradColor_TLB_1, goGradColor_TLB_2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                    Finally
                        DirectCast(oCtrl, Panel).ResumeLayout()
                    End Try

                Catch ex As Exception
                End Try
                Exit Sub
        End Select
        oCtrl.BackColor = oColor

    End Sub

    ''' <summary>
    ''' Fills the paint's clip area with a linear gradient; the brush and region are released.
    ''' </summary>
    Private Sub FillClipGradient(ByVal e As PaintEventArgs, ByVal oColor1 As Color, ByVal oColor2 As Color, ByVal eMode As System.Drawing.Drawing2D.LinearGradientMode)
        ' The gradient is sized to the clip rectangle. The brush constructor throws for a
        ' zero-width or zero-height rectangle. Using disposes the brush and the region even when
        ' FillRegion fails.
        Using oGradient As New System.Drawing.Drawing2D.LinearGradientBrush(e.ClipRectangle, oColor1, oColor2, eMode)
            Using oRegion As New System.Drawing.Region(e.ClipRectangle)
                e.Graphics.FillRegion(oGradient, oRegion)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Shows a modal message box. The return value is always Nothing.
    ''' </summary>
    Public Function ShowMessage(ByVal sMsg As String) As Object
        MsgBox(sMsg)

    End Function

    ''' <summary>
    ''' Returns False when no database is selected or DbName is empty. Otherwise it picks the
    ''' language for database text and returns True. Any exception gives False, including
    ''' ExecuteMethod returning Nothing after a failed query. The Finally always disposes and clears
    ''' the shared connection, so later queries start from a new QueryBase.
    ''' </summary>
    Public Function DatabaseAvailable() As Boolean
        Try

            If goUserSelection.SelectedDbName Is Nothing OrElse goUserSelection.DbName.Length <= 0 Then
                Return False
            Else
                '----- If Preference Language is not present in Database then set default language as pref
                '----- else set preference language
                Dim oData As DataView = ExecuteMethod("GetLanguageName", False)
                ' The application language code is quoted into a DataTable filter. When no row
                ' matches, the language falls back to the database's default.
                If oData.Table.Select("Language_Code = '" & gsAppLngCode & "'").Length = 0 Then
                    ' Only the first default row is used. If no row is flagged default,
                    ' DefaultLanguage and gsDBLngName are left unchanged.
                    Dim dr As DataRow() = oData.Table.Select("Language_Default = true")
                    If dr.Length > 0 Then
                        gsDBLngName = CStr(dr(0)("Language_Name"))
                        ' Stores the code with a leading underscore; for example code "en" becomes
                        ' "_en".
                        goUserSelection.DefaultLanguage = "_" & dr(0)("Language_Code")
                    End If
                Else
                    ' gsDBLngName is not touched on this path; it changes only in the fallback
                    ' branch above.
                    goUserSelection.DefaultLanguage = "_" & gsAppLngCode
                End If

                Return True
            End If

        Catch ex As Exception
            Return False
        Finally
            If Not goDBConnection Is Nothing Then
                goDBConnection.Dispose()
            End If
            goDBConnection = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Measures a string by giving it to an auto-sized label in the bold application font and
    ''' reading the label's width. The label is disposed before the function returns.
    ''' </summary>
    Public Function GetTextWidth(ByVal sText As String) As Integer
        Dim oLabel As New Label
        oLabel.Font = New Font(AppGeneral.gsAppFontName, AppGeneral.giAppFontSize, FontStyle.Bold)
        oLabel.Text = sText
        oLabel.AutoSize = True
        oLabel.Refresh()
        GetTextWidth = oLabel.Width
        oLabel.Dispose()
        oLabel = Nothing
    End Function

    ''' <summary>
    ''' -1, the default, creates the home, indicator and time forms. 1 to 4 each create a single
    ''' form: indicator, time, area or source. Any other value creates nothing. Every call builds
    ''' new instances rather than reusing open ones.
    ''' </summary>
    Public Sub loadForms(Optional ByVal iLoadType As Int32 = -1)
        If iLoadType = -1 Then
            Dim frmHome1 As frmHome
            frmHome1 = New frmHome
            AppGeneral.AddThisChildForm(frmHome1, False)

            Dim oForm As frmDE_Indicator
            oForm = New frmDE_Indicator
            AppGeneral.AddThisChildForm(oForm, False)

            Dim oForm2 As frmDE_Time
            oForm2 = New frmDE_Time
            AppGeneral.AddThisChildForm(oForm2, False)
        End If

        If iLoadType = 1 Then
            Dim oForm As frmDE_Indicator
            oForm = New frmDE_Indicator
            AppGeneral.AddThisChildForm(oForm, False)
        End If

        If iLoadType = 2 Then
            Dim oForm As frmDE_Time
            oForm = New frmDE_Time
            AppGeneral.AddThisChildForm(oForm, False)
        End If

        If iLoadType = 3 Then
            Dim oForm As FrmDE_Area
            oForm = New FrmDE_Area
            AppGeneral.AddThisChildForm(oForm, False)
        End If

        If iLoadType = 4 Then
            Dim oform As FrmDE_source
            oform = New FrmDE_source
            AppGeneral.AddThisChildForm(oform, False)
        End If


    End Sub

    ''' <summary>
    ''' Strips characters not wanted in file names. Dots are removed too, so pass the name without
    ''' its extension. Example: "Data: 2.5 [x]" loses the brackets, the dot and the colon and
    ''' becomes "Data 25 x". An empty string comes back empty.
    ''' </summary>
    Public Function MakeValidFileName(ByVal sFileName As String) As String
        sFileName = Replace(sFileName, "[", "")
        sFileName = Replace(sFileName, "]", "")
        sFileName = Replace(sFileName, ".", "")
        sFileName = Replace(sFileName, "\", "")
        sFileName = Replace(sFileName, "/", "")
        sFileName = Replace(sFileName, "*", "")
        sFileName = Replace(sFileName, Chr(34), "")
        sFileName = Replace(sFileName, "?", "")
        sFileName = Replace(sFileName, "|", "")
        sFileName = Replace(sFileName, "<", "")
        sFileName = Replace(sFileName, ">", "")
        sFileName = Replace(sFileName, ":", "")
        sFileName = Replace(sFileName, "#", "")

        Return sFileName
    End Function

    ''' <summary>
    ''' Returns a new document whose only element is an empty ROOT.
    ''' </summary>
    Public Function GetXMLDoc() As XmlDocument
        Dim xDoc As New XmlDocument
        xDoc.LoadXml("<?xml version='1.0'?><ROOT></ROOT>")
        Return xDoc
    End Function

    ''' <summary>
    ''' Looks only at direct children. The first child whose exact type is VScrollBar decides the
    ''' result from its Visible flag. Horizontal bars and subclasses of VScrollBar are not matched.
    ''' </summary>
    Public Function IsScrollBarVisible(ByVal aControl As Control) As Boolean

        Dim ctrl As Control

        For Each ctrl In aControl.Controls
            If ctrl.GetType Is GetType(VScrollBar) Then
                If ctrl.Visible Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' The label text is sText upper-cased and used as a language key. Extra text is added in
    ''' parentheses, or used alone when the lookup is empty. For example, a lookup result "Area"
    ''' with extra "5" shows "Area (5)". The panel width is fixed at 100, and the return value is
    ''' always Nothing.
    ''' </summary>
    Public Function SetLabelPanel(ByVal oLblPanelCtrl As DI5_LabelPanel.DI5_LabelPanel, ByVal sText As String, Optional ByVal sExtraText As String = "") As Object

        Dim iPanelWidth As Integer = 100
        Dim sPanelText As String = ""
        If sText.Length > 0 Then
            sPanelText = GetLngStringValue(GetLanguageFile(""), sText.ToUpper)
        End If
        If sExtraText.Length > 0 Then
            If sPanelText.Length > 0 Then
                oLblPanelCtrl.dimet_SetText(sPanelText & " (" & sExtraText & ")", gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, iPanelWidth)
            Else
                oLblPanelCtrl.dimet_SetText(sExtraText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, iPanelWidth)
            End If
        Else
            oLblPanelCtrl.dimet_SetText(sPanelText, gsAppFontName, giAppFontSize, giAppFontStyle, gbRTL, iPanelWidth)
        End If

    End Function

    ''' <summary>
    ''' Opens the existing preference file, overwrites keys section by section, and saves it back to
    ''' the same path. Booleans are written as "True" or "False", enums as their integer values, and
    ''' colours through ColorTranslator.ToHtml. That gives a name such as "Red" for known colours
    ''' and "#RRGGBB" otherwise, so alpha is not stored.
    ''' </summary>
    Friend Sub SavePrefrences()

        Dim oIni As New DI5_INIFile.DI5_IniFileReader(gsAppPath + "/" & DI_APP_PREF_FILE)
        Dim sSection As String

        sSection = "general"
        oIni.SetIniValue(sSection, "use_autoselect", gbUseAutoselect.ToString)
        oIni.SetIniValue(sSection, "show_global_color", gbShowGlobalColor.ToString)
        oIni.SetIniValue(sSection, "global_color", ColorTranslator.ToHtml(goGlobalColor))
        oIni.SetIniValue(sSection, "supress_paging", gbSupressPaging.ToString)
        oIni.SetIniValue(sSection, "page_size", goUserSelection.PageSize.ToString)
        oIni.SetIniValue(sSection, "presentation_mode", CInt(gePresentationMode))
        oIni.SetIniValue(sSection, "dock_horz", gbDockHorizontally)

        sSection = "language"
        oIni.SetIniValue(sSection, "languagename", gsLngName)
        oIni.SetIniValue(sSection, "fontname", gsAppFontName)
        oIni.SetIniValue(sSection, "fontstyle", CInt(giAppFontStyle).ToString)
        oIni.SetIniValue(sSection, "fontsize", giAppFontSize.ToString)

        sSection = "indicator"
        oIni.SetIniValue(sSection, "default_tree", CInt(geDefaultTree).ToString)
        oIni.SetIniValue(sSection, "treeviews", gsVisibleTrees)
        oIni.SetIniValue(sSection, "showIUS", goUserSelection.ShowIUS.ToString)

        sSection = "dataview"
        oIni.SetIniValue(sSection, "dataview_cols", gsDataViewCols)
        oIni.SetIniValue(sSection, "dataview_showaltclr", gbDataViewShowAltColor)
        oIni.SetIniValue(sSection, "dataview_altclr", ColorTranslator.ToHtml(goDataViewAltColor))

        sSection = "mapping"
        oIni.SetIniValue(sSection, "map_clr1", ColorTranslator.ToHtml(goMapColor1))
        oIni.SetIniValue(sSection, "map_clr2", ColorTranslator.ToHtml(goMapColor2))
        oIni.SetIniValue(sSection, "map_clr3", ColorTranslator.ToHtml(goMapColor3))
        oIni.SetIniValue(sSection, "map_clr4", ColorTranslator.ToHtml(goMapColor4))


        sSection = "sound"
        oIni.SetIniValue(sSection, "defaultsoundfile", gsSoundFile)
        oIni.SetIniValue(sSection, "soundmute", gbSoundMute.ToString)

        sSection = "database"
        oIni.SetIniValue(sSection, "servertype", CInt(goUserSelection.ServerType).ToString)
        oIni.SetIniValue(sSection, "location", CInt(geDBLocation).ToString)
        oIni.SetIniValue(sSection, "dbsource", goUserSelection.DBSource)
        oIni.SetIniValue(sSection, "dbname", goUserSelection.DbName)
        oIni.SetIniValue(sSection, "selecteddbname", goUserSelection.SelectedDbName)
        oIni.SetIniValue(sSection, "username", goUserSelection.UserName)
        oIni.SetIniValue(sSection, "dataprefix", goUserSelection.DataPrefix)

        sSection = "selections"
        oIni.SetIniValue(sSection, "indicator", goUserSelection.Indicators)
        oIni.SetIniValue(sSection, "time", goUserSelection.Time)
        oIni.SetIniValue(sSection, "area", goUserSelection.Areas)

        ' The save target is set explicitly to the same path the reader was opened on, so Save
        ' overwrites the file.
        oIni.OutputFilename = gsAppPath + "/" & DI_APP_PREF_FILE
        oIni.Save()
        oIni = Nothing

    End Sub


    ''' <summary>
    ''' Maps the type code to a server type: 0 Access, 2 SQL Server, 3 MySQL, 4 Oracle. Code 1 or
    ''' any unknown code leaves oDBasic unset, and the function returns Nothing.
    ''' </summary>
    Public Function ConnectDB(ByVal iSelDBType As Integer, ByVal sServer As String, ByVal sDBName As String, ByVal sUID As String, ByVal sPWD As String, Optional ByVal sPort As String = "") As Object
        Dim oDBasic As DI5_DB.DataBase
        Try


            Select Case iSelDBType
                Case 0
                    oDBasic = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, sDBName, sPWD, sServer, sUID)
                Case 2
                    oDBasic = New DI5_DB.DataBase(DI5_DB.DBServerType.SqlServer, sDBName, sPWD, sServer, sUID)
                Case 3
                    oDBasic = New DI5_DB.DataBase(DI5_DB.DBServerType.MySql, sDBName, sPWD, sServer, sUID)

                Case 4
                    oDBasic = New DI5_DB.DataBase(DI5_DB.DBServerType.Oracle, sDBName, sPWD, sServer, sUID)

            End Select

            If oDBasic Is Nothing Then
                Return Nothing
            Else
                Return oDBasic
            End If

        Catch ex As Exception
            ' A constructor failure disposes any partly built object and returns Nothing instead
            ' of raising an error.
            If Not oDBasic Is Nothing Then oDBasic.Dispose()
            Return Nothing
        Finally
            ' Clearing the local here does not affect the caller, because the Return value was
            ' already taken.
            oDBasic = Nothing
        End Try
    End Function



    ''' <summary>
    ''' Has the shape of an event handler. It overwrites gsSoundFile, the same global SavePrefrences
    ''' stores as the default sound, then plays it on a new thread.
    ''' </summary>
    Private Sub PlayPhoneCallSound(ByVal sender As Object, ByVal e As EventArgs)
        gsSoundFile = Application.StartupPath & "\phonecall@hp-yays.wav"
        Dim th As New System.Threading.Thread(AddressOf PlayMusic)
        th.Start()
    End Sub

    Sub PlayMusic()
        Dim Playing As Integer
        ' Async playback returns at once and Loop repeats the sound until StopMusic purges it. A
        ' zero result means the file could not be played, and a system beep is sounded instead.
        Playing = PlaySound(gsSoundFile, IntPtr.Zero, SndAsync Or SndFilename Or SndLoop)
        If Playing = 0 Then
            Beep()
        End If
    End Sub

    Sub StopMusic()
        ' vbNullString marshals as a null pointer, and with SndPurge this stops the sound started
        ' by PlayMusic.
        PlaySound(vbNullString, IntPtr.Zero, SndPurge)
    End Sub


    ''' <summary>
    ''' Sets every caption from the current language file, shows the Search button and moves it to
    ''' position 12, disables all listed buttons, and checks the dock button when horizontal docking
    ''' is preferred. diMet_LoadToolBarButtons is called last, after all these settings are made.
    ''' </summary>
    Public Sub SetDEToolBar(ByRef oDI5_TLB As DI5_ToolBar.DI5_ToolBar)
        Dim oLngDoc As XmlDocument = AppGeneral2.GetLanguageFile("")
        With oDI5_TLB
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diprop_BackColor = Color.White
            .diprop_BigToolBar = True
            .diprop_ShowToolTips() = True

            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Search_button, True)
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, AppGeneral2.GetLngStringValue(oLngDoc, "NEW"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, AppGeneral2.GetLngStringValue(oLngDoc, "EDIT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, AppGeneral2.GetLngStringValue(oLngDoc, "SAVE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, AppGeneral2.GetLngStringValue(oLngDoc, "DELETE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Information_button, AppGeneral2.GetLngStringValue(oLngDoc, "INFORMATION"))

            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, AppGeneral2.GetLngStringValue(oLngDoc, "SORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, AppGeneral2.GetLngStringValue(oLngDoc, "DOCKHORIZONTALLY"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, AppGeneral2.GetLngStringValue(oLngDoc, "PRINT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, AppGeneral2.GetLngStringValue(oLngDoc, "EXPORT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, AppGeneral2.GetLngStringValue(oLngDoc, "IMPORT"))

            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, AppGeneral2.GetLngStringValue(oLngDoc, "FILTER"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, AppGeneral2.GetLngStringValue(oLngDoc, "SEARCH"))

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.BUTTON_FILTER, False)

            .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsLocation(DI5_ToolBar.clsButton.ButtonTypes.Search_button, 12)

            If gbDockHorizontally Then
                .diprop_Checked(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button) = True
            End If

            .diMet_LoadToolBarButtons()
        End With
    End Sub

    ''' <summary>
    ''' psMethodName must name a public method of QueryBase, and poParams is passed through as its
    ''' arguments; for example ExecuteMethod("GetLanguageName", False) passes one Boolean. The
    ''' selection is reassigned on every call so the cached connection sees the current
    ''' goUserSelection. Any exception is swallowed, the function returns Nothing and the paging
    ''' globals keep their old values.
    ''' </summary>
    Public Function ExecuteMethod(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As DataView
        Try
            ' Check if connection object has already been initialized (this will
            ' happen when request is made for the first time
            If IsNothing(goDBConnection) Then
                ' Create object of QueryBase
                goDBConnection = New QueryBase(goUserSelection)
            End If
            'Set the user selection object to the QueryBase object
            goDBConnection.UserSelections = goUserSelection

            ' Run the given method
            ExecuteMethod = goDBConnection.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection, poParams)

            ' Set the paging properties
            With goDBConnection
                gbPagingRequired = .PagingRequired                 ' Check if paging is required
                giRecordCount = .Records                           ' Get the number of records retrieved
                giTotalPages = .Pages                              ' Get the number of total pages 
                giTreeLevels = .TreeLevels                         ' Get the number of tree levels returned
            End With
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Uses the same lazy-create and reflection pattern as ExecuteMethod, but with a separate
    ''' connection and selection pair. It does not update the paging globals. On failure it shows
    ''' the error and returns Nothing.
    ''' </summary>
    Public Function ExecuteMethod_Exp(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As DataView
        Try
            If IsNothing(goDBConnection_EXP) Then
                ' Create object of QueryBase
                goDBConnection_EXP = New QueryBase(goUserSelection_EXP)
            End If
            'Set the user selection object to the QueryBase object
            goDBConnection_EXP.UserSelections = goUserSelection_EXP

            ' Run the given method
            Return goDBConnection_EXP.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection_EXP, poParams)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as ExecuteMethod_Exp, using the _SPT connection and selection pair.
    ''' </summary>
    Public Function ExecuteMethod_SPT(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As DataView
        Try
            If IsNothing(goDBConnection_SPT) Then
                ' Create object of QueryBase
                goDBConnection_SPT = New QueryBase(goUserSelection_SPT)
            End If
            'Set the user selection object to the QueryBase object
            goDBConnection_SPT.UserSelections = goUserSelection_SPT

            ' Run the given method
            Return goDBConnection_SPT.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection_SPT, poParams)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as ExecuteMethod_Exp, using the _REC_SRC connection and selection pair.
    ''' </summary>
    Public Function ExecuteMethod_REC_SRC(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As DataView
        Try
            If IsNothing(goDBConnection_REC_SRC) Then
                ' Create object of QueryBase
                goDBConnection_REC_SRC = New QueryBase(goUserSelection_REC_SRC)
            End If
            'Set the user selection object to the QueryBase object
            goDBConnection_REC_SRC.UserSelections = goUserSelection_REC_SRC

            ' Run the given method
            Return goDBConnection_REC_SRC.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection_REC_SRC, poParams)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as ExecuteMethod_Exp, using the _DCR connection and selection pair.
    ''' </summary>
    Public Function ExecuteMethod_DCR(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As DataView
        Try
            If IsNothing(goDBConnection_DCR) Then
                ' Create object of QueryBase
                goDBConnection_DCR = New QueryBase(goUserSelection_DCR)
            End If
            'Set the user selection object to the QueryBase object
            goDBConnection_DCR.UserSelections = goUserSelection_DCR

            ' Run the given method
            Return goDBConnection_DCR.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection_DCR, poParams)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as ExecuteMethod_Exp, using the _DRC connection and selection pair.
    ''' </summary>
    Public Function ExecuteMethod_DRC(ByVal psMethodName As String, ByVal ParamArray poParams() As Object) As DataView
        Try
            If IsNothing(goDBConnection_DRC) Then
                ' Create object of QueryBase
                goDBConnection_DRC = New QueryBase(goUserSelection_DRC)
            End If
            'Set the user selection object to the QueryBase object
            goDBConnection_DRC.UserSelections = goUserSelection_DRC

            ' Run the given method
            Return goDBConnection_DRC.GetType.InvokeMember(psMethodName, Reflection.BindingFlags.InvokeMethod, Nothing, goDBConnection_DRC, poParams)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Function

    ''' <summary>
    ''' Values count up from 0 in declaration order, so IMG_IDX_TIME is 5. Inserting a member shifts
    ''' every index after it.
    ''' </summary>
    Public Enum Icons_16x16 As Integer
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


#Region "Online users' access"
    ''' <summary>What a user of an online database may change (User_Access.Access_To A, T or D).</summary>
    Public Enum AccessTo As Integer
        All = 0
        Time = 1
        ''' <summary>
        ''' Only All and Time lead to edit rights in DE_Usermanagement_setting. Data, like any other
        ''' value, falls to Case Else.
        ''' </summary>
        Data = 3
    End Enum

    ''' <summary>The access of the user logged in to the online database (frmDE_Select).</summary>
    Public geUserAccess As AccessTo

    ''' <summary>
    ''' Whether a Data Entry step may add, edit or delete its elements: always for an offline
    ''' database; online, All allows every step and Time allows the time periods (frmDE_Time).
    ''' </summary>
    Public Function DE_Usermanagement_setting(ByVal sFormName As String) As Boolean
        ' Any location other than online, including NONE, allows editing before the user's access
        ' is checked.
        If geDBLocation <> DBLocation.online Then Return True
        Select Case geUserAccess
            Case AccessTo.All
                Return True
            Case AccessTo.Time
                ' The comparison ignores case, so "FRMDE_TIME" also matches.
                Return String.Compare(sFormName, "frmDE_Time", True) = 0
            Case Else
                Return False
        End Select
    End Function
#End Region

End Module
