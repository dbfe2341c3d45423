' Collects a row count and a column count (1 and 2 on load) and passes them to SetDataTable with
' gsHTML_Filename before another wizard form opens. Each time the form is activated, its captions,
' labels and mirroring are reloaded from the language file. Other forms are reached by name
' through GetNavigationForm over sSPSFormsArray. Next and a changed form selection save the counts
' first, while Previous and Cancel do not.
#Region " References "
Imports System.Windows.Forms
Imports System.Data
Imports System.Xml
#End Region

Public Class frmDefault
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
    
    Private WithEvents frmsource As frmAddSource
    Private WithEvents frmArea As frmArea
    Private WithEvents frmTime As frmAddTime
    Dim msTableIndex As String
    Dim msTablePrefix As String
    Dim msLngCode As String

    Dim moDT_Indicator As DataTable
    Dim moDT_Unit As DataTable
    Dim moDT_Subgroup As DataTable
    Dim moDT_Source As DataTable

    ''' <summary>
    ''' AppGeneral.SetRtl runs first so that AppGeneral.RTL is current when Mirrored is set, and
    ''' both happen before InitializeComponent builds the controls.
    ''' </summary>
    Sub New()
        AppGeneral.SetRtl()
        Me.Mirrored = AppGeneral.RTL

        InitializeComponent()
    End Sub

    Private Sub frmDefault_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        ApplyUserPreferences()
    End Sub

    Private Sub frmDefault_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' The navigation button of type 4 is turned off on load and nothing in this form turns it
        ' back on.
        Me.ucDI5NavigationBar.diprop_EnableButton(CType(4, DI5_NavigationBar.DI5_NavigationBar.ButtonType)) = False
        nudRowCount.Value = 1
        nudColCount.Value = 2
    End Sub

#Region " Navigation Bar Button Clicked "

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles ucDI5NavigationBar.DINav_Next_Clicked
        Call SetDataTable(gsHTML_Filename, nudRowCount.Value, nudColCount.Value)
        'Open the next form
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "NEXT"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles ucDI5NavigationBar.DINav_Cancel_Clicked
        ClearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles ucDI5NavigationBar.DINav_Previous_Clicked
        'Open the Previous form        
        FindAndDisplayThisAppForm(GetNavigationForm(sSPSFormsArray, Me.Name, "PREV"), Me)

    End Sub

    ''' <summary>
    ''' Finish has no effect on this form.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles ucDI5NavigationBar.DINav_Finish_Clicked
        Exit Sub
    End Sub

    ''' <summary>
    ''' Choosing this form's own name does nothing, and any other name saves the counts the same way
    ''' Next does before switching.
    ''' </summary>
    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles ucDI5NavigationBar.DINav_FormSelection_Changed
        If Not sFormName = Me.Name Then
            Call SetDataTable(gsHTML_Filename, nudRowCount.Value, nudColCount.Value)
            FindAndDisplayThisAppForm(sFormName, Me)
        End If
    End Sub
#End Region

    Public Sub ApplyUserPreferences()
        Dim xmlDoc As XmlDocument
        xmlDoc = GetLanguageFile()

        'Caption Bar
        Me.ucDI5CaptionBar.diprop_CaptionLeft = sSPSFormsArray(1, 1)
        Me.ucDI5CaptionBar.diprop_RTL = AppGeneral.RTL
        'Tool Bar
        disableAllToolBarButtons(Me.ucDI5ToolBar)

        'Navigation Bar
        makeNavigationCombo(Me.ucDI5NavigationBar)
        SetNavigationBarText(xmlDoc, Me.ucDI5NavigationBar)

        'Mirror
        Me.pnlMain.Mirrored = AppGeneral.RTL
        Me.pnlSelectList.Mirrored = AppGeneral.RTL
        Me.pnlTopBarBottom.Mirrored = AppGeneral.RTL
        Me.pnlTop.Mirrored = AppGeneral.RTL
        'Controls
        Me.lblIndicator.Text = GetLngStringValue(xmlDoc, "ROWS")
        Me.lblUnit.Text = GetLngStringValue(xmlDoc, "COLUMNS")
        xmlDoc = Nothing

    End Sub
End Class
