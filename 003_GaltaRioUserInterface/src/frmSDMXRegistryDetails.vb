''' <summary>
''' Adds an SDMX registry: its name and url are written to pref.xml [sdmx_registry] as the next
''' pair "srN.registry_name" and "srN.registry_url", which frmSDMXRegistryMaster lists.
''' </summary>
Public Class frmSDMXRegistryDetails
    Inherits RTLForm
    Const REGISTRY_SECTION As String = "sdmx_registry"
    Const REGISTRY_NAME_KEY As String = ".registry_name"
    Const REGISTRY_URL_KEY As String = ".registry_url"

    Public Sub New()
        InitializeComponent()
        AppGeneral2.SetRTL(Me, True)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Both fields are required; text that is only spaces counts as empty, and the dialog stays
        ' open after the message.
        If txtName.Text.Trim = "" OrElse txtURL.Text.Trim = "" Then
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Invalid_Selections, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
            Exit Sub
        End If
        Dim diniCurrUser As New DI5_INIFile.DI5_IniFileReader(AppGeneral.gsAppPath & "/pref.xml")
        Dim iRegistry_ID As Integer = 1
        If Not IsNothing(diniCurrUser.AllKeysInSection(REGISTRY_SECTION)) Then
            ' Each registry uses two keys, so the next number is half the key count plus one: four
            ' keys (sr1, sr2) give 4 / 2 + 1 = 3, written as "sr3".
            iRegistry_ID = CInt(diniCurrUser.AllKeysInSection(REGISTRY_SECTION).Count / 2) + 1
        End If
        diniCurrUser.SetIniValue(REGISTRY_SECTION, "sr" & iRegistry_ID & REGISTRY_NAME_KEY, txtName.Text.Trim)
        diniCurrUser.SetIniValue(REGISTRY_SECTION, "sr" & iRegistry_ID & REGISTRY_URL_KEY, txtURL.Text.Trim)
        ' The new pair is written to the file before OK is set, so the dialog closes with OK only
        ' after saving.
        diniCurrUser.Save()
        diniCurrUser = Nothing
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
