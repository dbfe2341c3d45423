' Collects a single date or a date range through a masked text box whose mask follows the pattern
' picked in a combo box, and passes the accepted text to whoever handles the AddTime event. On
' load the six patterns are added, "yyyy" is selected and its mask is applied. Each later change
' of pattern applies the matching mask again. Pressing OK first checks that the entry is
' completely filled, then checks month, day and range order, and only then raises AddTime and
' closes. Captions, tooltips and right-to-left layout come from the application's language
' settings.
Imports DI5_MessageBox.frmMessage
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Windows.Forms
Imports System.Exception

Public Class frmAddTime
    Private m_CurrentDate As String = ""
    ''' <summary>
    ''' Raised only from the OK handler, once the entry is complete and passes CheckDate; sTime is
    ''' the masked text as shown, such as "2021.03-2021.07".
    ''' </summary>
    Public Event AddTime(ByVal sTime As String)


#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        ' SetRtl runs before AppGeneral.RTL is read here, and both happen before
        ' InitializeComponent creates the child controls.
        AppGeneral.SetRtl()
        Me.Mirrored = AppGeneral.RTL
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private Sub frmAddTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Enter triggers OK and Escape triggers Cancel.
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        ' The pattern list and the default "yyyy" must be in place before mComboTextFill reads
        ' cmbFormat.Text, otherwise no case would match and no mask would be set.
        formActivate()
        mComboTextFill()
        ApplyLanguageSettings()
    End Sub

    ''' <summary>
    ''' Each call appends all six patterns again, so calling it after Load would duplicate the list.
    ''' </summary>
    Public Sub formActivate()
        With Me.cmbFormat.Items
            .Add("yyyy")
            .Add("yyyy.mm")
            .Add("yyyy.mm.dd")
            .Add("yyyy-yyyy")
            .Add("yyyy.mm-yyyy.mm")
            .Add("yyyy.mm.dd-yyyy.mm.dd")
        End With

        Me.cmbFormat.Text = "yyyy"
        Me.mskEdBox.Select()
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim doc As Xml.XmlDocument = AppGeneral.GetLanguageFile
        Dim tip As New System.Windows.Forms.ToolTip

        'Rename Form Text

        Me.Text = AppGeneral.GetLngStringValue(doc, "TIME")
        Me.lblFormat.Text = AppGeneral.GetLngStringValue(doc, "FORMAT")
        tip.SetToolTip(Me.btnOk, AppGeneral.GetLngStringValue(doc, "OK"))
        tip.SetToolTip(Me.btnCancel, AppGeneral.GetLngStringValue(doc, "CANCEL"))

        pnlDateButtons.Mirrored = AppGeneral.RTL
        pnlDateEntry.Mirrored = AppGeneral.RTL

        If AppGeneral.RTL Then
            lblFormat.RightToLeft = Windows.Forms.RightToLeft.Yes
            cmbFormat.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            lblFormat.RightToLeft = Windows.Forms.RightToLeft.No
            cmbFormat.RightToLeft = Windows.Forms.RightToLeft.No
        End If

    End Sub

    ''' <summary>
    ''' Maps the chosen pattern to a mask in which each y, m or d becomes a digit slot '#' and the
    ''' separators stay literal, so the mask is always as long as the pattern text; check_length and
    ''' CheckDate both rely on that. defaultText shows '_' in each empty slot. Text that matches
    ''' none of the six patterns leaves the previous mask in place.
    ''' </summary>
    Private Sub mComboTextFill()
        Select Case Me.cmbFormat.Text.ToUpper
            Case "YYYY"
                Me.mskEdBox.Mask = "####"
                Me.mskEdBox.defaultText = "____"
            Case "YYYY.MM"
                Me.mskEdBox.Mask = "####.##"
                Me.mskEdBox.defaultText = "____.__"
            Case "YYYY.MM.DD"
                Me.mskEdBox.Mask = "####.##.##"
                Me.mskEdBox.defaultText = "____.__.__"
            Case "YYYY-YYYY"
                Me.mskEdBox.Mask = "####-####"
                Me.mskEdBox.defaultText = "____-____"
            Case "YYYY.MM.DD-YYYY.MM.DD"
                Me.mskEdBox.Mask = "####.##.##-####.##.##"
                Me.mskEdBox.defaultText = "____.__.__-____.__.__"
            Case "YYYY.MM-YYYY.MM"
                Me.mskEdBox.Mask = "####.##-####.##"
                Me.mskEdBox.defaultText = "____.__-____.__"
        End Select
        Me.mskEdBox.Focus()
    End Sub

    ''' <summary>
    ''' True only when the entry fills every slot: the trimmed text must be as long as the pattern
    ''' and must contain no '_'. For "yyyy.mm", "2023.0_" has the right length but still fails on
    ''' the underscore.
    ''' </summary>
    Private Function check_length() As Boolean
        If Me.cmbFormat.Text.Length = Me.mskEdBox.FormattedText.Trim.Length Then
            If Me.mskEdBox.FormattedText.IndexOf("_") <> -1 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Picking another pattern applies its matching mask.
    ''' </summary>
    Private Sub CmbFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged
        Me.mComboTextFill()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' An incomplete entry closes the form without raising AddTime or showing a message; only a
        ' complete but invalid entry keeps the form open with a warning.
        If (Not check_length()) Then
            Me.Close()
            Exit Sub
        ElseIf (Me.CheckDate()) Then
            RaiseEvent AddTime(Me.mskEdBox.FormattedText)
            ' Closes the form through the Cancel handler after the event handlers have run.
            Me.BtnCancel_Click(Nothing, Nothing)
        Else
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_Value, Msg_IconType.Warning, Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the text length, which equals the mask length: 7, 9, 10, 15 and 21 are
    ''' checked, while a plain year (length 4) has no rule and returns True. Callers must run
    ''' check_length first, because every slot is converted with CInt and an '_' would not convert.
    ''' </summary>
    Private Function CheckDate() As Boolean
        Dim d1, d2 As Date
        Dim sYear, sYear2, sDays, sMonth As String
        Dim sText As String = Me.mskEdBox.FormattedText
        Dim y1, y2, sFM, sFM2 As String
        Select Case sText.Length
            Case 7 'yyyy.mm
                sMonth = sText.Substring(sText.IndexOf(".") + 1)
                If (CInt(sMonth) < 1) Or (CInt(sMonth) > 12) Then
                    Return False
                End If

            ' Only the order is checked: "2021-2019" fails, and equal years pass.
            Case 9 'yyyy-yyyy
                y1 = sText.Substring(0, sText.IndexOf("-"))
                y2 = sText.Substring(sText.IndexOf("-") + 1)
                If CInt(y1) > CInt(y2) Then
                    Return False
                End If

            Case 10 'yyyy.mm.dd
                ' The month is the two digits after the first dot; sFM is then "mm.dd", so sDays
                ' gets the day part. For "2023.02.29" the year 2023 is not a leap year, so
                ' February allows 28 days and the entry fails.
                sMonth = sText.Substring(sText.IndexOf(".") + 1, 2)
                If (CInt(sMonth) < 1) Or (CInt(sMonth) > 12) Then
                    Return False
                End If
                sFM = sText.Substring(sText.IndexOf(".") + 1)
                sDays = sFM.Substring(sFM.IndexOf(".") + 1)
                Select Case CInt(sMonth)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If (CInt(sDays) < 1) Or (CInt(sDays) > 31) Then
                            Return False
                        End If
                    Case 4, 6, 9, 11
                        If (CInt(sDays) < 1) Or (CInt(sDays) > 30) Then
                            Return False
                        End If
                    ' After the range check, only month 2 reaches here, and it allows up to 29
                    ' days in a leap year and 28 otherwise.
                    Case Else
                        If (CInt(sDays) < 1) Or (CInt(sDays) > If(mIsLeapYear(CInt(sText.Substring(0, sText.IndexOf(".")))), 29, 28)) Then
                            Return False
                        End If
                End Select

            Case 15 'yyyy.mm-yyyy.mm

                ' Each half is "yyyy.mm". The dot offset taken from sText is 4, the same as inside
                ' each half, so it picks the month on both sides.
                sYear = sText.Substring(0, sText.IndexOf("-"))
                sYear2 = sText.Substring(sText.IndexOf("-") + 1)
                sMonth = sYear.Substring(sText.IndexOf(".") + 1)
                If (CInt(sMonth) < 1) Or (CInt(sMonth) > 12) Then
                    Return False
                End If
                y1 = sYear.Substring(0, sYear.IndexOf("."))
                ' Both sides become the first day of their month, so only year and month decide
                ' the order: "2020.11-2021.03" passes and "2021.03-2020.11" fails.
                d1 = CDate(sMonth & "." & 1 & "." & y1)
                sMonth = sYear2.Substring(sText.IndexOf(".") + 1)
                If (CInt(sMonth) < 1) Or (CInt(sMonth) > 12) Then
                    Return False
                End If
                y2 = sYear2.Substring(0, sYear2.IndexOf("."))
                d2 = CDate(sMonth & "." & 1 & "." & y2)
                If d1 > d2 Then
                    Return False
                End If

            Case 21 'yyyy.mm.dd-yyyy.mm.dd

                sYear = sText.Substring(0, sText.IndexOf("-"))
                sYear2 = sText.Substring(sText.IndexOf("-") + 1)
                ' Each "yyyy.mm.dd" half gets the same month and day checks as the single-date
                ' case, using its own year for February.
                sMonth = sYear.Substring(sYear.IndexOf(".") + 1, 2)
                If (CInt(sMonth) < 1) Or (CInt(sMonth) > 12) Then
                    Return False
                End If
                sFM2 = sYear.Substring(sYear.IndexOf(".") + 1)
                sDays = sFM2.Substring(sFM2.IndexOf(".") + 1)
                Select Case CInt(sMonth)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If (CInt(sDays) < 1) Or (CInt(sDays) > 31) Then
                            Return False
                        End If
                    Case 4, 6, 9, 11
                        If (CInt(sDays) < 1) Or (CInt(sDays) > 30) Then
                            Return False
                        End If
                    Case Else
                        If (CInt(sDays) < 1) Or (CInt(sDays) > If(mIsLeapYear(CInt(sYear.Substring(0, sYear.IndexOf(".")))), 29, 28)) Then
                            Return False
                        End If
                End Select

                y1 = sYear.Substring(0, sYear.IndexOf("."))
                ' Built only after the day has been checked against the month's length, so the
                ' constructor receives a valid month and day.
                d1 = New Date(CInt(y1), CInt(sMonth), CInt(sDays))
                sMonth = sYear2.Substring(sYear2.IndexOf(".") + 1, 2)
                If (CInt(sMonth) < 1) Or (CInt(sMonth) > 12) Then
                    Return False
                End If
                sFM2 = sYear2.Substring(sYear2.IndexOf(".") + 1)
                sDays = sFM2.Substring(sFM2.IndexOf(".") + 1)
                Select Case CInt(sMonth)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If (CInt(sDays) < 1) Or (CInt(sDays) > 31) Then
                            Return False
                        End If
                    Case 4, 6, 9, 11
                        If (CInt(sDays) < 1) Or (CInt(sDays) > 30) Then
                            Return False
                        End If
                    Case Else
                        If (CInt(sDays) < 1) Or (CInt(sDays) > If(mIsLeapYear(CInt(sYear2.Substring(0, sYear2.IndexOf(".")))), 29, 28)) Then
                            Return False
                        End If
                End Select

                y2 = sYear2.Substring(0, sYear2.IndexOf("."))
                d2 = New Date(CInt(y2), CInt(sMonth), CInt(sDays))
                ' Equal dates pass; only a start that comes after the end is rejected.
                If d1 > d2 Then
                    Return False
                End If
        End Select

        Return True
    End Function

    Private Function mIsLeapYear(ByVal y As Integer) As Boolean
        ' Gregorian rule: 2024 and 2000 are leap years, but 1900 is not, because it divides by 100
        ' and not by 400. And evaluates both sides here, which has no side effects.
        Return ((y Mod 4 = 0) And (y Mod 100 <> 0)) Or (y Mod 400 = 0)
    End Function

End Class
