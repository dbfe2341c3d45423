' Lets the user enter a year, a date or a range in one of six dot-and-dash formats through a
' masked edit box, checks it, and passes it to the owner by event. The owner sets CurrentDate and
' CurrentIndex before showing the form. A non-empty date with an index of zero or more makes a
' confirmed value raise DateEdited; otherwise it raises dateAdded. The format combo sets the mask
' through mComboTextFill, a key release enables Apply once the input fills the format, and Ok or
' Apply run CheckDate before the event is raised.
Imports GaltaRio.Lib.DI_LibBAL
Partial Public Class FrmDE_AddDate
    Inherits RTLForm

#Region " Form Declarations "
    'Events Declaration 
    Public Event dateAdded(ByVal p_value As String)
    ''' <summary>
    ''' Raised instead of dateAdded when the form was opened on an existing date, with CurrentIndex
    ''' passed back unchanged.
    ''' </summary>
    Public Event DateEdited(ByVal p_Value As String, ByVal p_Index As Integer)

    'Local Variables
    Private WithEvents frmDE_Time As frmDE_Time
    ''' <summary>
    ''' Empty means add mode; a non-empty value chooses the format in Load by its length and is
    ''' shown in the mask box.
    ''' </summary>
    Private m_CurrentDate As String = ""
    ''' <summary>
    ''' Stays -1 unless the owner sets it, and with -1 a confirmed value is always raised as
    ''' dateAdded.
    ''' </summary>
    Private m_CurrentIndex As Integer = -1
    ''' <summary>
    ''' Created on the first call to ApplyUserPrefrance; later calls clear it instead of creating a
    ''' new one.
    ''' </summary>
    Private moToolTip As ToolTip
#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        '*********For Right to left Language
        If gbRTL = True Then
            SetRTL(Me, True)
        End If
    End Sub
     
    ''' <summary>
    ''' Write-only; only mInsertTime reads the field, to choose the event and to supply DateEdited's
    ''' index.
    ''' </summary>
    Public WriteOnly Property CurrentIndex() As Integer
        Set(ByVal Value As Integer)
            Me.m_CurrentIndex = Value
        End Set
    End Property

    Public Property CurrentDate() As String
        Get
            Return m_CurrentDate
        End Get
        Set(ByVal Value As String)
            Me.m_CurrentDate = Value
        End Set
    End Property

    Private Sub FrmDE_AddDate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyUserPrefrance()
        'only one time =================
        Me.AcceptButton = Me.BtnOk
        Me.CancelButton = Me.BtnCancel
        ' Apply starts disabled, so Ok only closes the form until a key release leaves a complete
        ' value.
        Me.BtnApply.Enabled = False
        '=============================================
        Try
            If (m_CurrentDate.Length > 0) Then
                ' Setting the combo text selects the matching item, and its SelectedIndexChanged
                ' handler resets the mask and blanks defaultText. This is why the current date is
                ' written into the box only after the format is chosen below.
                formActivate()
                ' Each length matches one format string. For example, 2001.05.10 has 10 characters
                ' and selects yyyy.mm.dd. Any other length keeps the yyyy format set by
                ' formActivate.
                Select Case (Len(m_CurrentDate))

                    Case 4
                        CmbFormat.Text = "yyyy"
                    Case 7
                        CmbFormat.Text = "yyyy.mm"
                    Case 9
                        CmbFormat.Text = "yyyy-yyyy"
                    Case 10
                        CmbFormat.Text = "yyyy.mm.dd"
                    Case 15
                        CmbFormat.Text = "yyyy.mm-yyyy.mm"
                    Case 21
                        CmbFormat.Text = "yyyy.mm.dd-yyyy.mm.dd"
                End Select

                '==========================================================
                AxMaskEdBox.defaultText = m_CurrentDate
                '==========================================================
            Else
                formActivate()
            End If
        Catch ex As Exception
            ' On failure the error is shown and the form stays open with whatever was already set.
            ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub ApplyUserPrefrance()
        Dim lngDoc As System.Xml.XmlDocument
        ApplyFont(Me)
        ' Labels and tooltips come from the language document, and the window title uses the TIME
        ' key.
        lngDoc = GetLanguageFile("")
        Me.LblFormat.Text = GetLngStringValue(lngDoc, "FORMAT")
        Me.Text = GetLngStringValue(lngDoc, "TIME")
        If moToolTip Is Nothing Then
            moToolTip = New ToolTip
        Else
            moToolTip.RemoveAll()
        End If
        moToolTip.SetToolTip(BtnOk, GetLngStringValue(lngDoc, "Ok"))
        moToolTip.SetToolTip(BtnCancel, GetLngStringValue(lngDoc, "CANCEL"))
        moToolTip.SetToolTip(BtnApply, GetLngStringValue(lngDoc, "Apply"))
        lngDoc = Nothing
    End Sub

    Private Sub CmbFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbFormat.SelectedIndexChanged
        ' Changing the format replaces the mask and blanks the box, so any typed value is
        ' discarded.
        mComboTextFill()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' If Apply is disabled, because the input is incomplete or was just applied, Ok closes
        ' without raising an event. If Apply is enabled, an invalid value keeps the form open.
        If (BtnApply.Enabled) Then
            If Not (bClickButton()) Then
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    Private Sub BtnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnApply.Click
        ' The result is ignored here, and the form stays open either way.
        bClickButton()
    End Sub

    Private Sub AxMaskEdBox_KeyUpEvent(ByVal sender As Object, ByVal e As AxMSMask.MaskEdBoxEvents_KeyUpEvent) Handles AxMaskEdBox.KeyUpEvent
        If check_length() Then
            BtnApply.Enabled = True
        Else
            BtnApply.Enabled = False
        End If
    End Sub

    Private Function bClickButton() As Boolean
        ' Starts as True and becomes False only when CheckDate fails, which BtnOk_Click uses to
        ' keep the form open.
        bClickButton = True
        If CheckDate() = True Then
            mInsertTime()
        Else
            ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Information, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            bClickButton = False
        End If

        ' Runs whether or not the value was valid: reapplying the current format resets the mask
        ' box, and Apply stays disabled until the next complete input.
        mComboTextFill()
        BtnApply.Enabled = False
    End Function

    Private Function CheckDate() As Boolean
        ' The checks below split FormattedText on its dots and dashes, and its length picks one
        ' case per format: 7, 9, 10, 15 or 21. A length of 4, or any other length, gets no further
        ' check.
        Dim sDate As String = Me.AxMaskEdBox.FormattedText
        Dim yyyy, yyyyTo As String
        Dim mm As String
        Dim dd As String
        Dim sDate1, sDate2 As DateTime

        Try
            'If June is there in a date mask box it is clouding with the date=0006.
            If (sDate.Length >= 4) Then
                ' Only the leading year is tested, so in a range only the start year is kept from
                ' being 0000.
                If sDate.StartsWith("0000") Then
                    Return False 'Date Must not start with year 0
                End If
            End If
            'ENDS

            Select Case sDate.Length

                Case 7 'can not be < 0000.00 Or > 9999.12                    
                    ' Example: 2001.05 gives mm 05, while 2001.13 is rejected.
                    mm = sDate.Substring(sDate.IndexOf(".") + 1)
                    If (CInt(mm) < 1 Or CInt(mm) > 12) Then
                        Return False
                    End If

                Case 9
                    ' Example: 2003-2001 splits into 2003 and 2001 and is rejected; equal years
                    ' pass.
                    yyyy = sDate.Substring(0, sDate.IndexOf("-"))
                    yyyyTo = sDate.Substring(sDate.IndexOf("-") + 1)
                    If (CInt(yyyy) > CInt(yyyyTo)) Then
                        Return False
                    End If

                Case 10 'can not be < 0000.00.00  Or > 9999.12.31
                    ' Takes the two characters after the first dot. For 2001.04.31, mm is 04 and
                    ' dd, taken after the second dot, is 31, which fails the 30-day check.
                    mm = sDate.Substring(sDate.IndexOf(".") + 1, 2)
                    If (CInt(mm) < 1 Or CInt(mm) > 12) Then
                        Return False
                    End If

                    dd = sDate.Substring(sDate.IndexOf(".") + 1)
                    dd = dd.Substring(dd.IndexOf(".") + 1)

                    Select Case CInt(mm)
                        Case 1, 3, 5, 7, 8, 10, 12
                            If (CInt(dd) < 1 Or CInt(dd) > 31) Then
                                Return False
                            End If

                        Case 4, 6, 9, 11
                            If (CInt(dd) < 1 Or CInt(dd) > 30) Then
                                Return False
                            End If

                        ' Only month 2 reaches here, because mm is already limited to 1 to 12; its
                        ' day limit is 28.
                        Case Else
                            If (CInt(dd) < 1 Or CInt(dd) > 28) Then 'feb
                                Return False
                            End If
                    End Select

                Case 15
                    ' Example: 2001.05-2003.07 gives yyyy 2001.05 and yyyyTo 2003.07.
                    yyyy = sDate.Substring(0, sDate.IndexOf("-"))
                    yyyyTo = sDate.Substring(sDate.IndexOf("-") + 1)

                    '        vYear
                    '========================
                    mm = yyyy.Substring(sDate.IndexOf(".") + 1)
                    ' mm was cut at sDate's dot position, 4, which falls at the same place in both
                    ' halves, so it is 05 here and 07 for yyyyTo.
                    If (CInt(mm) < 1 Or CInt(mm) > 12) Then
                        Return False
                    End If

                    ' Here dd holds the year. sDate1 is the first day of the start month built
                    ' with CDate, and a value CDate cannot convert reaches the outer Catch, which
                    ' returns False.
                    dd = yyyy.Substring(0, yyyy.IndexOf("."))
                    sDate1 = CDate(mm & "." & 1 & "." & dd)

                    '        vYearTo
                    '=========================
                    mm = yyyyTo.Substring(sDate.IndexOf(".") + 1)
                    If (CInt(mm) < 1 Or CInt(mm) > 12) Then
                        Return False
                    End If

                    dd = yyyyTo.Substring(0, yyyyTo.IndexOf("."))
                    sDate2 = CDate(mm & "." & 1 & "." & dd)
                    ' A start month later than the end month is rejected; equal months pass.
                    If (sDate1 > sDate2) Then
                        Return False
                    End If

                Case 21
                    ' Example: 2001.05.10-2003.07.15 splits at the dash into two yyyy.mm.dd
                    ' halves, and each half is checked like the 10-character case.
                    yyyy = sDate.Substring(0, sDate.IndexOf("-"))
                    yyyyTo = sDate.Substring(sDate.IndexOf("-") + 1)

                    '        vYear
                    '========================
                    mm = yyyy.Substring(yyyy.IndexOf(".") + 1, 2)
                    If (CInt(mm) < 1 Or CInt(mm) > 12) Then
                        Return False
                    End If
                    dd = yyyy.Substring(yyyy.IndexOf(".") + 1)
                    dd = dd.Substring(dd.IndexOf(".") + 1)
                    Select Case CInt(mm)
                        Case 1, 3, 5, 7, 8, 10, 12
                            If (CInt(dd) < 1 Or CInt(dd) > 31) Then
                                Return False
                            End If
                        Case 4, 6, 9, 11
                            If (CInt(dd) < 1 Or CInt(dd) > 30) Then
                                Return False
                            End If

                        Case Else
                            If (CInt(dd) < 1 Or CInt(dd) > 28) Then 'feb
                                Return False
                            End If
                    End Select

                    ' Cut down to the year only after mm and dd are taken, because both were read
                    ' from the full half.
                    yyyy = yyyy.Substring(0, yyyy.IndexOf("."))
                    ' The start date is parsed with an en-US culture from a month.day.year string.
                    ' A parse failure returns False here, while the end date below depends on the
                    ' outer Catch.
                    Dim info As New System.Globalization.CultureInfo("en-US", False)
                    Try
                        sDate1 = DateTime.Parse(mm & "." & dd & "." & yyyy, info)
                    Catch ex As Exception
                        Return False
                    End Try

                    '        vYearTo
                    '=========================
                    mm = yyyyTo.Substring(yyyyTo.IndexOf(".") + 1, 2)
                    If (CInt(mm) < 1 Or CInt(mm) > 12) Then
                        Return False
                    End If

                    dd = yyyyTo.Substring(yyyyTo.IndexOf(".") + 1)
                    dd = dd.Substring(dd.IndexOf(".") + 1)

                    Select Case CInt(mm)
                        Case 1, 3, 5, 7, 8, 10, 12
                            If (CInt(dd) < 1 Or CInt(dd) > 31) Then
                                Return False
                            End If
                        Case 4, 6, 9, 11
                            If (CInt(dd) < 1 Or CInt(dd) > 30) Then
                                Return False
                            End If
                        Case Else
                            If (CInt(dd) < 1 Or CInt(dd) > 28) Then 'feb
                                Return False
                            End If
                    End Select

                    yyyyTo = yyyyTo.Substring(0, yyyyTo.IndexOf("."))
                    sDate2 = DateTime.Parse(mm & "." & dd & "." & yyyyTo, info)
                    ' Only a start after the end is rejected, so the same day on both sides
                    ' passes.
                    If (sDate1 > sDate2) Then
                        Return False
                    End If
            End Select
        Catch ex As Exception
            ' CInt throws InvalidCastException on a part that is not a number, such as an unfilled
            ' "__", and DateTime.Parse throws FormatException on year zero.
            Return False
        End Try
        ' Reached by any length with no case, including 4, and by every case that passed its
        ' checks.
        Return True
    End Function

    ''' <summary>
    ''' Adds the six formats and then selects yyyy, which through SelectedIndexChanged sets the
    ''' four-digit mask before focus moves to the box.
    ''' </summary>
    Public Sub formActivate()
        With CmbFormat.Items
            .Add("yyyy")
            .Add("yyyy.mm")
            .Add("yyyy.mm.dd")
            .Add("yyyy-yyyy")
            .Add("yyyy.mm-yyyy.mm")
            .Add("yyyy.mm.dd-yyyy.mm.dd")
        End With

        CmbFormat.Text = "yyyy"
        Me.AxMaskEdBox.Select()
    End Sub

    Private Sub mComboTextFill()
        ' Upper-casing makes the match ignore case. Text that matches none of the six leaves the
        ' mask unchanged but still moves focus.
        Select Case CmbFormat.Text.ToUpper()

            Case "YYYY"
                Me.AxMaskEdBox.Mask = "####"
                Me.AxMaskEdBox.defaultText = "____"

            Case "YYYY.MM"
                Me.AxMaskEdBox.Mask = "####.##"
                Me.AxMaskEdBox.defaultText = "____.__"

            Case "YYYY.MM.DD"
                Me.AxMaskEdBox.Mask = "####.##.##"
                Me.AxMaskEdBox.defaultText = "____.__.__"

            Case "YYYY-YYYY"
                Me.AxMaskEdBox.Mask = "####-####"
                Me.AxMaskEdBox.defaultText = "____-____"

            Case "YYYY.MM.DD-YYYY.MM.DD"
                Me.AxMaskEdBox.Mask = "####.##.##-####.##.##"
                Me.AxMaskEdBox.defaultText = "____.__.__-____.__.__"

            Case "YYYY.MM-YYYY.MM"
                Me.AxMaskEdBox.Mask = "####.##-####.##"
                Me.AxMaskEdBox.defaultText = "____.__-____.__"

        End Select
        Me.AxMaskEdBox.Focus()
    End Sub

    Private Function check_length() As Boolean
        ' Example: the format yyyy.mm has 7 characters, so a trimmed FormattedText of 2001.05
        ' matches. Even when the lengths agree, any underscore in defaultText still returns False.
        If (Me.CmbFormat.Text.Length = axMaskEdBox.FormattedText.Trim.Length) Then
            If (Me.axMaskEdBox.defaultText.IndexOf("_") <> -1) Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Private Sub mInsertTime()
        ' Raise Event so that Parent form can handle this
        If Me.m_CurrentDate.Length > 0 AndAlso m_CurrentIndex >= 0 Then
            RaiseEvent DateEdited(Me.axMaskEdBox.FormattedText, Me.m_CurrentIndex)
        Else
            RaiseEvent dateAdded(Me.axMaskEdBox.FormattedText)
        End If

    End Sub

End Class
