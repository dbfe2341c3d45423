' A right-to-left-aware spelling dialog that takes its title and button ToolTips from the language
' file and reports the user's choice to its owner through events. OK and Options each raise their
' event and then close the form, while Cancel only closes it. One ToolTip is created on first use,
' reused on every activation, and released when the form is disposed.
Imports System.Windows.Forms
Imports System.Xml
Public Class frmSpelling
    Inherits RTLForm
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Mirrored = gbRTL
    End Sub


    Private objToolTip As ToolTip

    Public Sub ApplyUserPreferences()

        ApplyFont(Me)

        Dim objLngDoc As XmlDocument = GetLanguageFile("")
        Try
            Me.Text = GetLngStringValue(objLngDoc, "SPELLING")

            ' Created only once, because this method runs on every activation and would otherwise
            ' pile up ToolTip instances.
            If objToolTip Is Nothing Then objToolTip = New ToolTip

            objToolTip.SetToolTip(cmdOK, GetLngStringValue(objLngDoc, "OK"))
            objToolTip.SetToolTip(cmdCancel, GetLngStringValue(objLngDoc, "CANCEL"))
            objToolTip.SetToolTip(cmdOptions, GetLngStringValue(objLngDoc, "OPTIONS"))

        Catch ex As Exception
            ShowErrorMessage(ex)
        Finally
            objLngDoc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the language file is re-read and the ToolTip texts reapplied each
    ''' time the dialog regains focus.
    ''' </summary>
    Private Sub frmSpelling_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ApplyUserPreferences()
    End Sub

    Private Sub frmSpelling_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        If objToolTip IsNot Nothing Then
            objToolTip.Dispose()
            objToolTip = Nothing
        End If
    End Sub
    Public Event evt_OKClicked()
    Public Event evt_OptionsClicked()

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Handlers run before Close, while the dialog is still open.
        RaiseEvent evt_OKClicked()
        Me.Close()
    End Sub

    Private Sub cmdOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOptions.Click
        RaiseEvent evt_OptionsClicked()
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
End Class
