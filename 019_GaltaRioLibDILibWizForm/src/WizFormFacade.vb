''' <summary>
''' Shared helpers that configure the wizard's toolbar, navigation bar and caption bar controls.
''' Label texts come from an XML language document through GetLngStringValue, which looks each key
''' up by its upper-cased ID, so a missing entry gives an empty label rather than an error. The
''' toolbar helpers end with diMet_LoadToolBarButtons after their property and button changes. No
''' state is kept between calls; each method works only on the controls passed in.
''' </summary>
Public Class WizFormFacade

#Region "Private Methods"
    ''' <summary>
    ''' Finds the element whose ID-typed attribute equals the upper-cased key and returns its value
    ''' attribute, so "Cancel" and "CANCEL" both find ID CANCEL. GetElementById matches only
    ''' attributes declared as IDs, so a document without such declarations yields empty text for
    ''' every key. An element without a value attribute makes the Value access throw.
    ''' </summary>
    Friend Shared Function GetLngStringValue(ByVal oxmlLngFile As System.Xml.XmlDocument, _
                                                   ByVal p_Key As String) _
                                                   As String
        Dim xNode As System.Xml.XmlElement
        Dim strValue As String = ""
        xNode = oxmlLngFile.GetElementById(p_Key.ToUpper)
        If Not xNode Is Nothing Then
            strValue = xNode.Attributes("value").Value
        End If
        GetLngStringValue = strValue
        ' Clears only the local ByVal copy; the caller's document reference, even a ByRef one in
        ' the setters below, is left untouched.
        oxmlLngFile = Nothing
    End Function
#End Region


#Region " Public Methods "

    ''' <summary>
    ''' Puts the toolbar into large DI5 style with tooltips, disables twelve button types and then
    ''' reloads the buttons, so nothing is clickable until buttons are enabled again. Any failure is
    ''' passed to DIExcpetion.ThrowException.
    ''' </summary>
    Public Shared Sub DisableAllToolBarButtons(ByVal toolbarControl As DI5_ToolBar.DI5_ToolBar)
        Try
            With toolbarControl
                .diprop_BigToolBar = True
                .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
                .diprop_ShowToolTips = True

                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.New_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Save_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Information_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Print_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Export_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Import_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Market_button, False)
                .diMet_ButtonsEnable(DI5_ToolBar.clsButton.ButtonTypes.Search_button, False)
                .diMet_LoadToolBarButtons()
            End With
        Catch ex As Exception
            DIExcpetion.ThrowException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' No Try block here, so toolbar exceptions reach the caller directly; the whole button set is
    ''' reloaded after each single change, as in EnableButton.
    ''' </summary>
    Public Shared Sub DisableButton(ByVal toolbarControl As DI5_ToolBar.DI5_ToolBar, ByVal buttonName As DI5_ToolBar.clsButton.ButtonTypes)
        With toolbarControl
            .diMet_ButtonsEnable(buttonName, False)
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    Public Shared Sub EnableButton(ByVal toolbarControl As DI5_ToolBar.DI5_ToolBar, ByVal buttonName As DI5_ToolBar.clsButton.ButtonTypes)
        With toolbarControl
            .diMet_ButtonsEnable(buttonName, True)
            .diMet_LoadToolBarButtons()
        End With
    End Sub

#End Region

#Region " Friend Methods "
    ''' <summary>
    ''' The two-dimensional array goes to the navigation bar as is; GetFormsNameArray builds arrays
    ''' of this shape, one row per form with the name in column 0 and the caption in column 1.
    ''' </summary>
    Friend Shared Sub SetNavigationJumpBox(ByVal formsArray As String(,), ByVal navigationBarControl As DI5_NavigationBar.DI5_NavigationBar)
        navigationBarControl.diprop_SetForms = formsArray
    End Sub
    ''' <summary>
    ''' Fills the four navigation labels from the language document; "Back" matches ID BACK because
    ''' the lookup upper-cases keys.
    ''' </summary>
    Friend Shared Sub SetNavigationBarText(ByRef xmlLanguageFile As System.Xml.XmlDocument, ByVal navigationBarControl As DI5_NavigationBar.DI5_NavigationBar)
        With navigationBarControl
            .diprop_ShowtoolTip = True
            .diprop_CancelText = GetLngStringValue(xmlLanguageFile, "Cancel")
            .diprop_BackText = GetLngStringValue(xmlLanguageFile, "Back")
            .diprop_NextText = GetLngStringValue(xmlLanguageFile, "Next")
            .diprop_FinishText = GetLngStringValue(xmlLanguageFile, "Finish")
        End With
    End Sub
    ''' <summary>
    ''' Labels eleven buttons from the language document and makes Search visible, then sets size
    ''' and tooltips and reloads. Keys such as "New" and "SAVE" mix case freely since the lookup
    ''' upper-cases them; Market_button gets no text here.
    ''' </summary>
    Friend Shared Sub SetToolBarText(ByRef xmlLanguageFile As System.Xml.XmlDocument, ByVal toolBarControl As DI5_ToolBar.DI5_ToolBar)
        With toolBarControl
            .diprop_BarType = DI5_ToolBar.DI5_ToolBar.ToolBarType.DI5
            .diMet_ButtonsShow(DI5_ToolBar.clsButton.ButtonTypes.Search_button, True)
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.New_button, GetLngStringValue(xmlLanguageFile, "New"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Edit_button, GetLngStringValue(xmlLanguageFile, "EDIT"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Delete_button, GetLngStringValue(xmlLanguageFile, "Delete"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Save_button, GetLngStringValue(xmlLanguageFile, "SAVE"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Information_button, GetLngStringValue(xmlLanguageFile, "Information"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Sort_button, GetLngStringValue(xmlLanguageFile, "Sort"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Print_button, GetLngStringValue(xmlLanguageFile, "Print"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Import_button, GetLngStringValue(xmlLanguageFile, "Import"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Export_button, GetLngStringValue(xmlLanguageFile, "Export"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.Search_button, GetLngStringValue(xmlLanguageFile, "SEARCH"))
            .diMet_ButtonsText(DI5_ToolBar.clsButton.ButtonTypes.DockHorizontal_button, GetLngStringValue(xmlLanguageFile, "DOCKHORIZONTALLY"))
            .diprop_ShowToolTips = True
            .diprop_BigToolBar = True
            .diMet_LoadToolBarButtons()
        End With
    End Sub
    ''' <summary>
    ''' Sets the left caption text exactly as given, with no language lookup.
    ''' </summary>
    Friend Shared Sub SetCaptionBarText(ByVal text As String, ByVal captionBarControl As DI5_CaptionBar.DI5_CaptionBar)
        captionBarControl.diprop_CaptionLeft() = text
    End Sub
#End Region
End Class
