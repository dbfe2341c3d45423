Imports System.Xml
Imports System.Windows.Forms

Public Class frmInformation
    Dim mPath As String = ""
    Dim mFileName As String = ""
    Private Const TempFilename As String = "Temp.rtf"
    Dim nullObject As Object = 0
    Dim str As String = ""
    Dim nullObjStr As Object = str

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Form property declarations"

    ''' <summary>
    ''' Both properties must be set before the form loads, because Load reads mPath and
    ''' mFileName once and nothing navigates again later.
    ''' </summary>
    Public WriteOnly Property diprop_FilePath() As String
        Set(ByVal strValue As String)
            mPath = strValue
        End Set
    End Property

    ' Sets the FileName
    Public WriteOnly Property diprop_FileName() As String
        Set(ByVal strValue As String)
            mFileName = strValue
        End Set
    End Property

#End Region

    Private Sub Frm_Information_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.lblInformation.Text = mFileName
            ApplyLanguageSettings()
            ' A failed navigation is swallowed here so the form still opens with its label
            ' set, while other errors reach the outer handler.
            Try
                ' The page is opened at mPath, a slash, then mFileName, with 0 as the
                ' navigation flags and empty strings for frame, post data and headers.
                axWbMetadata.Navigate(mPath & "/" & mFileName, nullObject, nullObjStr, nullObjStr, nullObjStr)
                axWbMetadata.Tag = -1
            Catch ex As Exception
            End Try
        Catch ex As Exception
            AppGeneral.ShowErrorMessage(ex)
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub ApplyLanguageSettings()
        Dim oLanguageXml As XmlDocument = AppGeneral.GetLanguageFile
        Dim tp As New System.Windows.Forms.ToolTip
        Me.Text = AppGeneral.GetLngStringValue(oLanguageXml, "IDENTIFY")

        ' The OK button keeps its designer caption and the language string goes only into its
        ' tooltip.
        tp.SetToolTip(btnOK, AppGeneral.GetLngStringValue(oLanguageXml, "OK"))
        oLanguageXml = Nothing
    End Sub
End Class
