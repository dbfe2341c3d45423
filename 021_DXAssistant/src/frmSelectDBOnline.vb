Option Explicit On 

Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports DI5_ToolBar
Imports DI5_CaptionBar
Imports DI5_NavigationBar
Imports DI5_Assistant
Imports TXTextControl
Imports System.data.OleDb
Imports System.Data.SqlClient
Imports System.Xml
Imports DI5_DA
Imports DI5_BLL
Imports DI5_XPControls
Imports DI5_LabelPanel
Imports DI5_DBConnectOnline
Imports DI5_SelectionList
Imports DI5_INIFile
Imports DI5_MessageBox

Partial Public Class frmSelectDBOnline

    ''' <summary>
    ''' Set to False just before a successful save closes the form, and to True by the Cancel
    ''' button; the Escape key on the test button closes the form without touching it.
    ''' </summary>
    Public mbCanceled As Boolean
    ''' <summary>
    ''' True only while btnSave_Click runs the connection test, so that a passing test shows no
    ''' success message during a save.
    ''' </summary>
    Private mbSaving As Boolean = False
    ''' <summary>
    ''' Result of the most recent connection test; btnSave_Click reads it right after calling the
    ''' test handler.
    ''' </summary>
    Private mbConnectionFailed As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Me.Mirrored = gbRTL

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Returns the ItemData of the selected server type entry, or -1 when nothing is selected, so
    ''' callers can treat -1 as "no type chosen".
    ''' </summary>
    Private Function GetDBType() As Integer

        If IsNothing(cmbServerType.SelectedItem) Then Return -1
        Return CInt(CType(cmbServerType.SelectedItem, ValueDescriptionPair).ItemData)

    End Function
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click

        Cursor = Cursors.WaitCursor
        ' A missing server type and a ConnectDB call that returns Nothing are both reported as a
        ' failed connection.
        If GetDBType() = -1 Or IsNothing(AppGeneral.ConnectDB(GetDBType(), txtServerName.Text, txtDBName.Text, txtUserName.Text, txtPassword.Text, txtPort.Text)) Then
            AppGeneral.ShowMsg(geMessageStrings.CONNECTION_FAILED, frmMessage.Msg_IconType.Error, frmMessage.Msg_ButtonType.OK, True, Nothing)
            mbConnectionFailed = True
        Else
            If Not mbSaving Then AppGeneral.ShowMsg(geMessageStrings.CONNECTION_SUCCESS, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.OK, True, Nothing)
            mbConnectionFailed = False
        End If
        Cursor = Cursors.Default

    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Cursor = Cursors.WaitCursor

        ' A blank connection name is rejected before any connection test or file access.
        If txtConnectionName.Text.Length = 0 Then
            AppGeneral.ShowMsg(geMessageStrings.ENTRY_CANNOT_BE_BLANK, frmMessage.Msg_IconType.Warning, frmMessage.Msg_ButtonType.OK, True, Nothing)
            txtConnectionName.Focus()
            Cursor = Cursors.Default
            Exit Sub
        End If

        ' Reuses the Test button handler with mbSaving raised, so the user sees only a failure
        ' message, and the save stops if the connection failed.
        mbSaving = True
        btnTest_Click(Nothing, Nothing)
        If mbConnectionFailed Then
            mbSaving = False
            Exit Sub
        End If

        mbSaving = False

        Dim bFound As Boolean

        Dim ff As New DI5_IniFileReader(gsDAAppPath & "/pref.xml")

        ' When pref.xml has no keys under "onlinedb", an empty key is written and then removed,
        ' and the file is saved; this leaves an empty section element in the file for
        ' AddNodeToSection to find.
        If IsNothing(ff.AllKeysInSection("onlinedb")) Then
            ff.SetIniValue("onlinedb", "", "")
            ff.OutputFilename = gsDAAppPath & "/pref.xml"
            ff.AllKeysInSection("onlinedb").Remove("")
            ff.Save()
        Else
            ' Duplicate check: any key containing ".connection_name" whose value matches the
            ' entered name, ignoring case, marks the name as already stored.
            For Each odbKey As String In ff.AllKeysInSection("onlinedb")
                If InStr(1, odbKey, ".connection_name") > 0 Then
                    If (ff.GetIniValue("onlinedb", odbKey).ToLower() = txtConnectionName.Text.ToLower()) Then
                        bFound = True
                        Exit For
                    End If
                End If
            Next
        End If

        ' For a name that already exists nothing is written, yet the form still closes with
        ' mbCanceled False.
        If bFound Then
        Else
            Dim sType As String
            Dim sDataSource As String
            Dim sKey As String

            sType = GetDBType().ToString
            sDataSource = txtServerName.Text

            ' Seven items are appended in a fixed order; AddNodeToSection numbers a connection by
            ' counting items in groups of seven, so the count and order must stay together.
            sKey = ".connection_name"
            AddNodeToSection("onlinedb", sKey, txtConnectionName.Text.ToString)
            sKey = ".data_type"
            AddNodeToSection("onlinedb", sKey, sType)
            sKey = ".data_source"
            AddNodeToSection("onlinedb", sKey, sDataSource)
            sKey = ".name"
            AddNodeToSection("onlinedb", sKey, txtDBName.Text)
            sKey = ".uid"
            AddNodeToSection("onlinedb", sKey, txtUserName.Text)
            sKey = ".pwd"
            AddNodeToSection("onlinedb", sKey, txtPassword.Text)
            sKey = ".port"
            AddNodeToSection("onlinedb", sKey, txtPort.Text)

        End If

        ff = Nothing
        mbCanceled = False
        Close()

        Cursor = Cursors.Default

    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        mbCanceled = True
        Close()

    End Sub
    ''' <summary>
    ''' Loads pref.xml, finds the first "section" element whose name attribute matches, appends one
    ''' "item" with key and value attributes, and saves the file again; each call is a full load and
    ''' save.
    ''' </summary>
    Private Sub AddNodeToSection(ByVal sSectionName As String, _
                                 ByVal sKey As String, _
                                 ByVal sValue As String)

        Dim xmlDoc As XmlDocument
        Dim sectionElement As XmlElement
        Dim itemElement As XmlElement

        xmlDoc = New XmlDocument()
        xmlDoc.Load(gsDAAppPath & "/pref.xml")

        For Each itemElement In xmlDoc.GetElementsByTagName("section")
            If itemElement.Attributes("name").Value = sSectionName Then
                sectionElement = itemElement
                Exit For
            End If
        Next itemElement

        itemElement = xmlDoc.CreateElement("item")
        ' The prefix is "db" plus floor(items/7)+1. With 7 existing items the first new item gets
        ' floor(7/7)+1 = 2, and at 13 items floor(13/7)+1 is still 2, so all seven keys of the new
        ' connection share "db2".
        itemElement.SetAttribute("key", "db" & (Math.Floor(sectionElement.ChildNodes.Count / 7) + 1).ToString() & sKey)
        itemElement.SetAttribute("value", sValue)
        sectionElement.AppendChild(itemElement)
        xmlDoc.Save(gsDAAppPath & "/pref.xml")


        xmlDoc = Nothing
        itemElement = Nothing
        sectionElement = Nothing

    End Sub
    Private Sub ApplyLanguageSettings()

        Dim xmlLanguage As XmlDocument
        Dim tt As Windows.Forms.ToolTip

        xmlLanguage = GetLanguageFile("")

        ' gbRTL converts to -1 when True and 0 when False; the absolute value gives 1 or 0, which
        ' map to RightToLeft.Yes and RightToLeft.No.
        Dim iRTL As Integer = Math.Abs(CInt(gbRTL))

        txtDBName.RightToLeft = CType(iRTL, Windows.Forms.RightToLeft)
        txtPassword.RightToLeft = CType(iRTL, Windows.Forms.RightToLeft)
        txtServerName.RightToLeft = CType(iRTL, Windows.Forms.RightToLeft)
        txtUserName.RightToLeft = CType(iRTL, Windows.Forms.RightToLeft)

        pnlNewDB.Mirrored = gbRTL

        ' Button tooltips come from the language file, as the label texts below do.
        tt = New System.Windows.Forms.ToolTip
        tt.SetToolTip(btnCancel, GetLngStringValue(xmlLanguage, "CANCEL"))
        tt.SetToolTip(btnSave, GetLngStringValue(xmlLanguage, "SAVE"))
        tt.SetToolTip(btnTest, GetLngStringValue(xmlLanguage, "TEST"))
        tt = Nothing

        Text = GetLngStringValue(xmlLanguage, "NEWCONNECTION")
        lblDBName.Text = GetLngStringValue(xmlLanguage, "DATABASENAME")
        lblPassword.Text = GetLngStringValue(xmlLanguage, "PASSWORD")
        lblServerName.Text = GetLngStringValue(xmlLanguage, "SERVERNAME")
        lblUserName.Text = GetLngStringValue(xmlLanguage, "USERNAME")
        lblNew.Text = GetLngStringValue(xmlLanguage, "CONNECTIONDETAILS")
        lblPort.Text = GetLngStringValue(xmlLanguage, "PORT")
        lblServerType.Text = GetLngStringValue(xmlLanguage, "CONNECTIONDETAILS")
        lblConnectionName.Text = GetLngStringValue(xmlLanguage, "CONNECTION_NAME")


        '---clean up
        tt = Nothing
        xmlLanguage = Nothing

    End Sub
    Private Sub btnTest_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnTest.KeyUp

        'handle escape
        If e.KeyCode = Keys.Escape Then Me.Close()

    End Sub
    ''' <summary>
    ''' Fills the server type list from da.xml, then selects the default type, which in turn runs
    ''' the port visibility logic.
    ''' </summary>
    Private Sub frmSelectDBOnline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim sValues As Object
        Dim sSplitNodes As Object
        Dim i As Integer
        Dim iMSSQL As Integer

        ApplyLanguageSettings()
        cmbServerType.Items.Clear()

        Dim ff As New DI5_IniFileReader(gsDAAppPath & "/da.xml")

        ' db_server_types holds comma-separated entries of the form number-description, e.g.
        ' "0-A,3-B" gives two entries with the numbers 0 and 3.
        Dim sDBTypeString As String = ff.GetIniValue("application", "db_server_types")
        iMSSQL = -1
        If Not IsNothing(sDBTypeString) AndAlso sDBTypeString.Length > 0 Then
            sSplitNodes = Split(sDBTypeString, ",")
            For i = 0 To UBound(sSplitNodes)
                sValues = Split(CStr(sSplitNodes(i)), "-")
                ' Each entry is stored with its description part first and its number part second;
                ' an entry without a "-" has no second part and fails here.
                cmbServerType.Items.Add(New ValueDescriptionPair(CStr(sValues(1)), sValues(0)))
                ' The entry whose number part is 0 is remembered; if several match, the last one
                ' wins, and if none matches nothing is preselected.
                If sValues(0) = 0 Then
                    iMSSQL = i
                End If
            Next
            If iMSSQL <> -1 Then
                ' Setting SelectedIndex raises SelectedIndexChanged, so the port field is shown or
                ' hidden for the default type.
                cmbServerType.SelectedIndex = iMSSQL
            End If
        End If

    End Sub
    Private Sub cmbServerType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbServerType.SelectedIndexChanged

        ' Every change first resets to the layout without a port field, then widens or narrows it
        ' only for type 3.
        lblPort.Visible = False
        txtPort.Visible = False
        txtServerName.Width = txtPassword.Width

        Select Case GetDBType()
            Case 0 'MSSQL
            Case 1
            Case 2
            Case 3
                lblPort.Visible = True
                txtPort.Visible = True
                ' Evaluated left to right as written: with a password box width of 300, port Left
                ' 250 and port width 60, the server name width becomes 300 - 250 + 60 - 5 = 105.
                txtServerName.Width = txtPassword.Width - txtPort.Left + txtPort.Width - 5
        End Select

    End Sub
End Class
