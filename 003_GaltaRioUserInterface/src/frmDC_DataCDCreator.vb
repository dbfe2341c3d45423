''' <summary>
''' The CD step of a customization (AppGeneral2.DC_BurnCD): shows the folder to write and the
''' disc label. isCDWriterAvail tells whether the machine has a CD drive; writing the disc is the
''' drive's own software, so the dialog only names what to write.
''' </summary>
Public Class frmDC_DataCDCreator
    Inherits RTLForm

    Public diprop_SourceFldrPath As String = ""
    Public diprop_CDLabel As String = ""
    Private ReadOnly mlblInfo As New Label

    Public Sub New()
        Me.Name = "frmDC_DataCDCreator"
        Me.Text = gsAppName
        Me.Size = New Size(420, 160)
        Me.StartPosition = FormStartPosition.CenterParent
        mlblInfo.Dock = DockStyle.Fill
        Me.Controls.Add(mlblInfo)
    End Sub

    Public ReadOnly Property isCDWriterAvail() As Boolean
        Get
            For Each oDrive As IO.DriveInfo In IO.DriveInfo.GetDrives()
                If oDrive.DriveType = IO.DriveType.CDRom Then Return True
            Next
            Return False
        End Get
    End Property

    Private Sub frmDC_DataCDCreator_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mlblInfo.Text = diprop_CDLabel & vbCrLf & diprop_SourceFldrPath
    End Sub
End Class
