Namespace HomePage.UI.Buttons

    ''' <summary>
    ''' The buttons of a customized home page. Each slot is an item of the section
    ''' "homepage_buttons" of DI5UI.xml: its key, the image file name (under
    ''' bin\Graphics\Adaptation\Buttons), the URL it opens and its order. The label of a button is
    ''' the value of the language file's item whose id is the slot key in upper case.
    ''' </summary>
    Public Class DIHomePageButtons

        Private Const SECTION_NAME As String = "homepage_buttons"

        Public Class DIHomePageButton
            Public Key As String = String.Empty
            Public Text As String = String.Empty
            Public Image As String = String.Empty
            Public URL As String = String.Empty
            Public Order As Integer
        End Class

        Private mButtons As New Dictionary(Of String, DIHomePageButton)

        ''' <summary>The slots by key, in the order of their Order values.</summary>
        Public ReadOnly Property Buttons() As Dictionary(Of String, DIHomePageButton)
            Get
                Return mButtons
            End Get
        End Property

        ''' <summary>Reads the slots from the DI5UI.xml file and their labels from the language file.</summary>
        Public Sub LoadButtons(ByVal sConfigFile As String, ByVal sLanguageFile As String)
            Dim oDoc As New XmlDocument
            Dim oLngDoc As XmlDocument = Nothing
            Dim oList As New List(Of DIHomePageButton)
            Dim oButton As DIHomePageButton
            Dim oLngItem As XmlElement

            mButtons.Clear()
            oDoc.Load(sConfigFile)
            If IO.File.Exists(sLanguageFile) Then
                oLngDoc = New XmlDocument
                oLngDoc.Load(sLanguageFile)
            End If
            For Each oItem As XmlElement In oDoc.SelectNodes("//section[@name='" & SECTION_NAME & "']/item")
                oButton = New DIHomePageButton
                oButton.Key = oItem.GetAttribute("key")
                oButton.Image = oItem.GetAttribute("image")
                oButton.URL = oItem.GetAttribute("url")
                Integer.TryParse(oItem.GetAttribute("order"), oButton.Order)
                If oLngDoc IsNot Nothing Then
                    oLngItem = oLngDoc.SelectSingleNode("//*[@id='" & oButton.Key.ToUpper & "']")
                    If oLngItem IsNot Nothing Then oButton.Text = oLngItem.GetAttribute("value")
                End If
                oList.Add(oButton)
            Next
            oList.Sort(Function(a, b) a.Order.CompareTo(b.Order))
            For Each oButton In oList
                mButtons.Add(oButton.Key, oButton)
            Next
        End Sub

        ''' <summary>Writes the slots (image, URL and order) back to the DI5UI.xml file.</summary>
        Public Sub SaveButtons(ByVal sConfigFile As String)
            Dim oDoc As New XmlDocument
            Dim oSection As XmlElement
            Dim oItem As XmlElement

            oDoc.Load(sConfigFile)
            oSection = oDoc.SelectSingleNode("//section[@name='" & SECTION_NAME & "']")
            If oSection Is Nothing Then
                oSection = oDoc.CreateElement("section")
                oSection.SetAttribute("name", SECTION_NAME)
                oDoc.DocumentElement.AppendChild(oSection)
            End If
            oSection.RemoveAll()
            oSection.SetAttribute("name", SECTION_NAME)
            For Each oButton As DIHomePageButton In mButtons.Values
                oItem = oDoc.CreateElement("item")
                oItem.SetAttribute("key", oButton.Key)
                oItem.SetAttribute("image", oButton.Image)
                oItem.SetAttribute("url", oButton.URL)
                oItem.SetAttribute("order", oButton.Order.ToString)
                oSection.AppendChild(oItem)
            Next
            oDoc.Save(sConfigFile)
        End Sub
    End Class

End Namespace
