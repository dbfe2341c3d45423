''' <summary>
''' Editor of an assistant text (the Assistant and Topic_Intro columns of the language tables):
''' prp_SetValue shows a text, prp_GetValue gives it back as edited, as rich text when it came
''' as rich text (or the editor started empty) and as plain text otherwise. The text is edited
''' in a TX TextControl (txtCtrl), with an Edit menu, a button bar, a ruler and a status bar that the host
''' shows or hides; keys released in the text reach the host as this control's KeyUp.
''' </summary>
Public Class DI5_Assistant
    Inherits UserControl

    Public WithEvents txtCtrl As New TXTextControl.TextControl
    Private ReadOnly moButtonBar As New ToolStrip
    Private ReadOnly moRulerBar As New Panel
    Private ReadOnly moStatusBar As New StatusStrip
    Private ReadOnly moStatusText As New ToolStripStatusLabel
    Private ReadOnly moMenuStrip As New MenuStrip
    Private mbRtf As Boolean

    Public Sub New()
        txtCtrl.Dock = DockStyle.Fill
        moButtonBar.Items.Add(New ToolStripButton("B", Nothing, Sub() txtCtrl.Selection.Bold = Not txtCtrl.Selection.Bold))
        moButtonBar.Items.Add(New ToolStripButton("Bullets", Nothing, Sub() txtCtrl.SelectionBullet = Not txtCtrl.SelectionBullet))
        For Each eAlign As TXTextControl.HorizontalAlignment In New TXTextControl.HorizontalAlignment() {TXTextControl.HorizontalAlignment.Left, TXTextControl.HorizontalAlignment.Center, TXTextControl.HorizontalAlignment.Right}
            Dim eThis As TXTextControl.HorizontalAlignment = eAlign
            moButtonBar.Items.Add(New ToolStripButton(eAlign.ToString, Nothing, Sub() txtCtrl.Selection.ParagraphFormat.Alignment = eThis))
        Next
        moRulerBar.Dock = DockStyle.Top
        moRulerBar.Height = 16
        AddHandler moRulerBar.Paint, AddressOf moRulerBar_Paint
        moStatusBar.Items.Add(moStatusText)
        Dim oEditMenu As New ToolStripMenuItem("Edit")
        oEditMenu.DropDownItems.Add("Cut", Nothing, Sub() txtCtrl.Cut())
        oEditMenu.DropDownItems.Add("Copy", Nothing, Sub() txtCtrl.Copy())
        oEditMenu.DropDownItems.Add("Paste", Nothing, Sub() txtCtrl.Paste())
        oEditMenu.DropDownItems.Add("Select All", Nothing, Sub() txtCtrl.SelectAll())
        moMenuStrip.Items.Add(oEditMenu)
        Controls.Add(txtCtrl)
        Controls.Add(moRulerBar)
        Controls.Add(moButtonBar)
        Controls.Add(moMenuStrip)
        Controls.Add(moStatusBar)
    End Sub

    Public WriteOnly Property prp_SetValue() As String
        Set(ByVal value As String)
            mbRtf = value Is Nothing OrElse value.Length = 0 OrElse value.StartsWith("{\rtf")
            If value IsNot Nothing AndAlso value.StartsWith("{\rtf") Then
                txtCtrl.Rtf = value
            Else
                txtCtrl.Text = value
            End If
        End Set
    End Property

    Public ReadOnly Property prp_GetValue() As String
        Get
            If txtCtrl.TextLength = 0 Then Return ""
            If mbRtf Then Return txtCtrl.Rtf
            Return txtCtrl.Text
        End Get
    End Property

    Public WriteOnly Property prp_ShowButtonBar() As Boolean
        Set(ByVal value As Boolean)
            moButtonBar.Visible = value
        End Set
    End Property

    Public WriteOnly Property prp_ShowRulerBar() As Boolean
        Set(ByVal value As Boolean)
            moRulerBar.Visible = value
        End Set
    End Property

    Public WriteOnly Property prp_ShowStatusBar() As Boolean
        Set(ByVal value As Boolean)
            moStatusBar.Visible = value
        End Set
    End Property

    Public WriteOnly Property prp_ShowMenuStrip() As Boolean
        Set(ByVal value As Boolean)
            moMenuStrip.Visible = value
        End Set
    End Property

    ''' <summary>Tick marks every quarter inch (96 pixels an inch), numbered at each inch.</summary>
    Private Sub moRulerBar_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        For iQuarter As Integer = 0 To moRulerBar.Width \ 24
            Dim iX As Integer = iQuarter * 24
            e.Graphics.DrawLine(Pens.Gray, iX, moRulerBar.Height - If(iQuarter Mod 4 = 0, 8, 4), iX, moRulerBar.Height)
            If iQuarter Mod 4 = 0 AndAlso iQuarter > 0 Then e.Graphics.DrawString(CStr(iQuarter \ 4), Font, Brushes.Gray, iX + 1, 0)
        Next
    End Sub

    Private Sub txtCtrl_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtCtrl.KeyUp
        OnKeyUp(e)
    End Sub

    ''' <summary>The status bar tells the line and column of the caret.</summary>
    Private Sub txtCtrl_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCtrl.SelectionChanged
        Dim iLine As Integer = txtCtrl.GetLineFromCharIndex(txtCtrl.SelectionStart)
        moStatusText.Text = "Line " & (iLine + 1) & ", Col " & (txtCtrl.SelectionStart - txtCtrl.GetFirstCharIndexFromLine(iLine) + 1)
    End Sub
End Class
