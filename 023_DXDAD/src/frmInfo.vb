''' <summary>
''' Shows the sectors, subsectors and indicators of a DAD file, with their committed and disbursed
''' amounts, as the conversion reads them (FillDADTree).
''' </summary>
Public Class frmInfo
    Inherits System.Windows.Forms.Form

    Friend WithEvents tvDAD As TreeView
    Friend WithEvents btnOK As Button
    Private msDADFile As String = ""

    ''' <summary>The full path of the DAD file; set before the dialog is shown.</summary>
    Public Property DADFile() As String
        Get
            Return msDADFile
        End Get
        Set(ByVal Value As String)
            msDADFile = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        tvDAD = New TreeView
        tvDAD.Dock = DockStyle.Fill
        btnOK = New Button
        btnOK.Text = "OK"
        btnOK.Dock = DockStyle.Bottom
        btnOK.DialogResult = DialogResult.OK
        Me.Controls.Add(tvDAD)
        Me.Controls.Add(btnOK)
        Me.AcceptButton = btnOK
        Me.ClientSize = New System.Drawing.Size(480, 400)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ShowInTaskbar = False
    End Sub

    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = System.IO.Path.GetFileName(msDADFile)
        Try
            FillDADTree(msDADFile, tvDAD)
        Catch ex As Exception
            ShowErrorMessage(ex)
        End Try
    End Sub

End Class
