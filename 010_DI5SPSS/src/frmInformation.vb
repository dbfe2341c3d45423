Imports System.IO

''' <summary>
''' Shows a text file for editing. Set prp_FilePath and prp_FileName before the form loads, since
''' Load reads both.
''' </summary>
Public Class frmInformation

#Region "Variables"
    ''' <summary>
    ''' Holds the folder only, with no trailing separator, because a slash is inserted before
    ''' the file name.
    ''' </summary>
    Private msPath As String = ""
    Private msFileName As String = ""
    Private Const TEMP_FILENAME As String = "Temp.rtf"

#End Region

    ''' <summary>
    ''' Sets the File Path
    ''' </summary>
    ''' <value>Takes the value of path as string</value>
    Public WriteOnly Property prp_FilePath() As String
        Set(ByVal Value As String)
            msPath = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the File Name
    ''' </summary>
    ''' <value>Takes the value of file name as string</value>
    Public WriteOnly Property prp_FileName() As String
        Set(ByVal Value As String)
            msFileName = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Mirrored = AppGeneral.RTL
        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Controls' events"

    ''' <summary>
    ''' On Information form load checks for temp.rtf file, if it exists then applies delete operation, 
    ''' without deleting file if new file is uploaded it will throw error in writing file
    ''' In Temp file writes data.
    ''' Loads file into Rich Text Box
    ''' </summary>
    ''' <param name="sender">Control for which the event got fired</param>
    ''' <param name="e">Argument automatically passed by the system</param>
    Private Sub Frm_Information_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            AppGeneral.goFrmMain.Cursor = Cursors.Default
            lblInformation.Text = msFileName
            ' File.Copy below does not overwrite, so a Temp.rtf left from an earlier open would
            ' make it throw.
            If File.Exists(AppGeneral.gsTempFldrPath & TEMP_FILENAME) Then
                File.Delete(AppGeneral.gsTempFldrPath & TEMP_FILENAME)
            End If
            ' The editor works on this copy, but Save writes back to the original path, not to
            ' Temp.rtf.
            File.Copy(msPath & "/" & msFileName, AppGeneral.gsTempFldrPath & TEMP_FILENAME)
            ' Plain text is used here and in Save, so the file round-trips as text despite the
            ' .rtf temp name.
            rtbInfo.LoadFile(AppGeneral.gsTempFldrPath & TEMP_FILENAME, RichTextBoxStreamType.PlainText)
            ' Runs only after a successful load. If the copy fails, the title and tooltips keep
            ' their designer text.
            ApplyLanguageSettings()
        Catch ex As Exception
            btnSave.Enabled = False
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    ''' <summary>
    ''' OK button closes the form
    ''' </summary>
    ''' <param name="sender">Control for which the event got fired</param>
    ''' <param name="e">Argument automatically passed by the system</param>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Save button saves the file with its existing name to its existing location
    ''' </summary>
    ''' <param name="sender">Control for which the event got fired</param>
    ''' <param name="e">Argument automatically passed by the system</param>
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            rtbInfo.SaveFile(msPath & "/" & msFileName, RichTextBoxStreamType.PlainText)
            rtbInfo.Dispose()
            Me.Close()
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Reads language file and Call the Applylanguage string for each control
    ''' </summary>    
    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As Xml.XmlDocument
        Dim toolTip1 As ToolTip

        xmlDoc = AppGeneral.GetLanguageFile
        toolTip1 = New ToolTip()

        Me.Text = AppGeneral.GetLngStringValue(xmlDoc, "IDENTIFY")
        toolTip1.SetToolTip(Me.btnClose, AppGeneral.GetLngStringValue(xmlDoc, "OK"))
        toolTip1.SetToolTip(Me.btnSave, AppGeneral.GetLngStringValue(xmlDoc, "SAVE"))

        xmlDoc = Nothing
    End Sub
#End Region
End Class
