' Lets the user pick or create a data source for the conversion and shows the GID generated for
' it. LoadStep fills the combo box from goProcess.OrgSources. btnGID registers a typed name with a
' fresh upper-case GUID through goProcess.SetOrgSources, and choosing an entry shows its stored
' GID. SetStepValue writes the chosen name back to goProcess.SelectedSource, and ValidateStep
' accepts only names that OrgSources maps to a value.
Option Strict On
Option Explicit On

Imports DI5_CaptionBar
Imports DI5_MessageBox.frmMessage

Public Class frmStep3
    Inherits frmBase

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Right-aligns btnGID 20 pixels from the form edge, stretches the combo to the same margin and
    ''' puts the GID label 10 pixels left of the button; a 600-wide form, 30-wide button and
    ''' 200-wide label put the button at 550 and the label at 340. It is called directly after the
    ''' label text changes so the label's new width is used.
    ''' </summary>
    Private Sub frmStep3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        btnGID.Left = Me.Width - btnGID.Width - 20
        cmbSource.Width = Me.Width - cmbSource.Left - 20
        lblSourceGID.Left = btnGID.Left - lblSourceGID.Width - 10
        lblInformation.Width = cmbSource.Width
    End Sub
#End Region

    Private Sub btnGID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGID.Click
        If cmbSource.Text.Length > 0 Then
            ' The first source ever added creates SourceNames as a one-element array holding the
            ' upper-cased name, so the duplicate test below, which also upper-cases, matches
            ' whatever case was typed.
            If IsNothing(goProcess.SourceNames) Then
                Dim arrSources(0) As String

                arrSources(0) = cmbSource.Text.ToUpper
                goProcess.SourceNames = arrSources
                lblSourceGID.Text = Guid.NewGuid.ToString.ToUpper
                goProcess.SetOrgSources(cmbSource.Text.Trim, lblSourceGID.Text.Trim)
                cmbSource.Items.Add(cmbSource.Text)
                frmStep3_Resize(Me, Nothing)
                arrSources = Nothing
            ElseIf Array.IndexOf(goProcess.SourceNames, cmbSource.Text.ToUpper) = -1 Then
                lblSourceGID.Text = Guid.NewGuid.ToString.ToUpper
                goProcess.SetOrgSources(cmbSource.Text.Trim, lblSourceGID.Text.Trim)
                cmbSource.Items.Add(cmbSource.Text)
                frmStep3_Resize(Me, Nothing)
            Else
                ShowMsg(MessageStrings.Entry_already_exists, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
            End If
        Else
            ShowMsg(MessageStrings.Invalid_Value, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
        End If
    End Sub

    Private Sub cmbSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged
        ' Shows the GID stored for the selected name, looked up by trimmed combo text, the same
        ' key btnGID_Click stores it under.
        lblSourceGID.Text = goProcess.OrgSources(cmbSource.Text.Trim).ToString
        frmStep3_Resize(Me, Nothing)
    End Sub

#Region "Base Function"
    Public Overrides Function LoadStep() As Boolean
        Dim sSource As String
        If goTooltip IsNot Nothing Then goTooltip.Dispose()
        goTooltip = New ToolTip
        goTooltip.SetToolTip(btnGID, "Generate New Source GID")
        cmbSource.Items.Clear()
        Try
            For Each sSource In goProcess.OrgSources.Keys
                cmbSource.Items.Add(sSource)
            Next sSource
            ' Restores the saved choice if there is one, otherwise selects the first key, which
            ' raises SelectedIndexChanged and fills the GID label; any exception, such as
            ' selecting index 0 of an empty list, is swallowed and leaves the list as filled so
            ' far.
            If goProcess.SelectedSource.Length > 0 Then
                cmbSource.Text = goProcess.SelectedSource
            Else
                cmbSource.SelectedIndex = 0
            End If
        Catch ex As Exception
        End Try
    End Function

    Public Overrides Function SetStepValue() As Boolean
        goProcess.SelectedSource = cmbSource.Text.Trim
    End Function

    Public Overrides Function ValidateStep() As Boolean
        ' Returns True only when the trimmed name maps to a non-Nothing value; otherwise the
        ' function ends without a Return and yields the default False.
        If Not IsNothing(goProcess.OrgSources(cmbSource.Text.Trim)) Then
            Return True
        End If
    End Function

    Public Overrides Sub ShowInvalidatedMessage()
        ShowMsg(MessageStrings.Select_Source, Msg_IconType.Information, Msg_ButtonType.OK, True, Nothing)
    End Sub

    Public Overrides Function CancelConversion() As Boolean

    End Function
#End Region

End Class
