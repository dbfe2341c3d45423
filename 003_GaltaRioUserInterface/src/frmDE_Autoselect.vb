' A dialog asking which of the indicator, area and time choices in goUserSelection to apply,
' configured by the caller's form name. The caller sets AutoSelect before showing it. Load passes
' that name to SetOptions, which disables empty choices, hides the caller's own checkbox, re-lays
' out the rest and applies localized text. OK copies the checkbox states into the read-only
' properties and may turn auto-select off in pref.xml. Cancel only clears Continue, so the caller
' should read the properties after the form closes.
Partial Public Class frmDE_Autoselect
    Inherits RTLForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Mirrored = gbRTL
    End Sub

#Region " Local variables "
    ''' <summary>
    ''' Must be set through AutoSelect before Load, because SetOptions calls ToLower on it.
    ''' </summary>
    Dim sAutoSelect As String
    Dim bIndicator As Boolean
    Dim bTime As Boolean
    Dim bArea As Boolean
    ''' <summary>
    ''' Starts True and only Cancel sets it False, so closing the form any other way still reports
    ''' Continue as True.
    ''' </summary>
    Dim bContinue As Boolean = True
#End Region

#Region " Properties "
    Public WriteOnly Property AutoSelect() As String
        Set(ByVal Value As String)
            sAutoSelect = Value
        End Set
    End Property
    Public ReadOnly Property Indicator() As Boolean
        Get
            Indicator = bIndicator
        End Get
    End Property
    Public ReadOnly Property Time() As Boolean
        Get
            Time = bTime
        End Get
    End Property
    Public ReadOnly Property Area() As Boolean
        Get
            Area = bArea
        End Get
    End Property
    Public ReadOnly Property [Continue]() As Boolean
        Get
            [Continue] = bContinue
        End Get
    End Property
#End Region

#Region " Form & Control Event Handlers "
    Private Sub frmAutoselect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetOptions(sAutoSelect)
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        bContinue = False
        Me.Close()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The flags are copied only here, so after Cancel or closing the window they keep their
        ' default of False.
        bIndicator = chkIndicator.Checked
        bArea = chkArea.Checked
        bTime = chkTime.Checked

        ' The global gbUseAutoselect is changed first, and its ToString ("False") is then written
        ' to general/use_autoselect in pref.xml and saved to that same path.
        If chkAsk.Checked Then
            gbUseAutoselect = False
            Dim objIniFile As DI5_INIFile.DI5_IniFileReader
            objIniFile = New DI5_INIFile.DI5_IniFileReader(gsAppPath & "/pref.xml")
            objIniFile.SetIniValue("general", "use_autoselect", gbUseAutoselect.ToString)
            objIniFile.OutputFilename = gsAppPath & "/pref.xml"
            objIniFile.Save()
            objIniFile = Nothing
        End If

        Me.Close()
    End Sub
#End Region

#Region " Subroutines "
    Public Sub SetOptions(ByVal p_Callee As String)
        Dim blnDisableOK As Boolean = True
        ' An empty selection list has its checkbox both disabled and unchecked, so the matching
        ' flag can only come back True when that list has entries.
        If goUserSelection.Areas.Length = 0 Then
            chkArea.Enabled = False
            chkArea.Checked = False
        End If
        If goUserSelection.Time.Length = 0 Then
            chkTime.Enabled = False
            chkTime.Checked = False
        End If
        If goUserSelection.Indicators.Length = 0 Then
            chkIndicator.Enabled = False
            chkIndicator.Checked = False
        End If

        ' The names match without regard to case. The caller's own checkbox is hidden and the
        ' other two move into the slots at y=35 and y=65. Any other name keeps the designer
        ' layout.
        Select Case p_Callee.ToLower
            Case "frmde_indicator"
                chkIndicator.Visible = False
                chkArea.Location = New Point(20, 35)
                chkTime.Location = New Point(20, 65)
            Case "frmde_time"
                chkIndicator.Location = New Point(20, 35)
                chkArea.Location = New Point(20, 65)
                chkTime.Visible = False
            Case "frmde_area"
                chkIndicator.Location = New Point(20, 35)
                chkTime.Location = New Point(20, 65)
                chkArea.Visible = False
        End Select

        lblFilters.Left = 20
        ' Places the "don't ask again" box on the same row as the OK button.
        chkAsk.Location = New Point(20, btnOK.Top)


        ' Runs after the layout is done, so the localized font and texts are applied to the final
        ' positions.
        ApplyLanguageSettings()
    End Sub

    Friend Sub ApplyLanguageSettings()
        Dim xmlDoc As System.Xml.XmlDocument
        xmlDoc = AppGeneral2.GetLanguageFile("")

        AppGeneral2.ApplyFont(Me)

        'Title
        Me.Text = AppGeneral2.GetLngStringValue(xmlDoc, "AUTOSELECT")

        ' Labels 
        lblFilters.Text = AppGeneral2.GetLngStringValue(xmlDoc, "FILTERS")

        ' Checkboxes                
        chkArea.Text = AppGeneral2.GetLngStringValue(xmlDoc, "INCLUDEAREA")
        chkAsk.Text = AppGeneral2.GetLngStringValue(xmlDoc, "DONTASKAGAIN")
        chkIndicator.Text = AppGeneral2.GetLngStringValue(xmlDoc, "INCLUDEINDICATOR")
        chkTime.Text = AppGeneral2.GetLngStringValue(xmlDoc, "INCLUDETIME")

        ' ToolTips
        Dim toolTip1 As New ToolTip()
        toolTip1.SetToolTip(Me.btnOK, AppGeneral2.GetLngStringValue(xmlDoc, "OK"))
        toolTip1.SetToolTip(Me.btnCancel, AppGeneral2.GetLngStringValue(xmlDoc, "CANCEL"))
        toolTip1 = Nothing
        xmlDoc = Nothing

    End Sub
#End Region

End Class
