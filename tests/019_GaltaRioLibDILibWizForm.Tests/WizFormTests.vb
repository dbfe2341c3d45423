Imports System.Collections
Imports GaltaRio.Lib.DI_LibWizForm

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test builds its own steps with Wizard, and Dispose empties the shared step collection
''' afterwards, so no test sees another test's steps. Handlers are reached through Raise, and
''' controls and state that have no public access are read through Member.
''' </summary>
Public Class WizFormTests
    Implements IDisposable

    ' The language file: its keys are found with GetElementById, so the DTD declares id as an ID.
    Private Const LANGUAGE As String = "<?xml version=""1.0""?>" & _
        "<!DOCTYPE language [<!ELEMENT language ANY><!ELEMENT lng EMPTY><!ATTLIST lng id ID #REQUIRED value CDATA #REQUIRED>]>" & _
        "<language><lng id=""NEXT"" value=""Suivant""/><lng id=""BACK"" value=""Retour""/><lng id=""CANCEL"" value=""Annuler""/>" & _
        "<lng id=""FINISH"" value=""Terminer""/><lng id=""SAVE"" value=""Enregistrer""/></language>"

    ''' <summary>
    ''' The MDI container that LoadForms makes the parent of every step. Wizard shows it, and
    ''' Dispose disposes it.
    ''' </summary>
    Private ReadOnly moMdi As New Form
    ''' <summary>
    ''' Counts the save events raised in the toolbar test, so 1 there means exactly one button
    ''' position reached the save handler.
    ''' </summary>
    Private moSaved As Integer
    ''' <summary>
    ''' Holds the last location passed to the general toolbar event.
    ''' </summary>
    Private moOther As Integer

    ' The steps are registered in the shared collection, whose order is the order of adding only while
    ' nothing was removed: each test empties it again.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Member is given the type rather than an instance, so it reads a static member of
        ' WizFormsCollection. The cast needs that member to implement IDictionary.
        CType(Member(GetType(WizFormsCollection), "DAForms"), IDictionary).Clear()
        moMdi.Dispose()
    End Sub

    ''' <summary>
    ''' Each name is registered with the caption "Step " plus the name, and only then does LoadForms
    ''' run over everything registered. So Wizard("A2", "B2") yields steps captioned "Step A2" and
    ''' "Step B2", returned in the order of the names.
    ''' </summary>
    Private Function Wizard(ByVal ParamArray sNames() As String) As WizForm()
        Dim oForms(sNames.Length - 1) As WizForm
        For i As Integer = 0 To sNames.Length - 1
            oForms(i) = New WizForm
            oForms(i).Name = sNames(i)
            WizFormsCollection.AddForm(sNames(i), "Step " & sNames(i), oForms(i))
        Next
        ' A form can only be made an MDI parent once IsMdiContainer is True, so this must come
        ' before LoadForms assigns MdiParent to the steps.
        moMdi.IsMdiContainer = True
        moMdi.Show()
        Dim oLanguage As New Xml.XmlDocument
        oLanguage.LoadXml(LANGUAGE)
        WizFormsCollection.LoadForms(oLanguage, moMdi)
        Return oForms
    End Function

    ''' <summary>
    ''' Looks up a property first and then a field of the same name, public or not, static or
    ''' instance. When o is a Type, that type is searched and its static member is read. A name that
    ''' is neither makes GetField return Nothing, and the call on it throws.
    ''' </summary>
    Private Shared Function Member(ByVal o As Object, ByVal sName As String) As Object
        Const FLAGS As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static
        Dim t As Type = If(TypeOf o Is Type, CType(o, Type), o.GetType())
        Dim p As PropertyInfo = t.GetProperty(sName, FLAGS)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return t.GetField(sName, FLAGS).GetValue(o)
    End Function

    ''' <summary>
    ''' Calls a non-public instance handler by name, as if its control had fired it. oArgs must
    ''' match that handler's parameters, and an unknown name leaves GetMethod with Nothing.
    ''' </summary>
    Private Shared Sub Raise(ByVal oForm As WizForm, ByVal sHandler As String, ByVal ParamArray oArgs() As Object)
        GetType(WizForm).GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, oArgs)
    End Sub

    Private Shared Function NavBar(ByVal oForm As WizForm) As DI5_NavigationBar.DI5_NavigationBar
        Return CType(Member(oForm, "uc_DI5_NavigationBar1"), DI5_NavigationBar.DI5_NavigationBar)
    End Function

    ''' <summary>
    ''' Searches the toolbar's first child control for the CheckBox whose Tag, a clsButton, has the
    ''' wanted Location. Any CheckBox there must carry a clsButton Tag, or the cast throws. Returns
    ''' Nothing when no button matches.
    ''' </summary>
    Private Shared Function ToolBarButton(ByVal oToolBar As DI5_ToolBar.DI5_ToolBar, ByVal eButton As DI5_ToolBar.clsButton.ButtonTypes) As CheckBox
        For Each c As Control In oToolBar.Controls(0).Controls
            If TypeOf c Is CheckBox AndAlso CType(c.Tag, DI5_ToolBar.clsButton).Location = eButton Then Return CType(c, CheckBox)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Its ByRef argument matches the navigation events' signature, so setting Cancel is seen by
    ''' the raiser, which then does not move.
    ''' </summary>
    Private Shared Sub CancelMove(ByRef e As NavigateArgs)
        e.Cancel = True
    End Sub

    <Fact>
    Public Sub AStepNameIsRegisteredOnceAndCanBeRemoved()
        Dim oFirst As New WizForm
        ' Registering "J1" a second time leaves the first registration in place, as the caption
        ' "First" asserted below shows.
        WizFormsCollection.AddForm("J1", "First", oFirst)
        WizFormsCollection.AddForm("J1", "Second", New WizForm)
        ' LoadForms is needed to load and parent J1 as well, so a step is loaded alongside it.
        Dim oSteps() As WizForm = Wizard("J1B")

        Assert.Equal("First", CType(Member(oFirst, "uc_DI5_CaptionBar"), DI5_CaptionBar.DI5_CaptionBar).diprop_CaptionLeft)
        Assert.Same(moMdi, oFirst.MdiParent)

        WizFormsCollection.RemoveForm("J1")
        ' After RemoveForm the name no longer shows its form.
        WizFormsCollection.ShowForm("J1")
        Assert.False(oFirst.Visible)
    End Sub

    <Fact>
    Public Sub LoadFormsDocksLabelsAndLinksEveryStep()
        Dim oSteps() As WizForm = Wizard("A2", "B2", "C2")

        For Each oStep As WizForm In oSteps
            Assert.Same(moMdi, oStep.MdiParent)
            Assert.Equal(DockStyle.Fill, oStep.Dock)
            Assert.Equal(FormBorderStyle.None, oStep.FormBorderStyle)
            Assert.Equal("Suivant", NavBar(oStep).diprop_NextText)
            Assert.Equal("Annuler", NavBar(oStep).diprop_CancelText)
        Next
        Assert.Equal("Step B2", CType(Member(oSteps(1), "uc_DI5_CaptionBar"), DI5_CaptionBar.DI5_CaptionBar).diprop_CaptionLeft)
        ' The jump list holds one row per step in registration order, with the name in column 0
        ' and the caption in column 1. Only rows 0 and 2 are checked.
        Dim sJump(,) As String = CType(NavBar(oSteps(1)).diprop_SetForms, String(,))
        Assert.Equal(New String() {"A2", "Step A2", "C2", "Step C2"}, New String() {sJump(0, 0), sJump(0, 1), sJump(2, 0), sJump(2, 1)})
        Dim ePrevious = DI5_NavigationBar.DI5_NavigationBar.ButtonType.PREVIOUS_BUTTON
        Dim eNext = DI5_NavigationBar.DI5_NavigationBar.ButtonType.NEXT_BUTTON
        ' The first step can't go back and the last can't go forward, while the steps between keep
        ' both buttons.
        Assert.False(NavBar(oSteps(0)).diprop_EnableButton(ePrevious))
        Assert.True(NavBar(oSteps(0)).diprop_EnableButton(eNext))
        Assert.True(NavBar(oSteps(2)).diprop_EnableButton(ePrevious))
        Assert.False(NavBar(oSteps(2)).diprop_EnableButton(eNext))
    End Sub

    <Fact>
    Public Sub ShowFormShowsTheStepAndMakesItCurrent()
        Dim oSteps() As WizForm = Wizard("A3", "B3")

        WizFormsCollection.ShowForm("B3")

        Assert.True(oSteps(1).Visible)
        Assert.False(oSteps(0).Visible)
        ' The current step's name is kept in static state on the collection, read here by
        ' reflection.
        Assert.Equal("B3", Member(GetType(WizFormsCollection), "CurrentFormName"))
    End Sub

    <Fact>
    Public Sub NextAndBackMoveUnlessAHandlerCancels()
        Dim oSteps() As WizForm = Wizard("A4", "B4", "C4")
        WizFormsCollection.ShowForm("A4")

        Raise(oSteps(0), "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Assert.True(oSteps(1).Visible)

        ' The handler is added only to B4's Next event, so the later jump from B4 is not
        ' cancelled.
        AddHandler oSteps(1).DAFormNextClicked, AddressOf CancelMove
        Raise(oSteps(1), "uc_DI5_NavigationBar1_DINav_Next_Clicked")
        Assert.False(oSteps(2).Visible)

        Raise(oSteps(1), "uc_DI5_NavigationBar1_DINav_FormSelection_Changed", "C4")
        Assert.True(oSteps(2).Visible)
        Assert.Equal("C4", Member(GetType(WizFormsCollection), "CurrentFormName"))
    End Sub

    <Fact> ' A cancelled jump puts the jump list back on the current step
    Public Sub CancelledJumpKeepsTheCurrentStepSelected()
        Dim oSteps() As WizForm = Wizard("A5", "B5")
        WizFormsCollection.ShowForm("A5")
        AddHandler oSteps(0).DAFormFormSelectionChanged, Sub(ByRef sName As String, e As NavigateArgs) e.Cancel = True
        ' The jump list is first put on B5, as a user's pick would be, so the assertion below
        ' proves that the cancel puts it back.
        NavBar(oSteps(0)).diprop_SelectedItem = "B5"

        Raise(oSteps(0), "uc_DI5_NavigationBar1_DINav_FormSelection_Changed", "B5")

        Assert.False(oSteps(1).Visible)
        Assert.Equal("A5", NavBar(oSteps(0)).diprop_SelectedItem)
        Assert.Equal("A5", Member(GetType(WizFormsCollection), "CurrentFormName"))
    End Sub

    <Fact>
    Public Sub ToolBarPositionsRaiseTheirNamedEventsOrTheGeneralOne()
        Dim oSteps() As WizForm = Wizard("A6")
        AddHandler oSteps(0).DAFormSaveButtonClicked, Sub() moSaved += 1
        AddHandler oSteps(0).DAFormToolBarButtonClicked, Sub(iLocation As Integer) moOther = iLocation

        ' Location 3 reaches the save event and location 9 the general one. moSaved being 1 shows
        ' that 9 did not reach the save event.
        Raise(oSteps(0), "ucDI5_ToolBar_DI_ToolBar_Button_Clicked", 3)
        Raise(oSteps(0), "ucDI5_ToolBar_DI_ToolBar_Button_Clicked", 9)

        Assert.Equal(1, moSaved)
        Assert.Equal(9, moOther)
    End Sub

    <Fact>
    Public Sub FacadeTurnsToolBarButtonsOffAndOnAndFinishFollowsItsProperty()
        Dim oSteps() As WizForm = Wizard("A7")
        WizFormsCollection.ShowForm("A7")
        Dim oToolBar As DI5_ToolBar.DI5_ToolBar = oSteps(0).ucDI5_ToolBar
        Dim eSave = DI5_ToolBar.clsButton.ButtonTypes.Save_button

        ' Right after ShowForm the save button is disabled, so EnableButton is what turns it on.
        Assert.False(ToolBarButton(oToolBar, eSave).Enabled)
        WizFormFacade.EnableButton(oToolBar, eSave)
        Assert.True(ToolBarButton(oToolBar, eSave).Enabled)
        WizFormFacade.DisableButton(oToolBar, eSave)
        Assert.False(ToolBarButton(oToolBar, eSave).Enabled)

        ' The EnableFinishButton property drives the navigation bar's Finish button in both
        ' directions.
        oSteps(0).EnableFinishButton = False
        Assert.False(NavBar(oSteps(0)).diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON))
        oSteps(0).EnableFinishButton = True
        Assert.True(NavBar(oSteps(0)).diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON))
    End Sub
End Class
