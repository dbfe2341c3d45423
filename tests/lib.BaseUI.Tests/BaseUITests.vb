Imports DI5_MessageBox
Imports GaltaRio.Lib.DI_LibRTL

Public Class IniFileTests

    ''' <summary>
    ''' Builds a random file name in the system temp folder without creating the file, so each test
    ''' writes or saves the file itself and deletes it at the end.
    ''' </summary>
    Private Shared Function TempFile() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName() & ".xml")
    End Function

    <Fact>
    Public Sub ValueIsReadChangedSavedAndReadAgain()
        Dim sFile As String = TempFile()
        ' The settings file is XML: each section element carries a name, and each item inside it
        ' maps a key to a value, which the reader looks up by section name and item key.
        IO.File.WriteAllText(sFile, "<settings><section name=""locations""><item key=""language"" value=""Language""/>" & _
                                    "<item key=""templates"" value=""Templates""/></section></settings>")
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(sFile)
        Assert.Equal("Language", oIni.GetIniValue("locations", "language"))
        ' The first call changes a key that already exists, and the next one adds a whole section
        ' that was not in the file.
        oIni.SetIniValue("locations", "language", "Lang2")
        oIni.SetIniValue("mru_excel", "mru1", "/data")
        ' Pointing OutputFilename at the file that was read makes Save overwrite it, so the second
        ' reader below proves the change reached the disk and was not only held in memory.
        oIni.OutputFilename = sFile
        oIni.Save()

        Dim oAgain As New DI5_INIFile.DI5_IniFileReader(sFile)
        Assert.Equal("Lang2", oAgain.GetIniValue("locations", "language"))
        ' Both section and key are looked up without regard to case: "LOCATIONS" and "Templates"
        ' find the item stored as locations and templates.
        Assert.Equal("Templates", oAgain.GetIniValue("LOCATIONS", "Templates"))
        Assert.Equal("/data", oAgain.GetIniValue("mru_excel", "mru1"))
        IO.File.Delete(sFile)
    End Sub

    <Fact>
    Public Sub MissingSectionHasNoKeysUntilItIsAdded()
        ' 015 and 021 test the online-database section for Nothing, add it with an empty key,
        ' and count its keys in sevens.
        Dim sFile As String = TempFile()
        ' Nothing has been written at sFile yet, so the reader is expected to start empty rather
        ' than fail.
        Dim oIni As New DI5_INIFile.DI5_IniFileReader(sFile)
        ' A missing section gives Nothing from AllKeysInSection, while a missing key gives an
        ' empty string from GetIniValue.
        Assert.Null(oIni.AllKeysInSection("onlinedb"))
        Assert.Equal("", oIni.GetIniValue("onlinedb", "db1.server"))
        ' An empty key and an empty value create the section, and after reloading, the section
        ' exists with a key count of 0, so that placeholder does not count as a key.
        oIni.SetIniValue("onlinedb", "", "")
        oIni.Save()

        Dim oAgain As New DI5_INIFile.DI5_IniFileReader(sFile)
        Assert.Equal(0, oAgain.AllKeysInSection("onlinedb").Count)
        oAgain.SetIniValue("onlinedb", "db1.connection_name", "Main")
        oAgain.SetIniValue("onlinedb", "db1.server", "127.0.0.1")
        ' Keys come back in the order they were added; Cast turns the untyped collection into
        ' strings so it can be compared with the array.
        Assert.Equal(New String() {"db1.connection_name", "db1.server"}, oAgain.AllKeysInSection("onlinedb").Cast(Of String)().ToArray())
        IO.File.Delete(sFile)
    End Sub

End Class

Public Class MessageBoxTests

    ''' <summary>
    ''' Shows the real message box and answers it from its own Shown handler, so the call returns
    ''' without a user: a Nothing name closes the form, and any other name clicks the button found
    ''' by that name anywhere in the control tree. If no control has that name, Find returns an
    ''' empty array and indexing it throws.
    ''' </summary>
    Private Shared Function Answer(ByVal eButtons As frmMessage.Msg_ButtonType, ByVal sButtonName As String) As frmMessage.Msg_Buttons
        Using oBox As New frmMessage
            AddHandler oBox.Shown, Sub()
                                       If sButtonName Is Nothing Then
                                           oBox.Close()
                                       Else
                                           CType(oBox.Controls.Find(sButtonName, True)(0), Button).PerformClick()
                                       End If
                                   End Sub
            ' The button captions are passed in the order OK, Cancel, Apply, Done, Yes, No, Retry,
            ' an empty one, Yes to all, and the result is the Msg_Buttons member of the clicked
            ' button.
            Return oBox.dimet_ShowMessageBox("Confirm to exit", frmMessage.Msg_IconType.Question, eButtons, "Arial", 8, FontStyle.Regular, True, _
                                             "OK", "Cancel", "Apply", "Done", "Yes", "No", "Retry", "", "Yes to all", False)
        End Using
    End Function

    <Fact>
    Public Sub AnswerIsTheButtonPressed()
        Assert.Equal(frmMessage.Msg_Buttons.Yes, Answer(frmMessage.Msg_ButtonType.YesNo, "btnYes"))
        ' 014 compares the answer with 6, the Windows number of Yes.
        Assert.Equal(6, CInt(Answer(frmMessage.Msg_ButtonType.YesNo, "btnYes")))
        ' With a Cancel button also present, clicking No still returns No.
        Assert.Equal(frmMessage.Msg_Buttons.No, Answer(frmMessage.Msg_ButtonType.YesNoCancel, "btnNo"))
        Assert.Equal(frmMessage.Msg_Buttons.YesToAll, Answer(frmMessage.Msg_ButtonType.YesNoYesToAllCancel, "btnYesToAll"))
    End Sub

    <Fact>
    Public Sub ClosingTheBoxAnswersCancelOnlyWhereThereIsOne()
        ' Closing the form without a button returns Cancel when the button set has one and None
        ' when it does not.
        Assert.Equal(frmMessage.Msg_Buttons.Cancel, Answer(frmMessage.Msg_ButtonType.OKCancel, Nothing))
        Assert.Equal(frmMessage.Msg_Buttons.None, Answer(frmMessage.Msg_ButtonType.YesNo, Nothing))
    End Sub

End Class

Public Class RTLTests

    ''' <summary>
    ''' The Win32 extended window style that mirrors a window's layout from right to left.
    ''' </summary>
    Private Const WS_EX_LAYOUTRTL As Integer = &H400000

    ''' <summary>
    ''' The probes exist only to read the protected CreateParams, which is built anew on each read
    ''' and so reflects the current Mirrored setting without a window handle.
    ''' </summary>
    Private Class PanelProbe
        Inherits RTLPanel
        Public ReadOnly Property ExStyle() As Integer
            Get
                Return Me.CreateParams.ExStyle
            End Get
        End Property
    End Class

    Private Class FormProbe
        Inherits RTLForm
        Public ReadOnly Property ExStyle() As Integer
            Get
                Return Me.CreateParams.ExStyle
            End Get
        End Property
    End Class

    <Fact>
    Public Sub MirroredControlsAskForTheRightToLeftLayout()
        Dim oPanel As New PanelProbe
        ' Masking with And isolates the one layout bit, so other extended style bits do not affect
        ' the comparison.
        Assert.Equal(0, oPanel.ExStyle And WS_EX_LAYOUTRTL)
        oPanel.Mirrored = True
        Assert.Equal(WS_EX_LAYOUTRTL, oPanel.ExStyle And WS_EX_LAYOUTRTL)

        ' The form keeps its flag in a RightToLeft field; it must read back as set.
        Dim oForm As New FormProbe
        oForm.Mirrored = True
        Assert.True(oForm.Mirrored)
        Assert.Equal(WS_EX_LAYOUTRTL, oForm.ExStyle And WS_EX_LAYOUTRTL)
        ' Clearing Mirrored must remove the bit again, so the setting works both ways.
        oForm.Mirrored = False
        Assert.Equal(0, oForm.ExStyle And WS_EX_LAYOUTRTL)
    End Sub

End Class

Public Class StartTests

    <Fact>
    Public Sub DataAdminFolderComesFromTheSlashAArgument()
        ' The Data Admin program starts each tool with "/a <its folder>".
        Assert.Equal(New String() {"/opt/da", "", ""}, UtilityComp.DevInfo.GetDACommandLineArgs("""/opt/da/Exchange/DX.exe"" /a /opt/da/"))
        Assert.Equal(New String() {"", "", ""}, UtilityComp.DevInfo.GetDACommandLineArgs("DX.exe"))
    End Sub

End Class

Public Class ControlTests

    <Fact>
    Public Sub CaptionBarMovesTheNoteToTheLeftWhenRightToLeft()
        Dim oBar As New DI5_CaptionBar.DI5_CaptionBar
        oBar.diprop_CaptionLeft = "Step 1"
        ' The right caption takes an Object; a string becomes the text of a label, which is how
        ' the test finds that label.
        oBar.diprop_CaptionRight = CType("note", Object)
        Dim oNote As Label = oBar.Controls.OfType(Of Label)().First(Function(l) l.Text = "note")
        Assert.Equal(DockStyle.Right, oNote.Dock)
        oBar.diprop_RTL = True
        Assert.Equal(DockStyle.Left, oNote.Dock)
    End Sub

    <Fact>
    Public Sub LabelPanelShowsTheTextInTheGivenFontAndDirection()
        Dim oPanel As New DI5_LabelPanel.DI5_LabelPanel
        ' With the True argument, the test expects right-aligned text in the given bold font on a
        ' label as wide as the panel's client area.
        oPanel.dimet_SetText("Available (12)", "Arial", 9, FontStyle.Bold, True, 100)
        Dim oLabel As Label = oPanel.Controls.OfType(Of Label)().First()
        Assert.Equal("Available (12)", oLabel.Text)
        Assert.True(oLabel.Font.Bold)
        Assert.Equal(ContentAlignment.MiddleRight, oLabel.TextAlign)
        Assert.Equal(oPanel.ClientSize.Width, oLabel.Width)
    End Sub

    ''' <summary>
    ''' Exposes the protected OnMouseEnter so a test can put the button into its hover state without
    ''' a real pointer.
    ''' </summary>
    Private Class HoverProbe
        Inherits DI5_XPControls.Forms.Controls.DI5_HoverGradientButton
        Public Sub Enter()
            OnMouseEnter(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub HoverButtonPaintsItsHoverGradientUnderTheMouse()
        Using oButton As New HoverProbe
            oButton.Size = New Size(24, 24)
            ' Both stops of each gradient get one color, so every pixel is that color whatever the
            ' gradient's direction, and the centre pixel at 12,12 stays clear of any edge.
            oButton.BackColor1 = Color.Red : oButton.BackColor2 = Color.Red
            oButton.HoverColor1 = Color.Blue : oButton.HoverColor2 = Color.Blue
            Using oBitmap As New Bitmap(24, 24)
                ' DrawToBitmap renders through the control's own painting without showing it on
                ' screen.
                oButton.DrawToBitmap(oBitmap, New Rectangle(0, 0, 24, 24))
                Assert.Equal(Color.Red.ToArgb, oBitmap.GetPixel(12, 12).ToArgb)
                oButton.Enter()
                oButton.DrawToBitmap(oBitmap, New Rectangle(0, 0, 24, 24))
                Assert.Equal(Color.Blue.ToArgb, oBitmap.GetPixel(12, 12).ToArgb)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub AboutFormShowsTheLanguageFileTexts()
        Dim oLng As New Xml.XmlDocument
        ' The DTD declares id as an ID attribute, which XmlDocument.GetElementById needs before it
        ' can find an lng element by its id.
        oLng.LoadXml("<!DOCTYPE language [<!ELEMENT language ANY><!ELEMENT lng ANY><!ATTLIST lng id ID #REQUIRED value CDATA #IMPLIED>]>" & _
                     "<language><lng id=""VERSION"" value=""Version""/><lng id=""PROD_DISCLAIMER"" value=""As is.""/></language>")
        Using oAbout As New GaltaRio.UC.DI_UCAboutForm.AboutForm
            oAbout.ProductVersion = "1.2.3"
            oAbout.ApplicaitonName = "DX App"
            oAbout.ApplicationVersion = "5.0"
            oAbout.XmlLanguageFile = oLng
            ' Show raises the form's Load event, and the texts are read only after it.
            oAbout.Show()
            ' Only the form's direct child controls are collected, not controls nested inside
            ' them.
            Dim sTexts As String() = oAbout.Controls.Cast(Of Control)().Select(Function(c) c.Text).ToArray()
            ' The version line joins the VERSION text, ApplicationVersion and ProductVersion in
            ' brackets, and the caption comes from ApplicaitonName.
            Assert.Contains("Version - 5.0 (1.2.3)", sTexts)
            Assert.Contains("As is.", sTexts)
            Assert.Equal("DX App", oAbout.Text)
        End Using
    End Sub

End Class
