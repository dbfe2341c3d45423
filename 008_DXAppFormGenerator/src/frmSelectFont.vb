''' <summary>
''' Step 3: the font family the handheld shows the form in (gsFontFamily, saved as the FONT_FAMILY
''' row). The installed families are listed and the chosen one is previewed.
''' </summary>
Public Class frmSelectFont
    Inherits frmWizardStep

    Friend WithEvents lstFont As ListBox
    Friend WithEvents lblSample As Label

    Public Sub New()
        MyBase.New()
        miStep = 2
        lstFont = New ListBox
        lblSample = New Label
        lstFont.SetBounds(15, 12, 300, 380)
        lstFont.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom
        lblSample.SetBounds(330, 12, 390, 120)
        lblSample.Text = "AaBbCc 0123456789"
        For Each oFamily As FontFamily In FontFamily.Families
            lstFont.Items.Add(oFamily.Name)
        Next
        PnlMain.Controls.AddRange(New Control() {lstFont, lblSample})
    End Sub

    Private Sub frmSelectFont_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        loadDataSet()
        lstFont.SelectedIndex = lstFont.Items.IndexOf(gsFontFamily)
    End Sub

    Private Sub lstFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFont.SelectedIndexChanged
        If lstFont.SelectedIndex < 0 Then Exit Sub
        If gsFontFamily <> lstFont.Text Then
            gsFontFamily = lstFont.Text
            gbSaved = False
        End If
        lblSample.Font = New Font(gsFontFamily, 14)
    End Sub
End Class
