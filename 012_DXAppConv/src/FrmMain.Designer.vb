Option Strict Off
Option Explicit On
Partial Class FrmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmMain))
        Me.tmrStatusBar = New System.Windows.Forms.Timer(Me.components)
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnu1 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnu3 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.dlgFld1 = New System.Windows.Forms.FolderBrowserDialog
        Me.dlgOpenTplFile = New System.Windows.Forms.OpenFileDialog
        Me.dlgsavetplFile = New System.Windows.Forms.SaveFileDialog
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu1, Me.mnu3})
        '
        'mnu1
        '
        Me.mnu1.Index = 0
        Me.mnu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuExit})
        Me.mnu1.Text = "&File"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 0
        Me.mnuExit.Text = "E&xit"
        '
        'mnu3
        '
        Me.mnu3.Index = 1
        Me.mnu3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAbout})
        Me.mnu3.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 0
        Me.mnuAbout.Text = "About"
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(472, 390)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.Name = "FrmMain"
        Me.Text = "DX App Conv"

    End Sub
	Friend WithEvents tmrStatusBar As System.Windows.Forms.Timer
	Dim components As System.ComponentModel.IContainer
	Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents mnu1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
    Friend WithEvents dlgOpenTplFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgsavetplFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents dlgFld1 As System.Windows.Forms.FolderBrowserDialog
#End Region
End Class
