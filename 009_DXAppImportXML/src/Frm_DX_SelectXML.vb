' Lets the user pick one or more XML data files from a folder, checks that each has the expected
' table layout and mandatory entries, then copies them to numbered temp files and fills in
' computed answers. The folder comes from the MRU combo or the folder dialog and is passed to the
' selection list, which joins multiple selected paths with "{[~]}". Next and navigation-combo
' changes run CheckAndCopyFile, which validates every path and then calls copyToTempAndCalculate.
' For each temp copy, calculate first applies insertGPSValue and then evaluates the CALCULATE rows
' through Excel. The resulting temp paths are left in the shared gsXMLfilePath for the following
' forms.
#Region " Imports "

Imports System.IO
Imports System.Xml
Imports System.IO.Directory
Imports System.IO.DirectoryInfo
Imports System.IO.Path
Imports System.IO.FileInfo
Imports DI5_SelectionList
Imports System.Threading
Imports System.Globalization

#End Region

Public Class Frm_DX_SelectXML

    ''' <summary>
    ''' Raw selection string from the last copy-and-calculate run; while it matches the current
    ''' selection, the copying and Excel work is skipped.
    ''' </summary>
    Private msPrevSelectedFileWPath As String = ""

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Event Handlers "

    Private Sub Frm_DX_SelectXML_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

    End Sub
    Private Sub Frm_DX_SelectXML_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Set before anything else so later steps treat the file set as new when this form opens.
        gbXMLFileCollectionChanged = True
        applyUserPrefrences()
        DI5_SelectionList1.diprop_Extension = ".xml"
        ' Fills the combo from the XML MRU list, and the selection list then opens on whatever
        ' folder the combo shows.
        getAndFillMRU(MRU_KEY.MRU_XML, cmbFile, True)
        DI5_SelectionList1.diprop_Address = cmbFile.Text
    End Sub

    ''' <summary>
    ''' A double-click validates only the last entry in the selection string, but on success it
    ''' stores the whole raw string of original paths.
    ''' </summary>
    Private Sub DI5_SelectionList1_DoubleClickAVL() Handles DI5_SelectionList1.DoubleClickAVL
        disposeConnection()
        If DI5_SelectionList1.diprop_GetFilenameWithPath.Length = 0 Then Exit Sub
        Dim asFileNames() As String
        asFileNames = Split(DI5_SelectionList1.diprop_GetFilenameWithPath, "{[~]}")
        If asFileNames.Length > 0 Then
            If IsValidXML(asFileNames(asFileNames.Length - 1)) Then
                gsXMLfilePath = DI5_SelectionList1.diprop_GetFilenameWithPath
            Else
                showMsg(geMessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                ' Clearing the selection after a failed check stops an invalid file from being
                ' carried on to the Next step.
                DI5_SelectionList1.diprop_ClearSelectedItems = True
                gsXMLfilePath = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' The folder picked in the dialog is recorded in the XML MRU list and combo, and the selection
    ''' is cleared so files from the previous folder are not kept.
    ''' </summary>
    Private Sub Bopen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnopen.Click
        With dlgfldOpen
            If .ShowDialog = DialogResult.OK Then
                DI5_SelectionList1.diprop_Extension = ".xml"
                DI5_SelectionList1.diprop_ClearSelectedItems = True
                SetMRU(MRU_KEY.MRU_XML, .SelectedPath, cmbFile, True, True)
            End If
        End With
    End Sub


    ''' <summary>
    ''' Choosing an MRU entry re-records it and points the selection list at that folder; an empty
    ''' combo text gives an empty address.
    ''' </summary>
    Private Sub cmbFile_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFile.SelectedIndexChanged
        DI5_SelectionList1.diprop_Extension = ".xml"
        SetMRU(MRU_KEY.MRU_XML, cmbFile.Text, cmbFile, False, True)
        If cmbFile.Text <> "" Then
            DI5_SelectionList1.diprop_Address = cmbFile.Text
        Else
            DI5_SelectionList1.diprop_Address = ""
        End If
    End Sub

#Region " Navigation Bar Events "

    Private Sub uc_DI5_NavigationBar1_DINav_Next_Clicked() Handles uc_DI5_NavigationBar1.DINav_Next_Clicked
        ' Without a selection nothing is validated, copied or navigated.
        If Not IsFileSelected(DI5_SelectionList1) Then Exit Sub
        CheckAndCopyFile()

        findAndDisplayThisAppForm(getNavigationForm(sFormNameArray, Me.Name, "NEXT"), Me)
    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Cancel_Clicked() Handles uc_DI5_NavigationBar1.DINav_Cancel_Clicked

        removeForms(True)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Previous_Clicked() Handles uc_DI5_NavigationBar1.DINav_Previous_Clicked

        findAndDisplayThisAppForm(getNavigationForm(sFormNameArray, Me.Name, "PREV"), Me)

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_Finish_Clicked() Handles uc_DI5_NavigationBar1.DINav_Finish_Clicked

    End Sub

    Private Sub uc_DI5_NavigationBar1_DINav_FormSelection_Changed(ByVal sFormName As String) Handles uc_DI5_NavigationBar1.DINav_FormSelection_Changed
        If sFormName <> Me.Name Then
            ' With no file selected, the combo is put back on this form, so the jump is cancelled.
            If Not IsFileSelected(DI5_SelectionList1) Then
                uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
                Exit Sub
            End If
            CheckAndCopyFile()
            findAndDisplayThisAppForm(sFormName, Me)
            ' The navigation combo on this form is reset to its own name once the other form has
            ' been shown.
            uc_DI5_NavigationBar1.diprop_SelectedItem = Me.Name
        End If
    End Sub

    ''' <summary>
    ''' Every selected path must pass IsValidXML; the first failure shows the error, clears the
    ''' selection and gsXMLfilePath, and stops before any copy is made.
    ''' </summary>
    Private Sub CheckAndCopyFile()
        If DI5_SelectionList1.diprop_GetFilenameWithPath.Length = 0 Then Exit Sub
        Dim asFileNames() As String
        asFileNames = Split(DI5_SelectionList1.diprop_GetFilenameWithPath, "{[~]}")

        For Each sElem As String In asFileNames
            If IsValidXML(sElem) Then
                gsXMLfilePath = DI5_SelectionList1.diprop_GetFilenameWithPath
            Else
                showMsg(geMessageStrings.Invalid_file_format, DI5_MessageBox.frmMessage.Msg_IconType.Error, DI5_MessageBox.frmMessage.Msg_ButtonType.OK, True, Nothing)
                DI5_SelectionList1.diprop_ClearSelectedItems = True
                gsXMLfilePath = ""
                Exit Sub
            End If
        Next
        ' Only a fully valid selection goes on to copying, which then replaces gsXMLfilePath with
        ' the temp paths.
        If gsXMLfilePath = "" Then Exit Sub
        copyToTempAndCalculate()


    End Sub

    ''' <summary>
    ''' Returns True only if the file reads as a DataSet whose first three tables, by position, are
    ''' QUESTION, STRINGTBL and HEADERTBL with at least 16, 3 and 2 columns, and whose Question
    ''' table holds non-blank DATA_VALUE rows for AREA, SRC_PUBLISHER and TIMEPERIOD.
    ''' </summary>
    Private Function IsValidXML(ByVal sfilename As String) As Boolean
        Dim dtSxml As New System.Data.DataSet
        Try
            dtSxml.ReadXml(sfilename, XmlReadMode.ReadSchema)
            If dtSxml.Tables.Count < 3 Then Return False

            If dtSxml.Tables(0).TableName.ToUpper <> "QUESTION" Then Return False
            If dtSxml.Tables(1).TableName.ToUpper <> "STRINGTBL" Then Return False
            If dtSxml.Tables(2).TableName.ToUpper <> "HEADERTBL" Then Return False

            If dtSxml.Tables("Question").Columns.Count < 16 Then Return False
            If dtSxml.Tables("STRINGTBL").Columns.Count < 3 Then Return False
            If dtSxml.Tables("HEADERTBL").Columns.Count < 2 Then Return False
            'check for mandatory entries
            Dim rowHeader() As DataRow = dtSxml.Tables("Question").Select("Key='AREA'")
            If rowHeader.Length = 0 Then Return False

            If rowHeader(0)("DATA_VALUE").ToString.Trim.Length = 0 Then Return False
            rowHeader = Nothing
            rowHeader = dtSxml.Tables("Question").Select("Key='SRC_PUBLISHER'")
            If rowHeader.Length = 0 Then Return False

            If rowHeader(0)("DATA_VALUE").ToString.Trim.Length = 0 Then Return False
            rowHeader = Nothing
            rowHeader = dtSxml.Tables("Question").Select("Key='TIMEPERIOD'")
            If rowHeader.Length = 0 Then Return False
            If rowHeader(0)("DATA_VALUE").ToString.Trim.Length = 0 Then Return False

        Catch ex As Exception
            showErrorMessage(ex)
            Return False
        Finally
            dtSxml.Dispose()
        End Try
        Return True
    End Function
    Private Sub copyToTempAndCalculate()
        Dim sTempFileNames As String = ""
        Dim _tmp_XmlFile As String = gsTempFldrPath & "/TEMP_PDA_XML"
        Dim sExt As String = ".xml"
        Dim sSplitString As String = "{[~]}"
        ' Runs only when the selection differs from the last processed one; calculate clears
        ' msPrevSelectedFileWPath on an error so the next attempt runs again.
        If msPrevSelectedFileWPath <> DI5_SelectionList1.diprop_GetFilenameWithPath Then
            msPrevSelectedFileWPath = DI5_SelectionList1.diprop_GetFilenameWithPath
            gbXMLFileCollectionChanged = True
            Dim asFileNames() As String
            asFileNames = Split(DI5_SelectionList1.diprop_GetFilenameWithPath, sSplitString)

            gsXMLfilePath = ""
            For cnt As Integer = 0 To asFileNames.Length - 1
                ' The number is computed before concatenation, so two selected files become
                ' TEMP_PDA_XML_1.xml and TEMP_PDA_XML_2.xml, and gsXMLfilePath ends up as the
                ' first path, "{[~]}", then the second.
                Dim sFileName As String = _tmp_XmlFile & "_" & cnt + 1 & sExt
                If System.IO.File.Exists(sFileName) Then System.IO.File.Delete(sFileName)
                System.IO.File.Copy(asFileNames(cnt), sFileName)
                ' Attributes copied from the source, such as read-only, are cleared so WriteXml in
                ' calculate and the Delete on a later run can replace the file.
                System.IO.File.SetAttributes(sFileName, IO.FileAttributes.Normal)
                If gsXMLfilePath.Length > 0 Then
                    gsXMLfilePath = gsXMLfilePath & sSplitString & sFileName
                Else
                    gsXMLfilePath = sFileName
                End If
                ' Only the temp copy is rewritten, never the file the user picked.
                calculate(sFileName)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Evaluates every Question row with AnsType CALCULATE in a scratch Excel workbook and writes
    ''' the results back into the same file with its schema.
    ''' </summary>
    Private Sub calculate(ByVal sFileName As String)
        Dim myExcel As clsExcel
        myExcel = New clsExcel(True)
        Dim ExcelApp As Object
        Dim objBook As Object
        Dim objSheet As Object
        Dim sAns As String = ""
        Dim dtSxml As New System.Data.DataSet

        Dim tmpRowData As DataRow
        Dim drAll() As DataRow
        Dim sFormula As String
        Dim sValue As String
        Dim asNumberElement() As String
        Dim nextThread As Thread = Thread.CurrentThread()
        Dim defaultCultureInfo As CultureInfo = nextThread.CurrentCulture
        Dim decimalSepChar As String = defaultCultureInfo.NumberFormat.NumberDecimalSeparator
        Dim groupSepChar As String = defaultCultureInfo.NumberFormat.NumberGroupSeparator

        Try
            ' en-US is kept for the whole run so the Excel formula text and the value read back
            ' use "." as the decimal point; the outer Finally restores the user's culture even if
            ' Excel fails.
            nextThread.CurrentCulture = New CultureInfo("en-US")
            Try
                dtSxml.ReadXml(sFileName, XmlReadMode.ReadSchema)
                ' GPS rows are resolved first and marked TBN, so the CALCULATE query below no
                ' longer returns them.
                insertGPSValue(dtSxml)
                drAll = dtSxml.Tables("Question").Select("AnsType='CALCULATE'")

                myExcel.LoadExcel()
                ExcelApp = myExcel.ExcelApp
                objBook = ExcelApp.workbooks.add
                objSheet = objBook.Worksheets(1)

                For Each dr As DataRow In drAll
                    sFormula = dr("DATA_VALUE").ToString
                    sFormula = sFormula.Replace(" ", "")
                    If sFormula.Length Then
                        ' After spaces are removed, a value such as "'Q1'+'Q2'*'S3'@@@Q1,Q2,S3"
                        ' splits into the formula "'Q1'+'Q2'*'S3'" and the operands Q1, Q2 and S3,
                        ' with "@@@" cut from the first operand.
                        asNumberElement = Split(sFormula.Substring(sFormula.IndexOf("@@@")), ",")
                        If asNumberElement.Length > 0 Then asNumberElement(0) = asNumberElement(0).Substring(3)
                        sFormula = sFormula.Substring(0, sFormula.IndexOf("@@@"))
                        For Each sElement As String In asNumberElement
                            If sElement.StartsWith("Q") Then
                                tmpRowData = dtSxml.Tables("Question").Select("Key='" & sElement & "'")(0)
                                sValue = tmpRowData("Numeric_Value").ToString
                                If sValue.Length = 0 Then sValue = "0"
                                ' The user's culture is used briefly so IsNumeric reads the stored
                                ' number as the user typed it; in de-DE, "1.234,5" loses the group
                                ' "." and gets "." for "," to become "1234.5".
                                nextThread.CurrentCulture = defaultCultureInfo
                                If IsNumeric(sValue) Then
                                    sValue = sValue.Replace(groupSepChar, "")
                                    sValue = sValue.Replace(decimalSepChar, ".")
                                End If
                                nextThread.CurrentCulture = New CultureInfo("en-US")
                                ' Replacing the quoted token keeps Q1 from matching inside Q10; an
                                ' empty Numeric_Value becomes 0.
                                sFormula = sFormula.Replace("'" & sElement & "'", sValue)
                            End If
                            ' S operands are literal numbers, so 'S3' becomes 3 and the example
                            ' evaluates as =1234.5+0*3.
                            If sElement.StartsWith("S") Then
                                sFormula = sFormula.Replace("'" & sElement & "'", sElement.Substring(1))
                            End If
                        Next

                        If sFormula.Length Then
                            Dim sSetFormula As String = ""
                            sSetFormula = "=" & sFormula.Trim
                            Try
                                ' Cell A1 of the first sheet is reused for each formula; that
                                ' exact returned value, or any exception, is stored as 0.
                                objSheet.Cells(1, 1).Formula = sSetFormula
                                sAns = objSheet.Cells(1, 1).value.ToString
                                If sAns = "-2146826281" Then sAns = "0"
                            Catch ex As Exception
                                sAns = "0"
                            End Try
                            dr("DATA_VALUE") = sAns
                            ' Marking the row TBN and accepting the change keeps it from being
                            ' evaluated again when the saved file is read later.
                            dr("AnsType") = "TBN"
                            dtSxml.Tables("Question").AcceptChanges()
                        End If
                    End If
                    sFormula = ""
                Next

                dtSxml.WriteXml(sFileName, XmlWriteMode.WriteSchema)

            Catch ex As Exception
                ' Clearing the remembered selection makes the next Next click copy and calculate
                ' again rather than keep a half-processed temp file.
                msPrevSelectedFileWPath = ""
                showErrorMessage(ex)
            Finally
                ' The workbook is closed without saving and Excel is released even when evaluation
                ' fails.
                If objBook IsNot Nothing Then objBook.CLOSE(False)
                myExcel.Close()
            End Try
        Finally
            nextThread.CurrentCulture = defaultCultureInfo
        End Try
    End Sub
#End Region

#End Region

#Region "Apply User Prefrences"
    ''' <summary>
    ''' Sets the caption from the first form-name entry, disables the toolbar and the Finish button,
    ''' and sets up a multi-select XML list that keeps its items when the address changes.
    ''' </summary>
    Sub applyUserPrefrences()

        'Apply appropriate text to caption 
        uc_DI5_CaptionBar.diprop_CaptionLeft = sFormNameArray(0, 1)

        disableAllToolBarButtons(DI5_ToolBar1)

        DI5_SelectionList1.diprop_MultiSelect = True
        DI5_SelectionList1.diprop_ClearListOnAddressChange = False
        DI5_SelectionList1.diprop_SetTextFormat = "xml"

        setSelectionList(Nothing, DI5_SelectionList1)

        makeNavigationCombo(uc_DI5_NavigationBar1)
        uc_DI5_NavigationBar1.diprop_EnableButton(DI5_NavigationBar.DI5_NavigationBar.ButtonType.FINISH_BUTTON) = False

    End Sub

#Region "insertGPSValue"
    Public Sub insertGPSValue(ByRef dts As System.Data.DataSet)
        Dim tmpRow, rowPrev, rowNext As DataRow
        Dim asPrevElement(), asNextElement() As DataRow
        Dim sPrevElement As String = "%LATITUDE @@@Q"
        Dim sNextElement As String = "%Longitude @@@Q"

        ' The leading "%" makes the LIKE a suffix match; when no row matches, nothing is changed
        ' and the LATITUDE row is not looked up.
        asPrevElement = dts.Tables("Question").Select("Data_Value Like '" & sPrevElement & "'")
        If asPrevElement.Length > 0 Then
            rowPrev = dts.Tables("Question").Select("Key='LATITUDE'")(0)
            asPrevElement(0)("Data_Value") = rowPrev("Data_Value").ToString
            asPrevElement(0)("AnsType") = "TBN"
            dts.Tables("Question").AcceptChanges()
        End If
        rowPrev = Nothing
        asPrevElement = Nothing
        asNextElement = dts.Tables("Question").Select("Data_Value like '" & sNextElement & "'")
        If asNextElement.Length > 0 Then
            rowNext = dts.Tables("Question").Select("Key='LONGITUDE'")(0)
            asNextElement(0)("Data_Value") = rowNext("Data_Value").ToString
            asNextElement(0)("AnsType") = "TBN"
            dts.Tables("Question").AcceptChanges()
        End If
        asNextElement = Nothing
    End Sub
#End Region


#End Region

End Class
