' Lets the user pick one export format through radio buttons, localizes the dialog's labels, and
' reports the chosen format and whether the user confirmed it. Callers can preset each format's
' checked and enabled state through EnableDisableOption before showing the dialog. The Load
' handler runs afterwards and can still override that state. After the dialog closes, callers read
' IsCanceled and then GetExportOption.
Imports System.Xml
Imports DevInfo.lib.DI_LibBAL

Public Class frmExportOptions

    Private moToolTip As ToolTip

    ''' <summary>
    ''' Starts as True, so closing the dialog any way other than OK counts as cancelled.
    ''' </summary>
    Private mbCancelled As Boolean = True

    Public Sub New()
        
        'This call is required by the Win Form Designer.
        InitializeComponent()
        Mirrored = AppGeneral.gbRTL
    End Sub

    Friend Property GetExportOption() As ExportData.DI5ExportType
        Get
            ' If no button is checked, the enum's default value is returned. Each later check
            ' overwrites an earlier one, so SDMX takes precedence if several buttons are somehow
            ' checked.
            Dim eReturnType As ExportData.DI5ExportType

            If radCSV.Checked Then
                eReturnType = ExportData.DI5ExportType.CSV
            End If
            If radPDF.Checked Then
                eReturnType = ExportData.DI5ExportType.PDF
            End If
            If radXML.Checked Then
                eReturnType = ExportData.DI5ExportType.XML
            End If
            If radXLS.Checked Then
                eReturnType = ExportData.DI5ExportType.XLS
            End If
            If radHTML.Checked Then
                eReturnType = ExportData.DI5ExportType.HTML
            End If
            If radMDB.Checked Then
                eReturnType = ExportData.DI5ExportType.MDB
            End If

            If radSDMX.Checked Then
                eReturnType = ExportData.DI5ExportType.SDMX
            End If
            Return eReturnType
        End Get

        Set(ByVal Value As ExportData.DI5ExportType)

        End Set
    End Property

    ''' <summary>
    ''' One value drives both Checked and Enabled. True selects and enables the format's button, and
    ''' False clears and disables it. Formats not listed here are ignored.
    ''' </summary>
    Friend WriteOnly Property EnableDisableOption(ByVal eExportType As ExportData.DI5ExportType) As Boolean
        Set(ByVal Value As Boolean)
            Select Case eExportType
                Case ExportData.DI5ExportType.CSV
                    radCSV.Checked = Value
                    radCSV.Enabled = Value
                Case ExportData.DI5ExportType.HTML
                    radHTML.Checked = Value
                    radHTML.Enabled = Value
                Case ExportData.DI5ExportType.MDB
                    radMDB.Checked = Value
                    radMDB.Enabled = Value
                Case ExportData.DI5ExportType.PDF
                    radPDF.Checked = Value
                    radPDF.Enabled = Value
                Case ExportData.DI5ExportType.XLS
                    radXLS.Checked = Value
                    radXLS.Enabled = Value
                Case ExportData.DI5ExportType.XML
                    radXML.Checked = Value
                    radXML.Enabled = Value
                Case ExportData.DI5ExportType.SDMX
                    radSDMX.Checked = Value
                    radSDMX.Enabled = Value

            End Select

        End Set
    End Property

    Public Property IsCanceled() As Boolean
        Get
            Return mbCancelled
        End Get

        Set(ByVal Value As Boolean)

        End Set
    End Property

    Private Sub frmExportOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplyLanguageSettings()
        ' Load runs after any preset from EnableDisableOption, so the MDB button ends up disabled
        ' even if it was enabled earlier. A checked MDB button can therefore stay checked while
        ' disabled.
        radMDB.Enabled = False

        ' This handler only ever shows the SDMX button and never hides it.
        If AppGeneral.gbSDMX Then
            radSDMX.Visible = True
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Only the OK button clears the cancelled flag before closing.
        mbCancelled = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        mbCancelled = True
        Me.Close()
    End Sub


    Private Sub ApplyLanguageSettings()
        Dim xmlDoc As XmlDocument = AppGeneral2.GetLanguageFile("")
        AppGeneral2.ApplyFont(Me)

        Me.panelMain.Mirrored = AppGeneral.gbRTL

        ' In VB, CInt(True) is -1, so Abs gives 1 (RightToLeft.Yes), while False gives 0
        ' (RightToLeft.No). The SDMX button is not included here.
        Dim rtlSetting As Integer = Math.Abs(CInt(AppGeneral.gbRTL))
        radCSV.RightToLeft = rtlSetting
        radHTML.RightToLeft = rtlSetting
        radPDF.RightToLeft = rtlSetting
        radXLS.RightToLeft = rtlSetting
        radXML.RightToLeft = rtlSetting
        radMDB.RightToLeft = rtlSetting

        Dim oToolTip As New ToolTip
        oToolTip.SetToolTip(cmdCancel, AppGeneral2.GetLngStringValue(xmlDoc, "CANCEL"))
        oToolTip.SetToolTip(cmdOK, AppGeneral2.GetLngStringValue(xmlDoc, "OK"))

        oToolTip = Nothing
        Me.Text() = AppGeneral2.GetLngStringValue(xmlDoc, "EXPORTTO")
        radCSV.Text() = AppGeneral2.GetLngStringValue(xmlDoc, "CSV")
        radHTML.Text() = AppGeneral2.GetLngStringValue(xmlDoc, "HTML")
        radPDF.Text() = AppGeneral2.GetLngStringValue(xmlDoc, "PDF")
        radXLS.Text() = AppGeneral2.GetLngStringValue(xmlDoc, "EXCEL")
        radXML.Text() = AppGeneral2.GetLngStringValue(xmlDoc, "XML")
        radMDB.Text() = AppGeneral2.GetLngStringValue(xmlDoc, "DATABASE")

        ' Unlike the other captions, this one is fixed text and is not looked up in the language
        ' file.
        radSDMX.Text() = "SDMX"
        xmlDoc = Nothing
    End Sub
End Class
