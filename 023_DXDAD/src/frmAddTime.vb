' Lets the user enter a year, a month, a day or a range of these in a masked box, and hands the
' text to listeners through the AddTime event. On load the format list is filled and the mask is
' set from the selected format, and changing the format resets the mask through the same routine.
' On OK, check_length first requires a fully filled entry of the format's length, then CheckDate
' checks months, days and range order, choosing its checks by the entry's length. Only text that
' passes both is raised through AddTime before the form closes; an incomplete entry closes the
' form with no event, and an invalid one shows a warning and keeps the form open.
Partial Public Class frmAddTime
    Inherits System.Windows.Forms.Form

    Public Event AddTime(ByVal sTime As String)

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim m_CurrentDate As String = ""

    Private Sub frmAddTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        ' formActivate must run before mComboTextFill, because it sets the combo text to "yyyy"
        ' that mComboTextFill reads to choose the first mask.
        Call formActivate()
        Call mComboTextFill()
    End Sub

    ''' <summary>
    ''' Each call appends the six formats again, so calling it more than once leaves duplicate items
    ''' in the list.
    ''' </summary>
    Public Sub formActivate()
        With cmbFormat
            With .Items
                .Add("yyyy")
                .Add("yyyy.mm")
                .Add("yyyy.mm.dd")
                .Add("yyyy-yyyy")
                .Add("yyyy.mm-yyyy.mm")
                .Add("yyyy.mm.dd-yyyy.mm.dd")
            End With

            .Text = "yyyy"
            axMaskEdBox1.Select()
        End With

    End Sub

    Private Sub mComboTextFill()
        ' ToUpper makes the match case-insensitive. Text that matches none of the six formats
        ' leaves the mask as it was.
        Select Case cmbFormat.Text.ToUpper
            Case "YYYY"
                axMaskEdBox1.Mask = "####"
                axMaskEdBox1.defaultText = "____"
            Case "YYYY.MM"
                axMaskEdBox1.Mask = "####.##"
                axMaskEdBox1.defaultText = "____.__"
            Case "YYYY.MM.DD"
                axMaskEdBox1.Mask = "####.##.##"
                axMaskEdBox1.defaultText = "____.__.__"
            Case "YYYY-YYYY"
                axMaskEdBox1.Mask = "####-####"
                axMaskEdBox1.defaultText = "____-____"
            Case "YYYY.MM.DD-YYYY.MM.DD"
                axMaskEdBox1.Mask = "####.##.##-####.##.##"
                axMaskEdBox1.defaultText = "____.__.__-____.__.__"
            Case "YYYY.MM-YYYY.MM"
                axMaskEdBox1.Mask = "####.##-####.##"
                axMaskEdBox1.defaultText = "____.__-____.__"
        End Select

        axMaskEdBox1.Focus()
    End Sub

    'returns false if date is not entered corect
    Private Function check_length() As Boolean
        ' Each mask is as long as its format string, so a full entry matches that length. The
        ' underscore test then catches unfilled positions, for example "2021.0_" has the right
        ' length but is refused.
        If cmbFormat.Text.Length = axMaskEdBox1.FormattedText.Trim.Length Then
            If axMaskEdBox1.FormattedText.IndexOf("_") <> -1 Then
                Return False
            Else
                Return True
            End If

        Else
            Return False
        End If
    End Function

    Private Sub cmbFormat_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged
        mComboTextFill()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' An incomplete entry closes the form without raising AddTime, so listeners receive
        ' nothing.
        If Not check_length() Then
            Me.Close()
            Exit Sub
        End If

        If CheckDate() Then
            ' Listeners receive the masked text as shown, for example "2020.05-2021.01". The form
            ' is then closed through the cancel handler.
            RaiseEvent AddTime(axMaskEdBox1.FormattedText)
            btnCancel_Click(Nothing, Nothing)
        Else
            ' The form stays open so the user can correct the value.
            ShowMsg(MessageStrings.Invalid_Value, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.YesNo, True, Nothing)
            Exit Sub
        End If

    End Sub

    Private Function CheckDate() As Boolean

        Dim _date1, _date2 As DateTime
        Dim pos As Integer
        Dim year1 As String
        Dim year2 As String
        Dim month As String
        Dim day As String

        Dim tmp As String
        tmp = axMaskEdBox1.FormattedText

        ' check_length has already tied the length to the format, so the length identifies it: 7
        ' is yyyy.mm, 9 is yyyy-yyyy, 10 is yyyy.mm.dd, 15 and 21 are the two ranges. Length 4
        ' (yyyy) matches no case and is always accepted.
        Select Case tmp.Length
            Case 7
                ' For "2021.13" the month is "13", which is refused.
                month = tmp.Substring(tmp.IndexOf(".") + 1)
                If CInt(month) < 1 Or CInt(month) > 12 Then
                    Return False
                End If

            Case 9
                year1 = tmp.Substring(0, tmp.IndexOf("-"))
                year2 = tmp.Substring(tmp.IndexOf("-") + 1)

                ' Equal years such as "2020-2020" pass. A descending range such as "2021-2020"
                ' fails.
                If CInt(year1) > CInt(year2) Then
                    Return False
                End If

            Case 10

                ' For "2020.02.30" the month is "02". tmp then becomes "02.30" and the day is
                ' "30". February 2020 allows 29 days, so this entry is refused.
                month = tmp.Substring(tmp.IndexOf(".") + 1, 2)
                If CInt(month) < 1 Or CInt(month) > 12 Then
                    Return False
                End If

                pos = tmp.IndexOf(".") + 1

                tmp = tmp.Substring(pos)
                day = tmp.Substring(tmp.IndexOf(".") + 1)

                ' Months have already been limited to 1 through 12, so Case Else can only be month
                ' 2.
                Select Case CInt(month)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If CInt(day) < 1 Or CInt(day) > 31 Then
                            Return False
                        End If
                    Case 4, 6, 9, 11
                        If CInt(day) < 1 Or CInt(day) > 30 Then
                            Return False
                        End If
                    Case Else
                        ' February falls to Case Else, so any day above 28 is refused, except 29
                        ' in a leap year.
                        If CInt(day) < 1 Or CInt(day) > FebDays(CInt(axMaskEdBox1.FormattedText.Substring(0, 4))) Then
                            Return False
                        End If
                End Select

            Case 15
                Dim startPeriod, endPeriod As String
                startPeriod = tmp.Substring(0, tmp.IndexOf("-"))
                endPeriod = tmp.Substring(tmp.IndexOf("-") + 1)

                ' tmp and startPeriod both start with yyyy, so the first dot is at index 4 in either. For
                ' example "2020.05-2021.01" gives month "05".
                month = startPeriod.Substring(tmp.IndexOf(".") + 1)
                If CInt(month) < 1 Or CInt(month) > 12 Then
                    Return False
                End If

                year1 = startPeriod.Substring(0, startPeriod.IndexOf("."))

                ' Every period starts on day 1, so only the year and month affect the comparison
                ' below.
                _date1 = CDate(month & "." & 1 & "." & year1)

                month = endPeriod.Substring(tmp.IndexOf(".") + 1)
                If CInt(month) < 1 Or CInt(month) > 12 Then
                    Return False
                End If

                year2 = endPeriod.Substring(0, endPeriod.IndexOf("."))

                _date2 = CDate(month & "." & 1 & "." & year2)


                If _date1 > _date2 Then
                    Return False
                End If

            Case 21
                Dim startPeriod, endPeriod As String

                startPeriod = tmp.Substring(0, tmp.IndexOf("-"))
                endPeriod = tmp.Substring(tmp.IndexOf("-") + 1)

                ' The length of 2 stops before the second dot, so only the month digits are taken.
                month = startPeriod.Substring(startPeriod.IndexOf(".") + 1, 2)
                If CInt(month) < 1 Or CInt(month) > 12 Then
                    Return False
                End If

                pos = startPeriod.IndexOf(".") + 1
                tmp = startPeriod.Substring(pos)
                day = tmp.Substring(tmp.IndexOf(".") + 1)

                Select Case CInt(month)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If CInt(day) < 1 Or CInt(day) > 31 Then
                            Return False
                        End If
                    Case 4, 6, 9, 11
                        If CInt(day) < 1 Or CInt(day) > 30 Then
                            Return False
                        End If
                    Case Else
                        ' The leap-year test uses the start period's own year, which is the text
                        ' before its first dot.
                        If CInt(day) < 1 Or CInt(day) > FebDays(CInt(startPeriod.Substring(0, startPeriod.IndexOf(".")))) Then
                            Return False
                        End If
                End Select

                year1 = startPeriod.Substring(0, startPeriod.IndexOf("."))

                ' The month and day were checked first, so the DateTime constructor receives a
                ' valid day for that month.
                _date1 = New DateTime(CInt(year1), CInt(month), CInt(day))

                month = endPeriod.Substring(endPeriod.IndexOf(".") + 1, 2)
                If CInt(month) < 1 Or CInt(month) > 12 Then
                    Return False
                End If

                pos = endPeriod.IndexOf(".") + 1
                tmp = endPeriod.Substring(pos)
                ' The end period is split the same way as the start period: for "2021.11.31" the
                ' month is "11" and the day is "31", which is refused.
                day = tmp.Substring(tmp.IndexOf(".") + 1)

                Select Case CInt(month)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If CInt(day) < 1 Or CInt(day) > 31 Then
                            Return False
                        End If
                    Case 4, 6, 9, 11
                        If CInt(day) < 1 Or CInt(day) > 30 Then
                            Return False
                        End If
                    Case Else
                        If CInt(day) < 1 Or CInt(day) > FebDays(CInt(endPeriod.Substring(0, endPeriod.IndexOf(".")))) Then
                            Return False
                        End If
                End Select

                year2 = endPeriod.Substring(0, endPeriod.IndexOf("."))

                _date2 = New DateTime(CInt(year2), CInt(month), CInt(day))

                ' A range whose start and end are the same day passes.
                If _date1 > _date2 Then
                    Return False
                End If

        End Select

        Return True

    End Function

    Private Function FebDays(ByVal year As Integer) As Integer
        ' A year divisible by 4 is a leap year unless it is divisible by 100 and not by 400. So
        ' 2024 and 2000 give 29, and 1900 gives 28.
        If (year Mod 4 = 0 And year Mod 100 <> 0) Or year Mod 400 = 0 Then
            Return 29
        End If
        Return 28
    End Function
End Class
