''' <summary>
''' Runs a spell-check dialog over a piece of text, using a Word application object that the caller
''' supplies through prp_setWordApplication; it must be set before the form loads. The text given
''' through prp_SetText sits in a rich text box. On load, and after every Ignore or Change action,
''' checkSpelling copies the box's current text into a new Word document. It then highlights the
''' first misspelt word that is not on the ignore list, lists Word's suggestions for it, and closes
''' the document without saving. Change and Change All rewrite the box's text and scan again, while
''' Ignore adds the word to the list so the next scan passes over it. SpellCheckCompleted carries
''' the final text once no unignored error remains, and SpellCheck_Closed reports whether the user
''' asked to stop.
''' </summary>
Public Class frmWordSpellChecker

    ''' <summary>
    ''' Set before the form loads; when False, the Skip button is hidden at load.
    ''' </summary>
    Private mbShowSkip As Boolean = False
    Private msTestText As String = ""
    Private msNotInDictionary As String = ""
    Private moWord As Word.ApplicationClass
    Private moWrdDoc As Word.Document
    ''' <summary>
    ''' Word index in the scratch Word document, starting at 1, reset and advanced by checkSpelling.
    ''' </summary>
    Private i As Integer
    Private jj As Integer
    Private msSuggestion As String = ""
    ''' <summary>
    ''' The word currently flagged, trimmed of spaces; Change, Change All and both Ignore buttons
    ''' act on it.
    ''' </summary>
    Private msWords As String = ""
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If gbRTL = True Then
            SetRTL(Me, True)
        End If

    End Sub

#End Region

    Public Property prp_SetText() As String
        Get
            Return msTestText
        End Get
        Set(ByVal value As String)
            msTestText = value
            If msTestText.Length > 0 Then
                ' The box's handle is made before the text goes in: Mono's RichTextBox fails to lay out
                ' a new SelectionFont on text that it was given before it had a handle.
                Dim hBox As IntPtr = rtxt.Handle
                rtxt.Text = msTestText
                rtxt.SelectionColor = Color.Red
                rtxt.SelectionFont = New Font(rtxt.Font.Name, 1)
            End If
        End Set
    End Property

    Public WriteOnly Property prp_setIgnoreWords() As String()
        Set(ByVal value As String())
            ' Nothing or an empty array leaves the current list in place rather than clearing it.
            If Not IsNothing(value) AndAlso value.Length > 0 Then
                msarrIgnoreWords = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Matched by exact, case-sensitive string equality in checkSpelling.
    ''' </summary>
    Private msarrIgnoreWords As String() = New String() {}
   
    Public WriteOnly Property prp_setWordApplication() As Word.ApplicationClass
        Set(ByVal value As Word.ApplicationClass)
            moWord = value
        End Set
    End Property

    Public WriteOnly Property prp_showSkipButton() As Boolean
        Set(ByVal value As Boolean)
            mbShowSkip = value
        End Set
    End Property

    ''' <summary>
    ''' Passed out by SpellCheck_Closed: Close sets True and Skip sets False; any other way of
    ''' closing reports the last value, which is False until a button sets it.
    ''' </summary>
    Private mbStopSpellChecker As Boolean
    Public Event SpellCheckCompleted(ByVal sUpdatedText As String)

    Public Event SpellCheck_Closed(ByVal bStopSpellChecker As Boolean)

    Public Event SpellCheck_ChangeAll(ByVal sOldText As String, ByVal sUpdatedText As String)

    Public Event SpellCheck_IgnoreAll(ByVal sIgnoreString As String)

    Public Event SpellCheck_SkipTable()

    Private Sub frmWordSpellChecker_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        RaiseEvent SpellCheck_Closed(mbStopSpellChecker)

    End Sub

    Private Sub frmWordSpellChecker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ApplyUserPreferences()

        ' Without Skip, Close moves into the Skip button's place.
        If mbShowSkip = False Then
            cmdClose.Location = cmdSkip.Location
            cmdSkip.Visible = False
        End If
        ' Scanning starts at load, so the Word application and the text must already be set.
        checkSpelling()

    End Sub
    Public Sub ApplyUserPreferences()
        ApplyFont(Me)
        Dim xmlDoc As System.Xml.XmlDocument = GetLanguageFile("")
        Try
            Me.Text = GetLngStringValue(xmlDoc, "SPELLING")
            Dim tlTip As ToolTip = New ToolTip()
            tlTip.SetToolTip(Me.cmdIgnoreOnce, GetLngStringValue(xmlDoc, "SPL_IGN_ONCE"))
            tlTip.SetToolTip(Me.cmdIgnoreAll, GetLngStringValue(xmlDoc, "SPL_IGN_ALL"))
            tlTip.SetToolTip(Me.cmdSkip, GetLngStringValue(xmlDoc, "SPL_SKIP_TBL"))
            tlTip.SetToolTip(Me.cmdChange, GetLngStringValue(xmlDoc, "SPL_CHG"))
            tlTip.SetToolTip(Me.cmdChangeAll, GetLngStringValue(xmlDoc, "SPL_CHG_ALL"))
            tlTip.SetToolTip(Me.cmdClose, GetLngStringValue(xmlDoc, "CLOSE"))
            Me.Label2.Text = GetLngStringValue(xmlDoc, "AVAILABLE")
        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            xmlDoc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' All three key handlers swallow input, so the user cannot edit the box; its text changes only
    ''' through changeWords.
    ''' </summary>
    Private Sub rtxt_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rtxt.KeyPress
        e.Handled = True
    End Sub

    Private Sub rtxt_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtxt.KeyDown
        e.Handled = True
    End Sub

    Private Sub rtxt_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtxt.KeyUp
        e.Handled = True
    End Sub

    Private Sub lstBxSuggestion_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstBxSuggestion.SelectedIndexChanged
        ' The chosen suggestion goes to the editable box that changeWords reads, so the user may
        ' also type a replacement.
        txtSuggested.Text = CStr(lstBxSuggestion.SelectedItem)
    End Sub

    Private Sub cmdChangeAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeAll.Click
        changeWords(True)
    End Sub

    Private Sub cmdChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChange.Click
        changeWords(False)
    End Sub

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        mbStopSpellChecker = True
        Me.Close()
    End Sub

    Private Sub cmdIgnoreOnce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIgnoreOnce.Click
        ' ReDim takes an upper bound, so passing the current length grows the array by one: 2
        ' entries become 3, and the word goes in index 2. ReDim Preserve builds a new array, so
        ' the array the caller passed in is not changed.
        ReDim Preserve msarrIgnoreWords(msarrIgnoreWords.Length)
        msarrIgnoreWords(msarrIgnoreWords.Length - 1) = msWords
        msWords = ""
        ' The scan starts again from the first word, and the new list entry keeps this word from
        ' being flagged again.
        checkSpelling()
    End Sub

    Private Sub cmdIgnoreAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIgnoreAll.Click
        ' Listeners hear of the word first; it is then added to this dialog's list as Ignore Once
        ' does, and that handler does not use its arguments.
        RaiseEvent SpellCheck_IgnoreAll(msWords)
        cmdIgnoreOnce_Click(Me, Nothing)
    End Sub

    Private Sub cmdSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSkip.Click
        ' SkipTable is raised before Close, whose FormClosing handler then raises
        ' SpellCheck_Closed with False.
        RaiseEvent SpellCheck_SkipTable()
        mbStopSpellChecker = False
        Me.Close()
    End Sub

    Public Sub checkSpelling()
        Dim bSpellingErrorFound As Boolean

        Me.Cursor = Cursors.WaitCursor
        Try
            ' A new document is built from the box's current text on each call, so earlier changes
            ' are included and scanning restarts at the first word.
            moWrdDoc = moWord.Documents.Add
            moWrdDoc.Activate()
            moWord.Selection.TypeText(rtxt.Text)
            Dim Count As Integer

            With moWrdDoc
                ' Count is the total number of errors Word finds, ignored words included.
                Count = .SpellingErrors.Count

            End With
            i = 1
            Dim j As Integer = 1
            If Count > 0 Then
                msWords = ""
                ' j counts flagged words passed over because they are on the ignore list, while i
                ' walks every word. The loop ends on the first unignored error, or once all Count
                ' errors were ignored: with Count = 2 and both ignored, j goes 1, 2, 3 and nothing
                ' is found.
                Do Until j > Count
                    If moWrdDoc.Words(i).SpellingErrors.Count > 0 Then
                        msWords = moWrdDoc.Words(i).Text.Trim
                        ' The ignore list starts empty until the caller assigns one.
                        If Array.IndexOf(msarrIgnoreWords, msWords) < 0 Then
                            bSpellingErrorFound = True
                            rtxt.SelectionColor = Color.Red
                            ' Marks the first whole-word occurrence of the word in the text, which
                            ' is the range Change later replaces.
                            Dim oWord As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(rtxt.Text, WordSpellChecker.WholeWordPattern(msWords))
                            If oWord.Success Then rtxt.Select(oWord.Index, oWord.Length)
                            rtxt.SelectionColor = Color.Red
                            ' With HideSelection on, the selection shading disappears when the box
                            ' loses focus, leaving the red colour as the marker.
                            rtxt.HideSelection = True
                            lstBxSuggestion.Items.Clear()
                            txtSuggested.Text = ""
                            ' Word's collections start at 1, hence jj running from 1 to the
                            ' suggestion count.
                            If moWrdDoc.Words(i).GetSpellingSuggestions.Count > 0 Then
                                For jj = 1 To moWrdDoc.Words(i).GetSpellingSuggestions.Count
                                    lstBxSuggestion.Items.Add(moWrdDoc.Words(i).GetSpellingSuggestions.Item(jj).Name)
                                Next
                            End If
                            Exit Do
                        Else
                            j = j + 1
                        End If
                    End If
                    i = i + 1
                Loop
            End If

            ' Reached only when there are no errors or every error was ignored; the event carries
            ' the box's text with all changes so far.
            If bSpellingErrorFound = False Then
                RaiseEvent SpellCheckCompleted(rtxt.Text)
            End If
        Catch ex As Exception
            msWords = ex.Message
        Finally
            ' SaveChanges False discards the scratch document.
            moWrdDoc.Close(False)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub changeWords(ByVal bAllWords As Boolean)
        Dim sWordSuggested As String = ""
        Dim sRtxtText As String = ""
        ' A blank replacement makes the button do nothing.
        If txtSuggested.Text.Trim.Length > 0 Then
            sWordSuggested = txtSuggested.Text
            If bAllWords = True Then
                ' The match is case-sensitive, and it changes every whole-word occurrence of
                ' the word.
                sRtxtText = WordSpellChecker.ReplaceWholeWord(rtxt.Text, msWords, sWordSuggested)
                ' Listeners get the old and new word so they can apply the same change elsewhere.
                RaiseEvent SpellCheck_ChangeAll(msWords, sWordSuggested)
            Else
                ' Replaces the current selection, which checkSpelling set to the first whole-word
                ' match of the flagged word.
                rtxt.SelectedText = sWordSuggested
                sRtxtText = rtxt.Text
            End If
            msWords = ""
            sWordSuggested = ""
            rtxt.Clear()
            rtxt.Text = sRtxtText
            ' The next scan flags the next error, or raises SpellCheckCompleted once none remain.
            checkSpelling()
        End If
    End Sub
End Class
