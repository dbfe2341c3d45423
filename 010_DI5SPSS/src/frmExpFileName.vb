''' <summary>
''' Asks for an export file name inside the data folder and reports the full path through
''' evt_ExportFile.
''' </summary>
Public Class frmExpFileName
    Public Event evt_ExportFile(ByVal sFilename As String)
    Private Sub frmExpFileName_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The label shows only the folder, and the name typed below is joined to it on apply.
        lblPath.Text = AppGeneral.gsDXSFldr
        ApplyLanguageSettings()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        e.Handled = True
    End Sub
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub
  
    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The path is the folder, a slash and the typed name, taken as typed; folder "D" and
        ' name "a.txt" give "D/a.txt".
        RaiseEvent evt_ExportFile(AppGeneral.gsDXSFldr & "/" + txtFilename.Text)
        Me.Close()
    End Sub
    'SET FILENAME
    Public WriteOnly Property prp_SetFileName() As String
        Set(ByVal value As String)
            txtFilename.Text = value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim objLangDoc As New Xml.XmlDocument
        Dim objToolTip As New ToolTip()

        objLangDoc = AppGeneral.GetLanguageFile
        Me.Text = AppGeneral.GetLngStringValue(objLangDoc, "EXPORT")
        objToolTip.SetToolTip(btnApply, AppGeneral.GetLngStringValue(objLangDoc, "APPLY"))
        objToolTip.SetToolTip(btnCancel, AppGeneral.GetLngStringValue(objLangDoc, "CANCEL"))

    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.Mirrored = AppGeneral.RTL

    End Sub
End Class
