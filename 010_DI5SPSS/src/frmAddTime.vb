''' <summary>
''' Collects a year, month, day or a range of these through a masked edit box whose mask follows the
''' format picked in a combo box, and passes the typed text to listeners through the AddTime event.
''' On load the format list is filled with "yyyy" preselected, the matching mask is set, and
''' captions are taken from the language file. On OK the entry is first checked for completeness,
''' and the form closes without raising the event if it is incomplete. Next the month, day and range
''' order are checked: AddTime is raised and the form closes only if they hold, otherwise a warning
''' is shown and the form stays open.
''' </summary>
Public Class frmAddTime : Inherits GaltaRio.Lib.DI_LibRTL.RTLForm

    Private msCurrentDate As String = ""

    ''' <summary>
    ''' Raised at most once per OK press with the box's formatted text, for example
    ''' "2004.05-2005.03", and only after CheckDate accepts it.
    ''' </summary>
    Public Event AddTime(ByVal sTime As String)

    Public Sub New()
        InitializeComponent()
        Mirrored = AppGeneral.RTL
    End Sub


#Region " FormEvents "

    Private Sub frmAddTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Enter and Esc are routed to OK and Cancel.
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
        ' Sets the main form's cursor back to the default arrow while this form is up.
        AppGeneral.goFrmMain.Cursor = System.Windows.Forms.Cursors.Default
        ' The format list must be filled and "yyyy" selected before FillTextCombo, because the
        ' mask is chosen from the combo's text.
        FormActivate()
        FillTextCombo()
        ApplyLanguageSettings()
    End Sub

    Private Sub CmbFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged
        ' Changing the format replaces the mask and blank text, so the box always has the shape of
        ' the selected pattern.
        FillTextCombo()
    End Sub


    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        ' An incomplete entry closes the form without raising AddTime and without a warning.
        If CheckLength() = False Then
            Me.Close()
            Exit Sub
        End If
        If CheckDate() Then
            RaiseEvent AddTime(axMaskEdBox.FormattedText)
            ' The cancel handler is reused here only to close the form.
            BtnCancel_Click(Nothing, Nothing)
        Else
            AppGeneral.ShowMsg(AppGeneral.geMessageStrings.INVALID_VALUE, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
        End If

    End Sub


#End Region

#Region "Methods"

    ''' <summary>
    ''' The branch is picked by the length of the formatted text, which the mask fixes per format: 7
    ''' yyyy.mm, 9 yyyy-yyyy, 10 yyyy.mm.dd, 15 yyyy.mm-yyyy.mm, 21 yyyy.mm.dd-yyyy.mm.dd. Length 4
    ''' (yyyy) has no case, so any four digits pass.
    ''' </summary>
    Private Function CheckDate() As Boolean
        Dim dFromD As Date
        Dim dToD As Date
        Dim sMM As String
        Dim sFromDD As String
        Dim sFromYY As String
        Dim sToDD As String
        Dim sToYY As String
        Dim sTempValue As String
        Dim sFromMshYY As String
        Dim sToMshYY As String

        Dim sTimeVal As String = axMaskEdBox.FormattedText
        Select Case sTimeVal.Length
            Case 7
                sMM = sTimeVal.Substring(sTimeVal.IndexOf(".") + 1)
                ' Text after the dot is the month, so "2004.13" is rejected.
                If CInt(sMM) < 1 Or CInt(sMM) > 12 Then Return False
            Case 9
                sFromYY = sTimeVal.Substring(0, sTimeVal.IndexOf("-"))
                sToYY = sTimeVal.Substring(sTimeVal.IndexOf("-") + 1)
                ' The from year may not exceed the to year: "2005-2004" fails, while "2004-2004"
                ' passes.
                If CInt(sFromYY) > CInt(sToYY) Then Return False
            Case 10
                sMM = sTimeVal.Substring(sTimeVal.IndexOf(".") + 1, 2)
                If CInt(sMM) < 1 Or CInt(sMM) > 12 Then Return False
                sTempValue = sTimeVal.Substring(sTimeVal.IndexOf(".") + 1)
                sFromDD = sTempValue.Substring(sTempValue.IndexOf(".") + 1)
                ' Day limits by month are 31, 30, and 28 or 29 for February by leap year, so
                ' 2004.02.29 passes and 2004.11.31 is rejected.
                Select Case CInt(sMM)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If CInt(sFromDD) < 1 Or CInt(sFromDD) > 31 Then Return False
                    Case 4, 6, 9, 11
                        If CInt(sFromDD) < 1 Or CInt(sFromDD) > 30 Then Return False
                    Case Else
                        If CInt(sFromDD) < 1 Or CInt(sFromDD) > FebruaryDays(sTimeVal.Substring(0, sTimeVal.IndexOf("."))) Then Return False
                End Select
            ' A month range: both months must be 1 to 12, and each side is turned into a date on
            ' day 1 so that the from month can't come after the to month.
            Case 15
                sFromMshYY = sTimeVal.Substring(0, sTimeVal.IndexOf("-"))
                sToMshYY = sTimeVal.Substring(sTimeVal.IndexOf("-") + 1)
                sMM = sFromMshYY.Substring(sTimeVal.IndexOf(".") + 1)
                If CInt(sMM) < 1 Or CInt(sMM) > 12 Then Return False
                sFromYY = sFromMshYY.Substring(0, sToMshYY.IndexOf("."))
                dFromD = CDate(sMM & "." & 1 & "." & sFromYY)
                sMM = sToMshYY.Substring(sTimeVal.IndexOf(".") + 1)
                If CInt(sMM) < 1 Or CInt(sMM) > 12 Then Return False
                sToYY = sToMshYY.Substring(0, sToMshYY.IndexOf("."))
                dToD = (CDate(sMM & "." & 1 & "." & sToYY))
                If dFromD > dToD Then Return False
            ' A full date range: each side gets the same month and day limits as the single date,
            ' then is built as a Date, so "2004.03.01-2004.02.29" is rejected for starting after
            ' it ends.
            Case 21
                sFromMshYY = sTimeVal.Substring(0, sTimeVal.IndexOf("-"))
                sToMshYY = sTimeVal.Substring(sTimeVal.IndexOf("-") + 1)
                sMM = sFromMshYY.Substring(sFromMshYY.IndexOf(".") + 1, 2)
                If CInt(sMM) < 1 Or CInt(sMM) > 12 Then Return False
                sTempValue = sFromMshYY.Substring(sFromMshYY.IndexOf(".") + 1)
                sFromDD = sTempValue.Substring(sTempValue.IndexOf(".") + 1)
                Select Case CInt(sMM)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If CInt(sFromDD) < 1 Or CInt(sFromDD) > 31 Then Return False
                    Case 4, 6, 9, 11
                        If CInt(sFromDD) < 1 Or CInt(sFromDD) > 30 Then Return False
                    Case Else
                        If CInt(sFromDD) < 1 Or CInt(sFromDD) > FebruaryDays(sFromMshYY.Substring(0, sFromMshYY.IndexOf("."))) Then Return False
                End Select
                sFromYY = sFromMshYY.Substring(0, sFromMshYY.IndexOf("."))
                ' New Date can't throw here, because month and day were already checked against
                ' that month's limit.
                dFromD = New Date(CInt(sFromYY), CInt(sMM), CInt(sFromDD))
                sMM = sToMshYY.Substring(sToMshYY.IndexOf(".") + 1, 2)
                If CInt(sMM) < 1 Or CInt(sMM) > 12 Then Return False
                sTempValue = sToMshYY.Substring(sToMshYY.IndexOf(".") + 1)
                sToDD = sTempValue.Substring(sTempValue.IndexOf(".") + 1)
                Select Case CInt(sMM)
                    Case 1, 3, 5, 7, 8, 10, 12
                        If CInt(sToDD) < 1 Or CInt(sToDD) > 31 Then Return False
                    Case 4, 6, 9, 11
                        If CInt(sToDD) < 1 Or CInt(sToDD) > 30 Then Return False
                    Case Else
                        If CInt(sToDD) < 1 Or CInt(sToDD) > FebruaryDays(sToMshYY.Substring(0, sToMshYY.IndexOf("."))) Then Return False
                End Select
                sToYY = sToMshYY.Substring(0, sToMshYY.IndexOf("."))
                dToD = New Date(CInt(sToYY), CInt(sMM), CInt(sToDD))
                If dFromD > dToD Then Return False
        End Select
        Return True

    End Function

    ''' <summary>
    ''' Each format string has the same length as its mask, which is what CheckLength compares
    ''' against.
    ''' </summary>
    Public Sub FormActivate()
        With Me.cmbFormat.Items
            .Add("yyyy")
            .Add("yyyy.mm")
            .Add("yyyy.mm.dd")
            .Add("yyyy-yyyy")
            .Add("yyyy.mm-yyyy.mm")
            .Add("yyyy.mm.dd-yyyy.mm.dd")
        End With
        Me.cmbFormat.Text = "yyyy"
        axMaskEdBox.Select()
    End Sub


    Private Sub FillTextCombo()
        ' Upper-casing lets the comparison match the lower-case list entries.
        Dim sTempString As String = Me.cmbFormat.Text.ToUpper
        If sTempString = "YYYY" Then
            axMaskEdBox.Mask = "####"
            axMaskEdBox.defaultText = "____"
        ElseIf sTempString = "YYYY.MM" Then
            axMaskEdBox.Mask = "####.##"
            axMaskEdBox.defaultText = "____.__"
        ElseIf sTempString = "YYYY.MM.DD" Then
            axMaskEdBox.Mask = "####.##.##"
            axMaskEdBox.defaultText = "____.__.__"
        ElseIf sTempString = "YYYY-YYYY" Then
            axMaskEdBox.Mask = "####-####"
            axMaskEdBox.defaultText = "____-____"
        ElseIf sTempString = "YYYY.MM.DD-YYYY.MM.DD" Then
            axMaskEdBox.Mask = "####.##.##-####.##.##"
            axMaskEdBox.defaultText = "____.__.__-____.__.__"
        ElseIf sTempString = "YYYY.MM-YYYY.MM" Then
            axMaskEdBox.Mask = "####.##-####.##"
            axMaskEdBox.defaultText = "____.__-____.__"
        End If
        axMaskEdBox.Focus()
    End Sub


    ''' <summary>
    ''' An entry is complete when its trimmed formatted text is as long as the format name and has
    ''' no "_" placeholder left, so "2004.__" fails on the underscore.
    ''' </summary>
    Private Function CheckLength() As Boolean
        If cmbFormat.Text.Length = axMaskEdBox.FormattedText.Trim.Length Then
            If Not axMaskEdBox.FormattedText.IndexOf("_") = -1 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If
    End Function

    Private Function FebruaryDays(ByVal sYear As String) As Integer
        Dim iYear As Integer = CInt(sYear)
        ' Gregorian leap rule: 2004 and 2000 give 29, while 1900 gives 28.
        If iYear Mod 4 = 0 AndAlso (iYear Mod 100 <> 0 OrElse iYear Mod 400 = 0) Then Return 29
        Return 28
    End Function

    ''' <summary>
    ''' Sets the title, label and button tooltips from keyed strings in the language file, then
    ''' mirrors the panels and sets the label and combo direction from AppGeneral.RTL.
    ''' </summary>
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As Xml.XmlDocument = AppGeneral.GetLanguageFile
        Dim oTT As New ToolTip
        Me.Text = AppGeneral.GetLngStringValue(xmlDoc, "TIME")
        Me.lblFormat.Text = AppGeneral.GetLngStringValue(xmlDoc, "FORMAT")
        oTT.SetToolTip(Me.btnOk, AppGeneral.GetLngStringValue(xmlDoc, "OK"))
        oTT.SetToolTip(Me.btnCancel, AppGeneral.GetLngStringValue(xmlDoc, "CANCEL"))
        Me.pnlDateButtons.Mirrored = AppGeneral.RTL
        Me.pnlDateEntry.Mirrored = AppGeneral.RTL

        If AppGeneral.RTL Then
            Me.lblFormat.RightToLeft = Windows.Forms.RightToLeft.Yes
            Me.cmbFormat.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            Me.lblFormat.RightToLeft = Windows.Forms.RightToLeft.No
            Me.cmbFormat.RightToLeft = Windows.Forms.RightToLeft.No
        End If
    End Sub
#End Region

End Class
