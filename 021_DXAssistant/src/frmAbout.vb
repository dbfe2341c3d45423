''' <summary>
''' The About box of Help > About: the exchange tools' About form with this program's name,
''' version, da.xml and language file.
''' </summary>
Public Class frmAbout
    Inherits GaltaRio.UC.DI_UCAboutForm.AboutForm

    Public Sub New()
        MyBase.New()
        Me.ProductVersion = Application.ProductVersion
        Me.ApplicaitonName = APP_NAME
        Me.ApplicationPath = gsAppPath
        Me.ApplicationVersion = "5.0"
        Me.DAXmlFilePath = gsDAAppPath & "/da.xml"
        Me.XmlLanguageFile = GetLanguageFile("")
    End Sub

End Class
