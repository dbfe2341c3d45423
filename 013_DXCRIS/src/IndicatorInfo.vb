' Holds one indicator's names and GIDs for its sector, class, indicator and unit, together with a
' table of its data points, and writes those points into an Excel workbook through Excel
' automation. Callers set the properties and add rows to DataEntry, then call GenerateSpreadSheet.
' The first call for a given indicator name and unit GID copies the template into a new workbook
' and stamps its header cells. Later calls append rows to that same workbook.
Imports Excel
Imports DI5_MessageBox

Friend Class IndicatorInfo
    Implements IDisposable

    Private m_IndicatorName As String
    Private m_UnitName As String
    Private m_ClassName As String
    Private m_SectorName As String

    Private m_IndicatorGID As String
    Private m_UnitGID As String
    Private m_ClassGID As String
    Private m_SectorGID As String

    ''' <summary>
    ''' Created with its columns in the constructor. GenerateSpreadSheet reads this table by column
    ''' position, not by name.
    ''' </summary>
    Private m_DataEntry As DataTable
    ''' <summary>
    ''' Only stored and returned here; nothing in this class reads it.
    ''' </summary>
    Private m_CurrentIndex As Integer

    Friend Property CurrentIndex() As Integer
        Get
            Return m_CurrentIndex
        End Get
        Set(ByVal Value As Integer)
            m_CurrentIndex = Value
        End Set
    End Property

    Friend Property IndicatorName() As String
        Get
            Return m_IndicatorName
        End Get
        Set(ByVal Value As String)
            m_IndicatorName = Value
        End Set
    End Property

    Friend Property UnitName() As String
        Get
            Return m_UnitName
        End Get
        Set(ByVal Value As String)
            m_UnitName = Value
        End Set
    End Property

    Friend Property ClassName() As String
        Get
            Return m_ClassName
        End Get
        Set(ByVal Value As String)
            m_ClassName = Value
        End Set
    End Property

    Friend Property SectorName() As String
        Get
            Return m_SectorName
        End Get
        Set(ByVal Value As String)
            m_SectorName = Value
        End Set
    End Property

    Friend Property IndicatorGID() As String
        Get
            Return m_IndicatorGID
        End Get
        Set(ByVal Value As String)
            m_IndicatorGID = Value
        End Set
    End Property

    Friend Property UnitGID() As String
        Get
            Return m_UnitGID
        End Get
        Set(ByVal Value As String)
            m_UnitGID = Value
        End Set
    End Property

    Friend Property ClassGID() As String
        Get
            Return m_ClassGID
        End Get
        Set(ByVal Value As String)
            m_ClassGID = Value
        End Set
    End Property

    Friend Property SectorGID() As String
        Get
            Return m_SectorGID
        End Get
        Set(ByVal Value As String)
            m_SectorGID = Value
        End Set
    End Property

    'The table should have unique primary key.
    'Each row of the table represents a single data entry(lowest data point) for that indicator
    Friend Property DataEntry() As DataTable
        Get
            Return m_DataEntry
        End Get
        Set(ByVal Value As DataTable)
            m_DataEntry = Value
        End Set
    End Property

    ''' <summary>
    ''' The column order is a contract: GenerateSpreadSheet reads items 0 to 5 and item 7 by index.
    ''' Inserting or reordering a column shifts what lands in each sheet column.
    ''' </summary>
    Public Sub New()

        m_DataEntry = New DataTable()

        With m_DataEntry.Columns

            .Add("Timeperiod").Caption = "Time Period"
            .Add("Area_ID").Caption = "Area ID"
            .Add("Area_Name").Caption = "Area Name"
            .Add("Value").Caption = "Data Value"
            .Add("Subgroup").Caption = "Subgroups"
            .Add("Source").Caption = "Source"
            .Add("DataInfo").Caption = "Data Info"
            .Add("Subgroup_GId")
        End With

        ' Leaves the empty schema in an unchanged state, so any rows added later are the only
        ' pending changes.
        m_DataEntry.AcceptChanges()
    End Sub

    ''' <summary>
    ''' creates spreadsheeet of data
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub GenerateSpreadSheet()

        ' The file name depends only on the indicator name and unit GID. Two calls with the same
        ' pair therefore append to one workbook instead of creating a second file.
        Dim sFile As String = gsTempPath & "/" & AppGeneral.MakeValidFileName("Data_" & m_IndicatorName & "_" & m_UnitGID) & ".xls"

        Dim bFileExists As Boolean
        Dim iRowcount As Integer
        Dim oExcel As Excel.Application
        Dim oBooks As Excel.Workbook
        Dim oSheets As Excel.Worksheet

        oExcel = New Excel.Application()

        ' Declares bounds of rows-1 by 11, so the array has one row per data entry and 12 columns,
        ' matching sheet columns 1 to 12. Indices 6 to 10 are never assigned and stay Nothing, so
        ' sheet columns 7 to 11 of each appended row are left blank.
        Dim sCellValues(m_DataEntry.Rows.Count - 1, 11) As String

        Try
            For iRow As Integer = 0 To m_DataEntry.Rows.Count - 1
                sCellValues(iRow, 0) = m_DataEntry.Rows(iRow).Item(0).ToString()
                sCellValues(iRow, 1) = m_DataEntry.Rows(iRow).Item(1).ToString()
                sCellValues(iRow, 2) = m_DataEntry.Rows(iRow).Item(2).ToString()
                sCellValues(iRow, 3) = m_DataEntry.Rows(iRow).Item(3).ToString()
                sCellValues(iRow, 4) = m_DataEntry.Rows(iRow).Item(4).ToString()
                sCellValues(iRow, 5) = m_DataEntry.Rows(iRow).Item(5).ToString()
                ' Item 7 is Subgroup_GId, written to sheet column 12 (L), the same column where
                ' the header GIDs go.
                sCellValues(iRow, 11) = m_DataEntry.Rows(iRow).Item(7).ToString()
            Next

            ' An existing workbook already has its header filled, so only the data rows are
            ' appended to it.
            If IO.File.Exists(sFile) Then
                bFileExists = True
            Else
                'The template should already exist in program specific \tmp folder.
                'This template has indicator description filled for the grid-view sheet
                IO.File.Copy(gsTemplateFile, sFile)
            End If

            oBooks = oExcel.Workbooks.Open(sFile)
            oSheets = oBooks.Worksheets.Item(1)

            If Not bFileExists Then
                With oSheets
                    ' The header uses rows 3, 4, 5 and 7. In each row, the name goes in column 2
                    ' (B) and the matching GID in column 12 (L).
                    .Cells.Item(3, 2) = m_SectorName
                    .Cells.Item(3, 12) = m_SectorGID

                    .Cells.Item(4, 2) = m_ClassName
                    .Cells.Item(4, 12) = m_ClassGID

                    .Cells.Item(5, 2) = m_IndicatorName
                    .Cells.Item(5, 12) = m_IndicatorGID

                    .Cells.Item(7, 2) = m_UnitName
                    .Cells.Item(7, 12) = m_UnitGID

                End With
            End If

            ' New rows start just below the counted used rows. For example, if the used range
            ' spans 10 rows and there are 3 entries, the rows land on sheet rows 11 to 13, columns
            ' 1 to 12.
            iRowcount = oSheets.UsedRange.Rows.Count
            With oSheets
                ' Assigning the 2-D array to a range of the same shape writes every cell in a
                ' single automation call instead of one call per cell.
                .Range(.Cells.Item(iRowcount + 1, 1), .Cells.Item(iRowcount + m_DataEntry.Rows.Count, 12)).Value = sCellValues
            End With

            oBooks.Save()
            AppGeneral.ShowMsg(MessageStrings.SaveFile, frmMessage.Msg_IconType.Information, frmMessage.Msg_ButtonType.YesNo, True, Nothing)

        Finally
            ' There is no Catch, so errors reach the caller, but this cleanup still runs. Without
            ' it, a hidden Excel process could keep the workbook open.
            sCellValues = Nothing

            If Not IsNothing(oExcel) Then
                ' Close(False) does not save again. On the success path the book was already
                ' saved; after a failure, its unsaved edits are dropped.
                If Not IsNothing(oBooks) Then oBooks.Close(False)
               
                oExcel.Quit()
                ' Only Excel over COM holds references to release; other workbook objects are plain .NET ones.
                If Runtime.InteropServices.Marshal.IsComObject(oExcel) Then
                    ' Releases the sheet, then the workbook, then the application, the reverse of
                    ' the order in which they were obtained.
                    If Not IsNothing(oSheets) Then Runtime.InteropServices.Marshal.ReleaseComObject(oSheets)
                    If Not IsNothing(oBooks) Then Runtime.InteropServices.Marshal.ReleaseComObject(oBooks)
                    Runtime.InteropServices.Marshal.ReleaseComObject(oExcel)
                End If

                If Not IsNothing(oSheets) Then GC.SuppressFinalize(oSheets)
                If Not IsNothing(oBooks) Then GC.SuppressFinalize(oBooks)
                GC.SuppressFinalize(oExcel)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Disposes whichever table DataEntry holds at this point, including one assigned through the
    ''' setter.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        m_DataEntry.Dispose()
        GC.SuppressFinalize(m_DataEntry)
    End Sub

End Class
