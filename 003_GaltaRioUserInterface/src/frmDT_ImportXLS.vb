' A three-step wizard that imports values from the first worksheet of an Excel workbook into a
' copy of a template database. Step one takes the header row number. Step two reads the workbook
' through Excel automation into mArrData and builds one label-and-combo row per column, so the
' user can map each column to a target field from mArrDIFlds. Step three copies the template into
' the temp folder, opens it as an Access database, and sends every non-empty cell below the header
' to the create routine for its mapped column. miCurrentStep drives the Back and Next buttons, and
' the caller reads the resulting path through DBXLSFileName.
Option Explicit On 

Imports System.IO

Public Class frmDT_ImportXLS

    ''' <summary>
    ''' msXLSFileName is the source workbook supplied by the caller; msDT_XLS_File is the temp
    ''' template copy written in step three.
    ''' </summary>
    Private msXLSFileName, msDT_XLS_File As String
    Private miRowHeader As Integer
    ''' <summary>
    ''' miTotRows counts the header row plus the data rows, and miTotCols is the used-range column
    ''' count.
    ''' </summary>
    Private miCurrentStep, miTotRows, miTotCols As Integer

    ''' <summary>
    ''' Holds the 1-based array returned by Excel's Range.Value, where row 1 is the header row.
    ''' </summary>
    Private mArrData As Object
    ''' <summary>
    ''' Column 0 is the value GetTblName reads back as ItemData and InsertThisValue matches on;
    ''' column 1 is the other half of each ValueDescriptionPair.
    ''' </summary>
    Private mArrDIFlds(2, 1) As String

    Private moDT_DB As DI5_DB.DataBase
    Private moDT_Qry As DI5_DAQuery.Queries

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property XLSFileName() As String
        Get
            XLSFileName = msXLSFileName
        End Get
        Set(ByVal Value As String)
            msXLSFileName = Value
        End Set
    End Property

    ''' <summary>
    ''' The path is set only by ShowStep3 and cleared by cmdCancel_Click, and the caller reads it
    ''' after the form hides.
    ''' </summary>
    Public Property DBXLSFileName() As String
        Get
            DBXLSFileName = msDT_XLS_File
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    Private Sub frmDT_ImportXLS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        miCurrentStep = 1
        cmdBack.Enabled = False

        mArrDIFlds(0, 0) = "Indicator_en"
        mArrDIFlds(0, 1) = "Indicator"

        mArrDIFlds(1, 0) = "Unit_en"
        mArrDIFlds(1, 1) = "Unit"

        mArrDIFlds(2, 0) = "Subgroup_Vals_en"
        mArrDIFlds(2, 1) = "Subgroup"

        SetGroups(grpRowHeader)
    End Sub

    'Set gropus to its original state
    Private Sub SetGroups(ByVal oGrp As GroupBox)

        'RowHeader
        With grpRowHeader
            ' All three groups are stacked at the same spot and hidden first, so only oGrp is left
            ' visible.
            .Left = 16 : .Top = 14
            .Height = 256 : .Width = 416
            .Visible = False : .BackColor = Color.Transparent
        End With

        'grpMapFields
        With grpMapFields
            .Left = 16 : .Top = 14
            .Height = 256 : .Width = 416
            .Visible = False : .BackColor = Color.Transparent
        End With

        'Processing
        With grpProcessing
            .Left = 16 : .Top = 14
            .Height = 297 : .Width = 416
            .Visible = False : .BackColor = Color.Transparent
        End With

        oGrp.Visible = True
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        ' Going back from step 3 re-enables Next, which step 3 disabled on entry.
        If miCurrentStep = 2 Then
            miCurrentStep = 1
            cmdBack.Enabled = False

            ShowStep1()
        ElseIf miCurrentStep = 3 Then
            miCurrentStep = 2
            cmdNext.Enabled = True

            ShowStep2()
        End If
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        ' Step 1 only checks that the header text is non-empty; CInt in ShowStep2 does the
        ' parsing.
        If miCurrentStep = 1 Then
            'Validate Textbox
            If txtHeaderRow.Text.Length = 0 Then
                txtHeaderRow.Focus()
                Exit Sub
            Else
                miCurrentStep = 2
                cmdBack.Enabled = True

                ShowStep2()
            End If
        ElseIf miCurrentStep = 2 Then
            miCurrentStep = 3
            cmdNext.Enabled = False
            ShowStep3()
        End If
    End Sub

    Private Sub ShowStep1()
        SetGroups(grpRowHeader)
    End Sub

    Private Sub ShowStep2()
        SetGroups(grpMapFields)

        Dim oReference, oBook, oWorkSheet, oPrevLabel As Object
        Dim sVar As Array, sAddress As String
        Dim iRowHdr, iColIndex, iTotCols, Ctr As Integer

        'Starts Excel and gets Application object.
        oReference = CreateObject("Excel.Application")
        ' Each visit to step 2 reopens the workbook, so going Back and then Next rereads the file.
        Try
        iRowHdr = CInt(txtHeaderRow.Text)

        oReference.Workbooks.Open(msXLSFileName)

        'Retreives the first worksheet
        oBook = oReference.ActiveWorkbook
        oWorkSheet = oBook.Worksheets(1)

        'Gets the address of the last used cell
        sAddress = oWorkSheet.Cells.Find(What:="*", SearchDirection:=Excel.XlSearchDirection.xlPrevious, SearchOrder:=Excel.XlSearchOrder.xlByRows).Rows.Address

        ' For a last used cell of C12 the address is "$C$12", which splits into "", "C", "12", so
        ' index 2 gives row 12.
        sVar = Split(sAddress.ToString, "$")
        iColIndex = CInt(sVar(2))

        'Gets total columns
        iTotCols = oWorkSheet.UsedRange.Columns.Count

        ' With a last row of 12 and a header row of 3, miTotRows is 12 - 3 + 1 = 10, counting the
        ' header row.
        miTotRows = (iColIndex - iRowHdr + 1)
        miTotCols = iTotCols


        ReDim mArrData(miTotRows, iTotCols - 1)

        ' For a block of more than one cell, Excel returns a 1-based 2D array, which replaces the
        ' array sized above.
        mArrData = oWorkSheet.Range(oWorkSheet.Cells(iRowHdr, 1), oWorkSheet.Cells(iColIndex, iTotCols)).Value

        Finally
        ' Runs even if reading fails, so the workbook is closed unsaved and Excel quits instead of
        ' staying open in the background.
        oWorkSheet = Nothing

        If oBook IsNot Nothing Then oBook.Close(False)

        oReference.Quit()

        oBook = Nothing
        oReference = Nothing
        End Try

        AppGeneral2.GarbageCollector()

        ' Removes the controls from an earlier visit first, so the names cmb1, cmb2 and so on stay
        ' unique for GetTblName.
        ClearMappedFields()

        '# Now add columns
        For Ctr = 1 To iTotCols
            ' Row 1 of mArrData supplies the header text, and each returned label is the anchor
            ' for placing the next row.
            oPrevLabel = MapThisField(mArrData(1, Ctr), oPrevLabel, Ctr)
        Next
    End Sub

    ''' <summary>
    ''' Builds a label, a 1-pixel gray line under it and a combo on the same row at x=216, then
    ''' returns the label so the next call can stack below it.
    ''' </summary>
    Private Function MapThisField(ByVal sStr As String, ByVal oReferenceButton As Object, ByVal iCtr As Integer) As Object
        Dim oLbl As New Label, oCmb As New ComboBox
        Dim oLine As New Panel
        Dim Ctr As Integer

        With oLbl
            .Parent = grpMapFields
            .Name = "lbl" & iCtr
            .Tag = "MapField"
            .Visible = True
            .Text = sStr
            .AutoSize = True
            If oReferenceButton Is Nothing Then
                .Top = 30 : .Left = 50
            Else
                ' For example, a first label at top 30 with height 13 puts the next label at 30 +
                ' 13 + 10 = 53.
                .Top = oReferenceButton.top + oReferenceButton.height + 10
                .Left = oReferenceButton.left
            End If
        End With

        'Line
        With oLine
            .Parent = grpMapFields
            .Tag = "MapField"
            .Top = oLbl.Top + oLbl.Height + 7
            .Left = oLbl.Left - 5 : .Height = 1 : .BackColor = System.Drawing.Color.Gray
        End With

        With oCmb
            .Parent = grpMapFields
            .Name = "cmb" & iCtr
            .Tag = "MapField"
            .Visible = True
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Top = oLbl.Top
            .Left = 216

            ' UBound of the first dimension is 2, so every combo gets three items.
            For Ctr = 0 To UBound(mArrDIFlds)
                .Items.Add(New ValueDescriptionPair(mArrDIFlds(Ctr, 1), mArrDIFlds(Ctr, 0)))
            Next
        End With

        ' The line spans from 5 pixels left of the label to 5 pixels past the combo's right edge.
        oLine.Width = oCmb.Left + oCmb.Width - oLine.Left + 5

        MapThisField = oLbl
    End Function

    'Removes the label, line and combo added for each column on an earlier pass
    Private Sub ClearMappedFields()
        Dim Ctr As Integer
        ' Counts down because Dispose removes the control from the collection, which shifts the
        ' indices above it.
        For Ctr = grpMapFields.Controls.Count - 1 To 0 Step -1
            If "MapField".Equals(grpMapFields.Controls(Ctr).Tag) Then grpMapFields.Controls(Ctr).Dispose()
        Next
    End Sub

    Private Sub ShowStep3()
        SetGroups(grpProcessing)

        Dim Rctr, Cctr As Integer
        Dim sPath, sFileName, sTableName As String

        ' Creates the temp folder so that File.Copy below has somewhere to write.
        If Directory.Exists(AppGeneral.gsAppPath & "/temp") = False Then
            Directory.CreateDirectory(AppGeneral.gsAppPath & "/temp")
        End If

        sFileName = AppGeneral.gsFldrTemplates & "/New Template.tpl"

        '# Check forFile exists
        If File.Exists(sFileName) = False Then
            ' The step stops here with the buttons still shown, although Next was already
            ' disabled.
            AppGeneral.ShowMsg(AppGeneral.MessageStrings.Enter_FileName, DI5_MessageBox.frmMessage.Msg_IconType.Warning, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)

            Exit Sub
        End If

        cmdNext.Visible = False
        cmdBack.Visible = False
        cmdCancel.Visible = False

        'Copy template to temp folder
        sPath = AppGeneral.gsAppPath & "/temp/"
        ' The copy is named after the workbook, so "Sales.xls" becomes temp/Sales.tpl; an older
        ' copy is deleted first because File.Copy without overwrite throws if the target exists.
        msDT_XLS_File = sPath & Path.GetFileNameWithoutExtension(msXLSFileName) & ".tpl"

        If File.Exists(msDT_XLS_File) Then
            File.Delete(msDT_XLS_File)
        End If

        File.Copy(sFileName, msDT_XLS_File)

        moDT_DB = New DI5_DB.DataBase(DI5_DB.DBServerType.MsAccess, msDT_XLS_File, "<template-db-password>", "", "")

        moDT_Qry = New DI5_DAQuery.Queries

        ' The template tables are transformed to the app language before the prefix query runs,
        ' and the query object is set to that same language.
        AppGeneral.TransformTemplateTables(moDT_DB, "en", AppGeneral.gsAppLngCode)
        moDT_Qry.Language = AppGeneral.gsAppLngCode
        moDT_Qry.TablePrefix = CStr(moDT_DB.ExecuteScalar(moDT_Qry.Import_Prefix))

        For Cctr = 1 To miTotCols
            '#Get table name associated with Column
            sTableName = GetTblName(Cctr)

            ' Starts at 2 to skip the header row.
            For Rctr = 2 To miTotRows
                'Check if it is not empty
                If mArrData(Rctr, Cctr) IsNot Nothing Then
                    If mArrData(Rctr, Cctr).ToString.Length > 0 Then
                        'Add data to table
                        InsertThisValue(sTableName, mArrData(Rctr, Cctr))
                    End If
                End If
            Next
        Next

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Matches the lowercased mapped name and passes a fresh GUID on each call; subgroup_vals_en
    ''' and unmapped columns (empty name) insert nothing.
    ''' </summary>
    Private Sub InsertThisValue(ByVal sTblName As String, ByVal sVal As String)
        Select Case sTblName.ToLower
            Case "indicator_en"
                Import_LookIn.CreateIndicator(sVal, AppGeneral2.GetGUID, " ", False, moDT_DB, moDT_Qry, 0, Nothing, Nothing)
            Case "unit_en"
                Import_LookIn.CreateUnit(sVal, AppGeneral2.GetGUID, False, moDT_DB, moDT_Qry, 0, Nothing, Nothing)
            Case "subgroup_vals_en"
        End Select
    End Sub

    Private Function GetTblName(ByVal iCtr As Integer) As String
        Dim oCmb As ComboBox

        For Each oCtrl As Control In grpMapFields.Controls
            If oCtrl.Name.ToLower = "cmb" & iCtr Then
                oCmb = CType(oCtrl, ComboBox)
                If oCmb.SelectedItem Is Nothing Then
                    ' A column whose combo has no selection maps to an empty name.
                    GetTblName = ""
                Else
                    GetTblName = CType(oCmb.SelectedItem, ValueDescriptionPair).ItemData
                End If
                Exit Function
            End If
        Next
    End Function

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Clearing the path tells the caller that nothing was imported.
        msDT_XLS_File = Nothing
        Me.Hide()
    End Sub

    Public Sub UpdateFormRecords()
    End Sub
End Class
