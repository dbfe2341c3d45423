' Loads the language file once when the form loads and uses it to set the navigation bar, toolbar,
' browse-button tooltip and destination label, then switches the destination box and caption bar
' to right-to-left if the application requests it.
Option Strict Off
Option Explicit On
Imports System.Xml
Imports DI.ado
Imports System.Windows.Forms
Public Class frmDBCon_SelectTrgDB

    Private Sub ApplyLanguageSettings()

        Dim contoolTip As New ToolTip()
        Dim xmlDoc As XmlDocument = GetLanguageFile()

        SetNavigationToolTip(xmlDoc, Me.ucDI5NavigationBar1)
        SetToolBarText(xmlDoc, Me.ucDI5ToolBar1)

        contoolTip.SetToolTip(Me.btnDestination, GetLngStringValue(xmlDoc, "BROWSE"))
        Me.lblDestinationFldr.Text = GetLngStringValue(xmlDoc, "DESTINATION_FOLDER")
 
        'RTL
        If AppGeneral.RTL = True Then
            txtDestination.RightToLeft = RightToLeft.Yes
            ' Only set when RTL is on, so otherwise the caption bar keeps its designer value.
            ucDI5CaptionBar.diprop_RTL = AppGeneral.RTL
        End If

    End Sub

    Private Sub frmDBCon_SelectTrgDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call ApplyLanguageSettings()
    End Sub

   
End Class
