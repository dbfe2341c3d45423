' A wizard page that ties a navigation bar and a toolbar to the other pages of the program.
' Setting the language document, the caption text and the jump-box list pushes those values into
' the child controls, either through WizFormFacade or through navigation bar properties. Next,
' Previous and jump-box selection each raise an event carrying a NavigateArgs. The target page is
' shown through WizFormsCollection only if no handler sets Cancel. Toolbar clicks are routed to a
' named event according to the position of the button.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Xml

Imports System.ComponentModel
Imports System.Drawing

Public Class WizForm
#Region "Declarations"
    ''' <summary>
    ''' Target page names that are handed to WizFormsCollection.ShowForm when Previous or Next is
    ''' accepted.
    ''' </summary>
    Dim _PreviousFormName As String
    Dim _NextFormName As String
    Dim _EnableFinishButton As Boolean

#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Properties"

    Private _XmlLanguageFile As XmlDocument
    ''' <summary>
    ''' Write-only: assigning the document immediately relabels the toolbar and the navigation bar
    ''' from it. The document is stored, but nothing here reads it back.
    ''' </summary>
    Friend WriteOnly Property XmlLanguageFile() As XmlDocument
        Set(ByVal Value As XmlDocument)
            _XmlLanguageFile = Value
            Call WizFormFacade.SetToolBarText(_XmlLanguageFile, Me.ucDI5_ToolBar)
            Call WizFormFacade.SetNavigationBarText(_XmlLanguageFile, Me.uc_DI5_NavigationBar1)
        End Set
    End Property

    Private _CaptionBarText As String
    Friend Property CaptionBarText() As String
        Get
            Return _CaptionBarText
        End Get
        Set(ByVal Value As String)
            _CaptionBarText = Value
            Call WizFormFacade.SetCaptionBarText(_CaptionBarText, Me.uc_DI5_CaptionBar)
        End Set
    End Property

    Private _JumpBoxDataSource As Array
    Friend Property JumpBoxDataSource() As Array
        Get
            Return _JumpBoxDataSource
        End Get
        Set(ByVal Value As Array)
            _JumpBoxDataSource = Value
            ' The same array is handed straight to the navigation bar's jump box as its list of
            ' pages.
            Me.uc_DI5_NavigationBar1.diprop_SetForms = _JumpBoxDataSource
        End Set
    End Property

    Friend Property PreviousFormName() As String
        Get
            Return _PreviousFormName
        End Get
        Set(ByVal Value As String)
            _PreviousFormName = Value

            ' Only an empty or Nothing name changes the button. Assigning a non-empty name leaves
            ' the button's current enabled state as it is.
            If String.IsNullOrEmpty(_PreviousFormName) Then
                'Disable the button if no valid Previous form is specified
                Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON) = False
            End If
        End Set
    End Property

    Friend Property NextFormName() As String
        Get
            Return _NextFormName
        End Get
        Set(ByVal Value As String)
            _NextFormName = Value

            If String.IsNullOrEmpty(_NextFormName) Then
                'Disable the button if no valid next form is specified
                Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON) = False
            End If
        End Set
    End Property

    Public Property EnableFinishButton() As Boolean
        Get
            Return _EnableFinishButton
        End Get
        Set(ByVal Value As Boolean)
            _EnableFinishButton = Value

            ' Unlike the Previous and Next setters, this one both enables and disables, mirroring
            ' the value exactly.
            Me.uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = Value
        End Set
    End Property

#End Region

#Region "Event Handlers"
    Private Sub DAForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Each activation reselects this page's own name, so the jump box follows whichever page
        ' is in front.
        uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
    End Sub

    Private Sub DAForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' On load every toolbar button starts disabled.
        Call WizFormFacade.DisableAllToolBarButtons(Me.ucDI5_ToolBar)
    End Sub
#End Region

#Region "Control Events"
    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked
        Dim e As New NavigateArgs
        RaiseEvent DAFormCancelClicked(e)
        ' For Cancel and Finish the flag is read but nothing further follows here in either case.
        If e.Cancel = True Then
            'Stop, cancel further processing
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked
        Dim e As New NavigateArgs
        RaiseEvent DAFormFinishClicked(e)
        If e.Cancel = True Then
            'Stop, cancel further processing
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        Dim e As New NavigateArgs

        ' Choosing the page already shown is ignored, so no event is raised and the page is not
        ' reshown. If the reset below fires a selection change again, it returns here at once.
        If sFormName = Me.Name Then Exit Sub

        RaiseEvent DAFormFormSelectionChanged(sFormName, e)

        If e.Cancel = False Then
            WizFormsCollection.ShowForm(sFormName)
        Else
            ' On cancellation the collection's current page and the jump-box selection are both
            ' set back to this page, so the combo does not show a page that was never opened.
            WizFormsCollection.CurrentFormName = Me.Name
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
            'We will setback the current form selection on the navigation combo if cancel is set from database specific code
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        Dim e As New NavigateArgs
        RaiseEvent DAFormNextClicked(e)

        If e.Cancel = False Then
            ' ShowForm is given whatever NextFormName holds. When that name is empty, its setter
            ' has already disabled the Next button.
            Call WizFormsCollection.ShowForm(Me.NextFormName)
        Else
            'Stop, cancel further processing
        End If
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked
        Dim e As New NavigateArgs
        RaiseEvent DAFormPreviousClicked(e)
        If e.Cancel = False Then
            Call WizFormsCollection.ShowForm(Me.PreviousFormName)
        Else
            'Stop, cancel further processing
        End If
    End Sub


    Private Sub ucDI5_ToolBar_DI_ToolBar_Button_Clicked(ByVal iButtonLocation As Integer) Handles ucDI5_ToolBar.DI_ToolBar_Button_Clicked

        ' Positions 1 to 6 map to fixed events; for example, 3 raises DAFormSaveButtonClicked. Any
        ' other value, such as 0 or 7, raises the generic event with the raw position.
        Select Case iButtonLocation
            Case 1 : RaiseEvent DAFormNewButtonClicked()
            Case 2 : RaiseEvent DAFormEditButtonClicked()
            Case 3 : RaiseEvent DAFormSaveButtonClicked()
            Case 4 : RaiseEvent DAFormDeleteButtonClicked()
            Case 5 : RaiseEvent DAFormInformationButtonClicked()
            Case 6 : RaiseEvent DAFormSortButtonClicked()
            Case Else : RaiseEvent DAFormToolBarButtonClicked(iButtonLocation)
        End Select

    End Sub

#End Region

#Region "My Events"

    ''' <summary>
    ''' Handlers receive the NavigateArgs created by the raising method and can set Cancel on it.
    ''' That method reads Cancel after RaiseEvent returns.
    ''' </summary>
    Public Event DAFormCancelClicked(ByRef e As NavigateArgs)
    Public Event DAFormFinishClicked(ByRef e As NavigateArgs)
    ''' <summary>
    ''' formName is the page picked in the jump box. After the event returns, the value of the
    ''' handler's own parameter is what gets shown, not any value a handler assigned.
    ''' </summary>
    Public Event DAFormFormSelectionChanged(ByRef formName As String, ByVal e As NavigateArgs)
    Public Event DAFormPreviousClicked(ByRef e As NavigateArgs)
    Public Event DAFormNextClicked(ByRef e As NavigateArgs)
    Public Event DAFormToolBarButtonClicked(ByVal buttonLocation As Integer)
    Public Event DAFormNewButtonClicked()
    Public Event DAFormEditButtonClicked()
    Public Event DAFormSaveButtonClicked()
    Public Event DAFormDeleteButtonClicked()
    Public Event DAFormInformationButtonClicked()
    Public Event DAFormSortButtonClicked()
#End Region

End Class
