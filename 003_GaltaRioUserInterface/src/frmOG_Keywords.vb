Imports Lassalle.Flow
Imports System.Windows.Forms
Imports DI5_NavigationBar.DI5_NavigationBar
Imports DI5_ToolBar
Imports DI5_MessageBox

Public Class frmOG_Keywords
    Dim mbClosing As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If AppGeneral.gbRTL = True Then
            AppGeneral2.SetRTL(Me, True)
            Me.DI5_ToolBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_NavigationBar1.diprop_RTL = AppGeneral.gbRTL
            Me.uc_DI5_CaptionBar.diprop_RTL = AppGeneral.gbRTL
        End If
    End Sub

#Region "Form Load "

    Private Sub frmOG_Keywords_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'apply user preferences
        ApplyUserPreferences()
        EnableDisableToolBar()
        '
        Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub


#End Region ' "Form Load "

    Private Sub frmOG_Keywords_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Activated fires every time this step is shown again. mbClosing stops Excel from being
        ' reloaded after a confirmed cancel has disposed the gallery.
        If mbClosing = False And AppGeneral.gbOGMainAppClosing = False Then
            ' ExcelLoad has to come first. Setting SelectedIndex in LoadExcelFilesinList raises
            ' SelectedIndexChanged, which opens a workbook in the embedded Excel instance.
            ExcelLoad()
            LoadExcelFilesinList()
        End If
    End Sub

    Private Sub ExcelLoad()
        Dim sCurrentCultureName As String
        Try
            'Save current culture name
            sCurrentCultureName = System.Threading.Thread.CurrentThread.CurrentCulture.Name

            ' The Excel calls run under en-US and the saved culture name is restored afterwards.
            ' This keeps decimal numbers in English US style regardless of the PC setting.
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.GetCultureInfo("en-US")
            Dim oOnlineGallery As OnlineGallery = goOnlineGallery
            ' Excel is started only when no instance exists yet. Later activations reuse it and
            ' only re-parent it into pnlExcel.
            If (IsNothing(oOnlineGallery.ExcelApp.ExcelApp)) Then
                oOnlineGallery.StartExcel()
            End If
            With oOnlineGallery.ExcelApp
                .ExcelApp.DisplayAlerts = False
                .ExcelApp.Visible = True
                .SetFocus()
                ' Re-parenting places the Excel window inside pnlExcel. SetAppSize then fits it to
                ' the panel.
                .SetParent(Me.pnlExcel.Handle.ToInt32)
                .SetAppSize(Me.pnlExcel, False, True)
            End With

            oOnlineGallery = Nothing
            System.Threading.Thread.Sleep(100) ' This just allows some time for Excel to be displayed
            lstFiles.Focus()

        Catch exp As Exception
        Finally
            'Restore current calture
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.GetCultureInfo(sCurrentCultureName)
        End Try
    End Sub

    ''' <summary>
    ''' The embedded Excel window is kept sized to the panel. Errors are ignored, for example when
    ''' Excel has not been started yet.
    ''' </summary>
    Private Sub pnlExcel_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlExcel.Resize
        Try
            Dim excelApp As clsExcel = goOnlineGallery.ExcelApp
            excelApp.SetFocus()
            excelApp.SetAppSize(Me.pnlExcel, False, True)
            excelApp = Nothing
            lstFiles.Focus()
        Catch exp As Exception
        End Try
    End Sub

    Private Sub LoadExcelFilesinList()
        Dim asFile() As String
        Dim nFile As Integer

        Try
            ' A copy is made so that stripping directories leaves goOnlineGallery.FileNames with
            ' full paths. List position N must stay equal to FileNames index N, because the
            ' selection handler looks up the path by index.
            ReDim asFile(goOnlineGallery.FileNames.Length - 1)
            Array.Copy(goOnlineGallery.FileNames, asFile, goOnlineGallery.FileNames.Length)

            For nFile = 0 To asFile.Length - 1
                asFile(nFile) = System.IO.Path.GetFileName(asFile(nFile))
            Next
            lstFiles.Items.Clear()
            lstFiles.Items.AddRange(asFile)
            ' This raises SelectedIndexChanged and so opens the first file. With no files, setting
            ' index 0 throws and the Catch leaves the list empty.
            lstFiles.SelectedIndex = 0

        Catch exp As Exception
        End Try
    End Sub

    
#Region "Toolbar, Captionbar, Navigationbar Creation "

    ''' <summary>This Enables/Disables Toolbar buttons' visibility according to usage in current form.</summary>
    ''' <remarks>
    ''' Call this function during form init. event.
    ''' </remarks>
    '''-----------------------------------------------------------------------------
    Private Sub EnableDisableToolBar()
        With Me.DI5_ToolBar1
            .diMet_ButtonsEnable(clsButton.ButtonTypes.GA_BUTTON_COPY, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.GA_BUTTON_CUT, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Delete_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.New_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Button_Open, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.PASTE_RECORD, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Save_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Spell, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.LastVisited, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.DIFix_Find_Record, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.Search_button, False)
            .diMet_ButtonsEnable(clsButton.ButtonTypes.PrintTable, False)
            ' Buttons must be flagged before loading so that the disabled ones take effect.
            .diMet_LoadToolBarButtons()
        End With
    End Sub


    '''<summary>Loads specific language strings (in current UI Language) of Captionbar buttons, Navigationbar buttons & Toolbar buttons tooltip
    ''' & Menu items like Close, Hlp,   </summary>
    '''<remarks>
    ''' goFilelayout.LoadLanguageXMLfile</remarks>
    '''-----------------------------------------------------------------------------
    Sub ApplyUserPreferences()
        ApplyFont(Me) 'Apply user font settings
        Dim xnSelected As Xml.XmlDocument = GetLanguageFile("")
        ' Call subs to fill the text of captionbar,menu,toolbar,navigationbar
        Me.uc_DI5_CaptionBar.diprop_CaptionLeft = GetLngStringValue(xnSelected, "OG_STEP_2")
        SetToolBarText(xnSelected, Me.DI5_ToolBar1)
        Me.uc_DI5_NavigationBar1.diprop_SetForms = garrOGForms
        SetNavigationBarText(xnSelected, Me.uc_DI5_NavigationBar1)
        'Release memory to avoid memory leaks
        xnSelected = Nothing
    End Sub

#End Region 'Toolbar,Captionbar,Navigationbar Creation

#Region "NavigationBar Events"

    ''' <summary>
    ''' Event is thrown when next link is clicked on navigation bar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' All open workbooks are saved and closed before another step is shown.
        Excel_Navigation()

        FindAndDisplayThisAppForm("OG", GetNavigationForm(garrOGForms, Me.Name, "NEXT"))
    End Sub

    ''' <summary>
    ''' Event is thrown when cancel link is clicked on navigation bar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        If ShowMsg(MessageStrings.Confirm_to_exit, frmMessage.Msg_IconType.Question, frmMessage.Msg_ButtonType.YesNo, True, Nothing) = frmMessage.Msg_Buttons.Yes Then
            mbClosing = True
            Excel_Navigation()

            ' Excel_Navigation must run before Dispose, because it still uses
            ' goOnlineGallery.ExcelApp.
            goOnlineGallery.Dispose()
            goOnlineGallery = Nothing
            gfrmMain.RemoveTabPage(gfrmMain.TabControlMain.SelectedTab)
        End If
    End Sub

    ''' <summary>
    ''' Event is thrown when previous link is clicked on navigation bar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        Excel_Navigation()

        FindAndDisplayThisAppForm("OG", GetNavigationForm(garrOGForms, Me.Name, "PREV"))
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        'Show form selected from dropdown
        FindAndDisplayThisAppForm("OG", sFormName)

    End Sub

#End Region 'Navigationbar Events

    Private Sub lstFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFiles.SelectedIndexChanged
        Dim asCurrentCultureName As String 'Sets culture to display decimal numbers in English US Style rather than according to current PC setting
        Dim excelApp As Excel.Application
        Dim excelNewCh As Excel.Chart
        Dim excelCell As Excel.Range
        Dim strSelectedFile As String
        Dim defaultSheet As Excel.Worksheet

        'Save current culture name
        asCurrentCultureName = System.Threading.Thread.CurrentThread.CurrentCulture.Name

        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.GetCultureInfo("en-US")

        Try
            strSelectedFile = goOnlineGallery.FileNames(lstFiles.SelectedIndex)

            With goOnlineGallery.ExcelApp
                .SetFocus()
                excelApp = .ExcelApp

                ' Only one workbook is kept open. The previous one is saved, not discarded, before
                ' the newly selected file is opened.
                If excelApp.Workbooks.Count > 0 Then
                    excelApp.Workbooks(1).Save()
                    excelApp.Workbooks(1).Close()
                    excelApp.ScreenUpdating = False
                End If

                excelApp.Workbooks.Open(strSelectedFile)

                Try
                    ' Charts(1) throws when there is no chart sheet. The empty Catch leaves
                    ' excelNewCh as Nothing, which selects the first-sheet fallback below.
                    excelNewCh = excelApp.Charts(1)
                    excelNewCh.Activate()
                Catch exp As Exception
                End Try

                'Activate the first cell of the first sheet when there is no chart
                If IsNothing(excelNewCh) Then
                    defaultSheet = CType(excelApp.Worksheets(1), Excel.Worksheet)
                    defaultSheet.Activate()
                    defaultSheet.Cells(1, 1).Activate()
                End If

                ' Screen updating is turned back on here after being switched off while the
                ' previous workbook was swapped out.
                excelApp.ScreenUpdating = True
                excelApp = Nothing
            End With

            System.Threading.Thread.Sleep(100) ' This just allows some time for Excel to be displayed
            lstFiles.Focus()

        Catch exp As Exception
            If Not IsNothing(excelApp) Then excelApp.ScreenUpdating = True
        Finally
            'Restore current calture
            System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.GetCultureInfo(asCurrentCultureName)
        End Try
    End Sub

    Private Sub Excel_Navigation()
        Dim sCurrentCultureName As String
        Dim excelNewCh As Excel.Chart

        sCurrentCultureName = System.Threading.Thread.CurrentThread.CurrentCulture.Name
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.GetCultureInfo("en-US")
        Try
        With goOnlineGallery.ExcelApp
            With .ExcelApp
                Dim defaultSheet As Excel.Worksheet
                Dim wb As Excel.Workbook
                ' A chart or cell A1 is activated before Save so the saved file reopens on that
                ' view.
                For Each wb In .Workbooks
                    Try
                        excelNewCh = .Charts(1)
                        excelNewCh.Activate()
                    Catch exp As Exception
                    End Try
                    'Activate the first cell of the first sheet when there is no chart
                    If IsNothing(excelNewCh) Then
                        defaultSheet = CType(.Worksheets(1), Excel.Worksheet)
                        defaultSheet.Activate()
                        defaultSheet.Cells(1, 1).Activate()
                    End If
                    wb.Save()

                    wb.Close()
                    ' Releasing the interop reference to the closed workbook stops it from keeping
                    ' a COM reference into Excel.
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(wb)
                    System.GC.SuppressFinalize(wb)


                Next

                ' Enable Visible property so that delete is visible
                .Visible = True

            End With
            ' Detaching lets the next step embed the same Excel instance in its own panel.
            .DetachExcel()
        End With
        Finally
        System.Threading.Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.GetCultureInfo(sCurrentCultureName)
        End Try
    End Sub

End Class
