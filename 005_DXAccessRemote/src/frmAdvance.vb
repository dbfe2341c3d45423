''' <summary>
''' Lets the user choose which tables to update at the destination. On construction it lists every
''' source user table and starts a background worker that reads the destination's user tables; when
''' the worker finishes, each listed table that also exists at the destination gets that name as a
''' sub-item. Validate runs a second worker that compares each table's columns, primary key and data
''' between source and destination, and checks the items where it finds a difference. Apply passes
''' the names of the checked items to the destination's UpdateTable. The two workers share m_BGWkr
''' and the progress bar, and Validate and Apply stay disabled while the bar is visible.
''' </summary>
Public Class frmAdvance


    Private Delegate Sub SetListItemCallback(ByVal oListItem As ListViewItem, ByVal bValidated As Boolean)


#Region "Constructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        AddHandler btnApply.Click, AddressOf ApplyClick   'Add the methods that the buttons call
        AddHandler btnCancel.Click, AddressOf CancelClick
        AddHandler prgValidate.VisibleChanged, AddressOf EnableProgress
        AddHandler btnValidate.Click, AddressOf ValidateClick
        Dim tips As ToolTip = New ToolTip

        With tips
            .IsBalloon = False
            .UseAnimation = False
            .UseFading = False
            .SetToolTip(Me.btnApply, "Apply")
            .SetToolTip(Me.btnCancel, "Cancel")
            .SetToolTip(Me.btnValidate, "Validate")
        End With
        Dim oRow As DataRow
        ' The list is filled only when it starts empty. Each item's key, text and Tag are all the
        ' table name, so later code can find an item by name and read the name back from Tag.
        If (lstAvance.Items.Count <= 0) Then
            For Each oRow In goApplication.Source.UserTables.Rows
                With lstAvance.Items.Add(oRow("TableName").ToString, oRow("TableName").ToString, "")
                    .Tag = oRow("TableName").ToString
                End With
            Next
            ' Lets the new list items paint before the load starts.
            System.Windows.Forms.Application.DoEvents()
            ' Showing the bar raises VisibleChanged, and EnableProgress then disables Validate and
            ' Apply until the load completes.
            Me.prgValidate.Visible = True
            ' The timer keeps the bar moving while the destination tables load, because that
            ' worker reports no progress.
            m_Timer = New System.Windows.Forms.Timer
            AddHandler m_Timer.Tick, AddressOf Me.TimerTick
            m_Timer.Enabled = True
            m_Timer.Start()
            m_BGWkr = New System.ComponentModel.BackgroundWorker() ' Load Remote Tables
            With m_BGWkr
                AddHandler .DoWork, AddressOf Me.GetTables
                AddHandler .RunWorkerCompleted, AddressOf Me.LoadRemoteTablesCompleted
                AddHandler .ProgressChanged, AddressOf Me.ReportProgress
                .WorkerReportsProgress = True
                .WorkerSupportsCancellation = True
                .RunWorkerAsync("")
            End With
        End If

    End Sub
#End Region

#Region "Form Events"

    ''' <summary>
    ''' OnClosing override
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' A True result cancels the close, which happens only while a worker is busy. Passing
        ' Nothing means the form is not disposed here, and closing goes on as normal.
        e.Cancel = Me.CloseWindow(Nothing)
    End Sub

#End Region

#Region "Form Control Events"

    Private Sub CancelClick(ByVal sender As Object, ByVal e As System.EventArgs)
        CloseWindow(sender)
    End Sub

    ''' <summary>
    ''' Close the Advanced Window
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CloseWindow(ByVal sender As Object) As Boolean
        ' While a worker is running, True is returned and nothing else happens, so the form can't
        ' close under it.
        If Not IsNothing(m_BGWkr) Then
            If m_BGWkr.IsBusy Then
                Return True
            End If
        End If
        ' A button click passes its sender and the form is disposed. In that case the function
        ' returns False by default.
        If Not IsNothing(sender) Then
            Me.Dispose()
        Else
            Return False
        End If
    End Function

#End Region

#Region "Timer Events"

    Private Sub TimerTick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Stops at Maximum, so setting Value never goes out of range.
        If Me.prgValidate.Value < Me.prgValidate.Maximum Then
            Me.prgValidate.Value += 1
        End If
    End Sub

#End Region

#Region "BGWkr Events"
    Private Sub ReportProgress(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Me.prgValidate.Value = e.ProgressPercentage
    End Sub
    Private Sub GetTables(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Runs on the worker thread. The table goes to LoadRemoteTablesCompleted through e.Result.
        e.Result = goApplication.Destination.UserTables
    End Sub
    Private Sub LoadRemoteTablesCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        With m_Timer
            .Stop()
            .Enabled = False
            AddHandler .Tick, AddressOf TimerTick
            .Dispose()
        End With
        m_Timer = Nothing
        Dim oDT As DataTable
        oDT = CType(e.Result, DataTable)
        ' Grows the range so that each destination row adds one step. For example, if the timer
        ' has reached 30 and there are 5 rows, Maximum becomes 35 and the loop ends at exactly 35.
        Me.prgValidate.Maximum = Me.prgValidate.Value + oDT.Rows.Count
        Dim oRow As DataRow
        For Each oRow In oDT.Rows
            With Me.lstAvance
                ' Matches on the item key. A destination table with no source item is ignored.
                If .Items().ContainsKey(oRow("TableName").ToString) Then
                    With .Items(.Items().IndexOfKey(oRow("TableName").ToString))
                        .SubItems.Add(oRow("TableName").ToString)
                    End With
                End If
            End With
            Me.prgValidate.Value += 1
        Next
        oDT.Dispose()
        oDT = Nothing
        Me.prgValidate.Visible = False
        CType(sender, System.ComponentModel.BackgroundWorker).Dispose()
        sender = Nothing
    End Sub
#End Region

   
#Region "Control Contro Events"

    Private Sub EnableProgress(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Both buttons follow the bar's visibility, so a running worker can't be started again and
        ' Apply can't run during a load or a check.
        Me.btnValidate.Enabled = Not Me.prgValidate.Visible
        Me.btnApply.Enabled = Not Me.prgValidate.Visible
    End Sub

#End Region


#Region "Button Control Events"

    Private Sub ValidateClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.prgValidate.Visible = True
        Me.prgValidate.Value = 0
        ' The DB_Available_Databases item is skipped without reporting progress, so when it is
        ' listed the bar ends one step short of Maximum.
        Me.prgValidate.Maximum = lstAvance.Items.Count
        m_BGWkr = New System.ComponentModel.BackgroundWorker()
        ' ValidateTables changes list items from the worker thread, and this setting lets it do
        ' so. ValidateTableComplete sets it back to True.
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = False
        With m_BGWkr
            AddHandler .DoWork, AddressOf ValidateTables
            AddHandler .RunWorkerCompleted, AddressOf ValidateTableComplete
            AddHandler .ProgressChanged, AddressOf ReportProgress
            .WorkerReportsProgress = True
            .WorkerSupportsCancellation = True
            .RunWorkerAsync("")
        End With

    End Sub

#End Region

#Region "BGWkr Vaidation"
    Private Sub ValidateTables(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim nID As Integer = 0
        Dim bValidate As Boolean = False

        For Each oItem As ListViewItem In lstAvance.Items
            Dim sNewCols() As String
            ' bValidate set to True means a difference was found, and the item ends up checked.
            bValidate = False
            If Not oItem.Tag.ToString.ToUpper.Equals("DB_Available_Databases".ToUpper) Then
                oItem.EnsureVisible()
                oItem.BackColor = Color.WhiteSmoke
                Dim sOldCols() As String
                sOldCols = goApplication.Source.GetColumns(oItem.Tag.ToString, True)
                sNewCols = goApplication.Destination.GetColumns(oItem.Tag.ToString, True)
                ' Column names are compared only when the counts match. When the counts differ,
                ' the flag is not set here and the primary key check still runs. For example,
                ' source columns {ID, Name} against destination columns {ID, Title}: Name is not
                ' found, so the table is flagged.
                If sOldCols.Length = sNewCols.Length Then
                    For x As Integer = 0 To sOldCols.Length - 1
                        If Array.IndexOf(sNewCols, sOldCols(x), 0) <= -1 Then
                            bValidate = True
                            Exit For
                        End If
                    Next
                End If
                sOldCols = Nothing
                sNewCols = Nothing
                ' Each later check runs only if no earlier one found a difference.
                If Not bValidate Then
                    sOldCols = goApplication.Source.GetPrimaryKeyColumn(oItem.Tag.ToString)
                    sNewCols = goApplication.Destination.GetPrimaryKeyColumn(oItem.Tag.ToString)
                    If sOldCols.Length = sNewCols.Length Then
                        For x As Integer = 0 To sOldCols.Length - 1
                            If Array.IndexOf(sNewCols, sOldCols(x), 0) <= -1 Then
                                bValidate = True
                                Exit For
                            End If
                        Next
                    End If
                    sOldCols = Nothing
                    sNewCols = Nothing
                End If

                If Not bValidate Then
                    Dim oData As System.Data.IDataReader
                    oData = goApplication.Source.GetTableData(oItem.Tag.ToString)
                    If Not IsNothing(oData) Then
                        ' The destination's ValidateData result becomes the flag. If the source
                        ' returns no reader, the table is flagged.
                        bValidate = goApplication.Destination.ValidateData(oData, oItem.Tag.ToString)
                        oData.Close()
                        oData.Dispose()
                        oData = Nothing
                    Else
                        bValidate = True
                    End If
                End If
                If bValidate Then
                    oItem.Checked = True
                Else
                    oItem.Checked = False
                End If
                nID += 1
                ' The count of tables checked so far is passed as the percentage, and
                ' ReportProgress puts it straight into the bar's Value.
                CType(sender, System.ComponentModel.BackgroundWorker).ReportProgress(nID)
                oItem.BackColor = lstAvance.BackColor
            End If
        Next
    End Sub

    Private Sub ValidateTableComplete(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Me.prgValidate.Value = 0
        Me.prgValidate.Visible = False
        System.Windows.Forms.Control.CheckForIllegalCrossThreadCalls = True
        m_BGWkr.Dispose()
        m_BGWkr = Nothing
    End Sub
#End Region

#Region "Methods"

    Private Sub ApplyClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sTables() As String
        For x As Integer = 0 To lstAvance.Items.Count - 1
            If lstAvance.Items(x).Checked Then
                ' The array grows one slot for each checked item. For example, if items 0 and 2
                ' are checked, it becomes sTables(0) and then sTables(1). If nothing is checked,
                ' sTables stays Nothing and UpdateTable is set to Nothing.
                If IsNothing(sTables) Then
                    ReDim sTables(0)
                Else
                    ReDim Preserve sTables(UBound(sTables) + 1)
                End If
                sTables(UBound(sTables)) = lstAvance.Items(x).Tag.ToString
            End If
        Next
        goApplication.Destination.UpdateTable = sTables
        sTables = Nothing
        CloseWindow(sender)
    End Sub

#End Region

#Region "Member Variables"
    Private m_Timer As New Timer
    Private m_BGWkr As ComponentModel.BackgroundWorker
#End Region


End Class
