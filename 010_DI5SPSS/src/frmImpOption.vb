''' <summary>
''' A form that asks which import options to use and reports the answer through an event. Apply
''' sends the three check box states and closes the form. Cancel sends all False and disposes the
''' form. On load, the title, tooltips and check box captions come from the language file.
''' </summary>
Public Class frmImpOption


#Region "declarations"
    Public Event selected_ImportOptions(ByVal bDefault As Boolean, ByVal bRows As Boolean, ByVal bCols As Boolean)
#End Region

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.Mirrored = AppGeneral.RTL
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click

        RaiseEvent selected_ImportOptions(chkDefault.Checked, chkRows.Checked, chkCols.Checked)
        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' A listener cannot tell this apart from Apply with no boxes checked, because both send
        ' False three times.
        RaiseEvent selected_ImportOptions(False, False, False)
        Me.Dispose()

    End Sub

    Private Sub ApplyLanguageSettings()
        Dim objLangDoc As Xml.XmlDocument = AppGeneral.GetLanguageFile
        Dim objToolTip As New ToolTip()

        Me.Text = AppGeneral.GetLngStringValue(objLangDoc, "IMPORT")
        objToolTip.SetToolTip(btnApply, AppGeneral.GetLngStringValue(objLangDoc, "OK"))
        objToolTip.SetToolTip(btnCancel, AppGeneral.GetLngStringValue(objLangDoc, "CANCEL"))
        chkDefault.Text = AppGeneral.GetLngStringValue(objLangDoc, "DEFAULT")
        chkRows.Text = AppGeneral.GetLngStringValue(objLangDoc, "DX_MAPPED_ROWS_HEADER")
        chkCols.Text = AppGeneral.GetLngStringValue(objLangDoc, "DX_MAPPED_COLUMNS_HEADER")
        ' The constructor mirrors the form, but the check boxes are set to right-to-left here, one
        ' by one.
        If AppGeneral.RTL = True Then
            chkDefault.RightToLeft = RightToLeft.Yes
            chkCols.RightToLeft = RightToLeft.Yes
            chkRows.RightToLeft = RightToLeft.Yes
        End If

    End Sub
    Private Sub frmImpOption_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplyLanguageSettings()
    End Sub
End Class
