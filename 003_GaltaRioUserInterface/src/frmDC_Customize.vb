' A customization dialog for a flash display. On load it applies the font, sets its caption, OK
' button, General tab and background-image label from language-file strings looked up by key, and
' clears the shared gbDC_AppSaved flag. Clicking the background-image box or any grid box (letters
' a to e, numbers 1 to 7) opens the main form's shared file dialog, limited to JPEG files. The
' chosen path, or the marker "NotSelected" on cancel, returns to the click handler, which branches
' on the clicked box's name. OK only hides the form, so the instance and its state survive for the
' next show.
Imports GaltaRio.Lib.DI_LibBAL
Imports GaltaRio.Lib.DI_LibBAL.Utility
Imports GaltaRio.Lib.DI_LibBAL.UserInterface
Imports GaltaRio.Lib.DI_LibBAL.UserInterface.FlashGraphHelper
Imports System.IO
Imports System.Xml
Imports GaltaRio.Lib.DI_LibBAL.Connection
Imports GaltaRio.Lib.DI_LibBAL.Connection.CommonFunctions

Partial Public Class frmDC_Customize
    Inherits RTLForm

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
        ' RTL mirroring runs after InitializeComponent so the controls it adjusts already exist.
        ' It depends on the global gbRTL being set before the form is constructed.
        If gbRTL = True Then AppGeneral2.SetRTL(Me, True)
	End Sub

    Private Sub frm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        'Load Configuration setting form
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' Errors raised inside the Try block of ApplyUserPreferences are reported there, so they
        ' do not stop the cursor from being restored below.
        ApplyUserPreferences()

        ' Load fires on the first show of a form instance, not on later shows after Hide, so this
        ' flag is reset once per instance.
        gbDC_AppSaved = False

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Public Sub ApplyUserPreferences()
        Dim xmlLngDoc As System.Xml.XmlDocument

        'Used to Apply all the controls
        AppGeneral2.ApplyFont(Me)
        ' Every caption below is looked up by key in this one language document.
        xmlLngDoc = AppGeneral2.GetLanguageFile("")
        Try
            Me.cmdOk.Size = New System.Drawing.Size(73, 21)

            'Frame form - Customize flash form
            Me.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "CUSTOMIZE_FLASH")

            cmdOk.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "OK")

            'Frame tab - General
            Me.tb_General.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "GENERAL")

            Me.lbl_FlashBgImage.Text = AppGeneral2.GetLngStringValue(xmlLngDoc, "FLASH_BACKGROUND_IMAGE")
        Catch ex As Exception
            ' If a lookup fails, the error is reported and the captions after it keep their
            ' designer text.
            ShowErrorMessage(ex)
        Finally
            xmlLngDoc = Nothing
        End Try

    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
        ' Hiding rather than closing keeps this instance alive so it can be shown again.
        Hide()
    End Sub


    Private Sub PictBx_flashBgImg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictBx_flashBgImg.Click, PictBx_a1.Click, PictBx_b1.Click, PictBx_c1.Click, PictBx_d1.Click, PictBx_e1.Click, PictBx_a2.Click, PictBx_b2.Click, PictBx_c2.Click, PictBx_d2.Click, PictBx_e2.Click, PictBx_a3.Click, PictBx_b3.Click, PictBx_c3.Click, PictBx_d3.Click, PictBx_e3.Click, PictBx_a4.Click, PictBx_b4.Click, PictBx_c4.Click, PictBx_d4.Click, PictBx_e4.Click, PictBx_a5.Click, PictBx_b5.Click, PictBx_c5.Click, PictBx_d5.Click, PictBx_e5.Click, PictBx_a6.Click, PictBx_b6.Click, PictBx_c6.Click, PictBx_d6.Click, PictBx_e6.Click, PictBx_a7.Click, PictBx_b7.Click, PictBx_c7.Click, PictBx_d7.Click, PictBx_e7.Click

        'Show choose file dialog and then Set Flash background image for picture
        Dim sFileName As String

        ' A cancelled dialog returns the text "NotSelected" rather than an empty string, which is
        ' why that value is tested here.
        sFileName = selectImageFile()
        If sFileName <> "NotSelected" Then
            ' Name is resolved late-bound on sender, and each branch matches one grid box's
            ' control name.
            Select Case sender.name
                Case "PictBx_a1"

                Case "PictBx_b1"

                Case "PictBx_c1"

                Case "PictBx_d1"

                Case "PictBx_e1"

                Case "PictBx_a2"

                Case "PictBx_b2"

                Case "PictBx_c2"

                Case "PictBx_d2"

                Case "PictBx_e2"

                Case "PictBx_a3"

                Case "PictBx_b3"

                Case "PictBx_c3"

                Case "PictBx_d3"

                Case "PictBx_e3"

                Case "PictBx_a4"

                Case "PictBx_b4"

                Case "PictBx_c4"

                Case "PictBx_d4"

                Case "PictBx_e4"

                Case "PictBx_a5"

                Case "PictBx_b5"

                Case "PictBx_c5"

                Case "PictBx_d5"

                Case "PictBx_e5"

                Case "PictBx_a6"

                Case "PictBx_b6"

                Case "PictBx_c6"

                Case "PictBx_d6"

                Case "PictBx_e6"

                Case "PictBx_a7"

                Case "PictBx_b7"

                Case "PictBx_c7"

                Case "PictBx_d7"

                Case "PictBx_e7"


            End Select
        End If

    End Sub
    Private Function selectImageFile() As String
        With gfrmMain.opentplFile
            ' This dialog belongs to the main form, so its extension and filter are overwritten on
            ' every call and stay changed for other code that uses it.
            .DefaultExt = ".jpg" 'Make sure the extention is saved as jpg in project file
            .Filter = "JPEG Files(*.jpg)|*.jpg"
        End With
        If gfrmMain.opentplFile.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            selectImageFile = gfrmMain.opentplFile.FileName
        Else
            selectImageFile = "NotSelected"
        End If
    End Function

End Class
