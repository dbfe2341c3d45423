''' <summary>
''' The frame that steps 2 to 5 share with frmOpen: caption bar and toolbar on top, the step's own
''' panel (PnlMain) in the middle, the navigation bar below. Next, Back, the step list and Cancel
''' move through gsForms as frmOpen does; a step that must check its input first overrides
''' CanLeave.
''' </summary>
Public Class frmWizardStep
    Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    Friend WithEvents PnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents DI5_ToolBar1 As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents uc_DI5_CaptionBar As DI5_CaptionBar.DI5_CaptionBar
    Friend WithEvents uc_DI5_NavigationBar1 As DI5_NavigationBar.DI5_NavigationBar
    Friend WithEvents PnlMain As GaltaRio.Lib.DI_LibRTL.RTLPanel
    ''' <summary>The step's row in gsForms, for its caption.</summary>
    Protected miStep As Integer

    Public Sub New()
        MyBase.New()
        PnlTop = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        DI5_ToolBar1 = New DI5_ToolBar.DI5_ToolBar
        uc_DI5_CaptionBar = New DI5_CaptionBar.DI5_CaptionBar
        uc_DI5_NavigationBar1 = New DI5_NavigationBar.DI5_NavigationBar
        PnlMain = New GaltaRio.Lib.DI_LibRTL.RTLPanel
        uc_DI5_CaptionBar.Dock = DockStyle.Top
        uc_DI5_CaptionBar.Height = 26
        uc_DI5_CaptionBar.BackColor = Color.White
        uc_DI5_CaptionBar.diprop_RTL = RTL
        DI5_ToolBar1.Dock = DockStyle.Fill
        DI5_ToolBar1.BackColor = Color.White
        DI5_ToolBar1.diprop_BackColor = Color.WhiteSmoke
        DI5_ToolBar1.diprop_RTL = RTL
        PnlTop.Controls.Add(DI5_ToolBar1)
        PnlTop.Controls.Add(uc_DI5_CaptionBar)
        PnlTop.Dock = DockStyle.Top
        PnlTop.Height = 72
        uc_DI5_NavigationBar1.Dock = DockStyle.Bottom
        uc_DI5_NavigationBar1.Height = 48
        uc_DI5_NavigationBar1.diprop_ButtonWidthMin = 64
        uc_DI5_NavigationBar1.diprop_RTL = RTL
        PnlMain.Dock = DockStyle.Fill
        Me.BackColor = Color.White
        Me.ClientSize = New Size(736, 584)
        Me.Controls.Add(PnlMain)
        Me.Controls.Add(uc_DI5_NavigationBar1)
        Me.Controls.Add(PnlTop)
        Me.FormBorderStyle = FormBorderStyle.None
        Me.Text = PROJ_NAME
        Me.Name = Me.GetType.Name
        Me.Mirrored = RTL
    End Sub

    Private Sub frmWizardStep_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        fillNavigationCombo(uc_DI5_NavigationBar1)
        uc_DI5_CaptionBar.diprop_CaptionLeft = gsForms(miStep, 1)
    End Sub

    Private Sub frmWizardStep_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        disableAllToolBarButtons(DI5_ToolBar1)
        SetNavigationToolTip(Nothing, uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False
    End Sub

    ''' <summary>False keeps the user on this step.</summary>
    Protected Overridable Function CanLeave() As Boolean
        Return True
    End Function

    ''' <summary>Builds the form definition from the file (or the schema) when step 1 chose another.</summary>
    Protected Sub loadDataSet()
        If IsNothing(gdtsDSetQuestions) OrElse gbReloadDataset Then
            If Not IsNothing(gdtsDSetQuestions) Then gdtsDSetQuestions.Dispose()
            ProcessXMLDataset()
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        If CanLeave() Then findAndDisplayThisAppForm(getNavigationForm(oFormsArray, Me.Name, "NEXT"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        findAndDisplayThisAppForm(getNavigationForm(oFormsArray, Me.Name, "PREVIOUS"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        clearObjects(True)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName <> Me.Name AndAlso CanLeave() Then
            findAndDisplayThisAppForm(sFormName, Me)
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub
End Class
