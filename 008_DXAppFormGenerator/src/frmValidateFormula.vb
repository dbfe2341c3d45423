' Builds a calculator window for one formula: for each question key in the selected list it adds a
' label and either a drop-down or a numeric text box, then shows the formula's value computed from
' the entered answers. The formula and the question list must be set through the two write-only
' properties before the form loads, because Load reads both. On every edit, calculateValue
' substitutes the answers into the formula text and has a spreadsheet cell evaluate it. The
' spreadsheet workbook is opened on load and closed when the form closes.
Option Explicit On 
Imports GaltaRio.Lib.DI_LibNavigationBar
Imports GaltaRio.UC.DI_UCAboutForm
Public Class frmValidateFormula

	Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		Mirrored = RTL
    End Sub

	''' <summary>
	''' Holds the formula with question keys wrapped in single quotes, e.g. 'Q1'. Load replaces 'S'
	''' tokens and calculateValue replaces 'Q' tokens.
	''' </summary>
	Private msFormula As String = ""
	Private msarrQuestions() As String
	''' <summary>
	''' The label array gets one entry per question, in creation order. The text-box and combo
	''' arrays get entries only for their own kind, so calculateValue keeps a separate counter for
	''' each.
	''' </summary>
	Private mlblQuestions() As Label
	Private mtxtQuestions() As TextBox
	Private mcmbQuestions() As ComboBox
	''' <summary>
	''' Maps each question key to its answer-type code. Hashtable.Add throws on a repeated key, so a
	''' key listed twice makes Load fail.
	''' </summary>
	Private mhtAnsType As New Hashtable

	Private ExcelApp As Object
	Private xlWorkBook As Object
	Private xlWorkSheet As Object
	Private oExcel As New clsExcel(True)

	Public WriteOnly Property prp_SetFormula() As String
		Set(ByVal Value As String)
			msFormula = Value
		End Set
	End Property

	Public WriteOnly Property prp_SetSelectedQuestion() As String
		Set(ByVal Value As String)
			' The split does not trim, so "Q1, Q2" gives " Q2", which does not start with "Q" and
			' gets no control.
			msarrQuestions = Split(Value, ",")
		End Set
	End Property

	Private Sub frmValidateFormula_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' lX and lZ stay fixed as the left margin and the row gap. setLabel moves lY down by
		' reference after each label.
		Dim lX As Int32 = 10
		Dim lY As Int32 = 10
		Dim lZ As Int32 = 10

		' If the spreadsheet cannot be opened, the form is disposed before any question controls
		' are built.
		Try
			oExcel.LoadExcel()
			ExcelApp = oExcel.ExcelApp
			xlWorkBook = ExcelApp.workbooks.add()
			xlWorkSheet = xlWorkBook.Worksheets(1)
		Catch ex As Exception
			showErrorMessage(ex)
			Me.Dispose()
			Exit Sub
		End Try

		Dim lForValue As Int32 = 100
		For Each sQuestionNo As String In msarrQuestions

			' Only "Q" keys get controls. An "S" key such as S12 turns the token 'S12' in the
			' formula into the literal 12. Other prefixes are ignored.
			If sQuestionNo.StartsWith("Q") = True Then
				mhtAnsType.Add(sQuestionNo, gdtsDSetQuestions.Tables("Question").Select("Key='" & sQuestionNo & "'")(0).Item("AnsType").ToString)
				setLabel(lX, lY, lZ, sQuestionNo)
				Select Case mhtAnsType(sQuestionNo)
					Case "CB", "SCB", "RB", "SRB"
						Call SetComboBox()
						Call fill_combo(sQuestionNo, mcmbQuestions(mcmbQuestions.Length - 1))
					Case Else
						Call setTextBox()
				End Select
			ElseIf sQuestionNo.StartsWith("S") = True Then
				msFormula = msFormula.Replace("'" & sQuestionNo & "'", sQuestionNo.Substring(1))
			End If
		Next
		' Sizes the form to end just below the Cancel button, which is placed under the value
		' label at the next free row lY.
		lForValue = lblValue.Height + BtnCancel.Height + lY + 30 + SystemInformation.CaptionHeight
		lblValue.Top = lY + 10
		BtnCancel.Top = lblValue.Top + lblValue.Height + 6
		Me.Height = lForValue
		
		
        Dim tt As New ToolTip()
        Dim xmlDoc As New System.Xml.XmlDocument
        xmlDoc = GetLanguageFile()

        Me.Text = GetLngString(xmlDoc, "DX_FG_VALIDATE_FORMULA") ' "Validate Formula"
        lblValue.Text = GetLngString(xmlDoc, "Value")
        tt.SetToolTip(BtnCancel, GetLngString(xmlDoc, "CANCEL"))

    End Sub

	''' <summary>
	''' Each cleanup step has its own Try, so a failure closing the workbook still lets the
	''' spreadsheet application close.
	''' </summary>
	Private Sub frmValidateFormula_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		Try
			xlWorkBook.CLOSE(False)
		Catch ex As Exception
		End Try
		Try
			oExcel.Close()
		Catch ex As Exception
		End Try
	End Sub


	Private Sub btnok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		calculateValue()
		Me.Dispose()
	End Sub

	Private Sub checkAndCalculate(ByVal sender As System.Object, ByVal e As System.EventArgs)
		calculateValue()
	End Sub

	Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

		' Accepts only digits, a period and backspace (character code 8); any other key is
		' dropped.
		If Not (((e.KeyChar >= "0" And e.KeyChar <= "9") Or e.KeyChar = "." Or Asc(e.KeyChar) = 8)) Then
			e.Handled = True
		End If

	End Sub


	''' <summary>
	''' Puts each answer in place of its quoted key, writes "=" plus the result into cell A1 and
	''' reads back the computed value. An empty answer counts as 0. A combo answer is the ID of the
	''' StringTbl row whose Display_String matches the selected text. Example: 'Q1'+'Q2'*2 with Q1=3
	''' and Q2 empty becomes =3+0*2, shown as "Value : 3".
	''' </summary>
	Private Sub calculateValue()
		Dim sTemp As String
		Dim lTextCounter As Integer = 0
		Dim lComboCounter As Integer = 0
        Dim sValue As String = "0"
		' Removing every space keeps the quoted tokens contiguous for the Replace calls below.
		sTemp = msFormula.Replace(" ", "")
		Dim kp As Int32
		For kp = 0 To mlblQuestions.Length - 1
			sValue = "0"
			Select Case mhtAnsType(mlblQuestions(kp).Text)
				Case "CB", "SCB", "RB", "SRB"
					If Not mcmbQuestions(lComboCounter).Text = "" Then
						' Single quotes are doubled to escape them inside the DataTable filter
						' literal.
						sValue = CStr(gdtsDSetQuestions.Tables("StringTbl").Select("Display_String='" & mcmbQuestions(lComboCounter).Text.Replace("'", "''") & "'")(0).Item("ID"))
					End If
					sTemp = sTemp.Replace("'" & mlblQuestions(kp).Text & "'", sValue)
					lComboCounter = lComboCounter + 1
				Case Else
					If mtxtQuestions(lTextCounter).Text.Length > 0 Then
                        sValue = mtxtQuestions(lTextCounter).Text
					End If
					sTemp = sTemp.Replace("'" & mlblQuestions(kp).Text & "'", sValue)
					lTextCounter = lTextCounter + 1
			End Select
        Next
        Dim sResult As String = ""
        Try
            Dim sExcelFormula As String = "" 'var to store formula with "="

            sExcelFormula = "=" + sTemp.Trim
            xlWorkSheet.Cells(1, 1).value = sExcelFormula
            sResult = CStr(xlWorkSheet.Cells(1, 1).value)

            lblValue.Text = "Value : " & sResult
        Catch ex As Exception
            lblValue.Text = "Value : "
            showMsg(MessageStrings.Invalid_Formula)
        End Try
    End Sub

	''' <summary>
	''' Appends a label at (X, Y) and moves Y to just below it plus the gap Z.
	''' </summary>
	Private Sub setLabel(ByRef X As Int32, ByRef Y As Int32, ByRef Z As Int32, ByVal sQuestionNo As String)
		If mlblQuestions Is Nothing Then
			ReDim Preserve mlblQuestions(0)
		Else
			ReDim Preserve mlblQuestions(mlblQuestions.Length)
		End If
		mlblQuestions(mlblQuestions.Length - 1) = New Label()
		mlblQuestions(mlblQuestions.Length - 1).AutoSize = True
		mlblQuestions(mlblQuestions.Length - 1).Location = New Point(X, Y)
		mlblQuestions(mlblQuestions.Length - 1).Text = sQuestionNo
		Me.Controls.Add(mlblQuestions(mlblQuestions.Length - 1))
		Y = mlblQuestions(mlblQuestions.Length - 1).Top + mlblQuestions(mlblQuestions.Length - 1).Height + Z
	End Sub

	Private Sub setTextBox()
		If mtxtQuestions Is Nothing Then
			ReDim Preserve mtxtQuestions(0)
		Else
			ReDim Preserve mtxtQuestions(mtxtQuestions.Length)
		End If
		mtxtQuestions(mtxtQuestions.Length - 1) = New TextBox()
		SetControlsProp(mtxtQuestions(mtxtQuestions.Length - 1))
		mtxtQuestions(mtxtQuestions.Length - 1).Text = ""
		Me.Controls.Add(mtxtQuestions(mtxtQuestions.Length - 1))
		' Each text change recalculates the formula immediately.
		AddHandler mtxtQuestions(mtxtQuestions.Length - 1).TextChanged, AddressOf checkAndCalculate
		AddHandler mtxtQuestions(mtxtQuestions.Length - 1).KeyPress, AddressOf TextBox_KeyPress
	End Sub

	Private Sub SetComboBox()
		If mcmbQuestions Is Nothing Then
			ReDim Preserve mcmbQuestions(0)
		Else
			ReDim Preserve mcmbQuestions(mcmbQuestions.Length)
		End If
		mcmbQuestions(mcmbQuestions.Length - 1) = New ComboBox()
		' DropDownList restricts the text to the loaded items, which is what the ID lookup in
		' calculateValue matches against.
		mcmbQuestions(mcmbQuestions.Length - 1).DropDownStyle = ComboBoxStyle.DropDownList
		SetControlsProp(mcmbQuestions(mcmbQuestions.Length - 1))
		mcmbQuestions(mcmbQuestions.Length - 1).Text = ""
		Me.Controls.Add(mcmbQuestions(mcmbQuestions.Length - 1))
		AddHandler mcmbQuestions(mcmbQuestions.Length - 1).SelectedIndexChanged, AddressOf checkAndCalculate
	End Sub

	''' <summary>
	''' Str_ID holds a comma list of StringTbl IDs. IDs with no matching row are skipped.
	''' </summary>
	Private Sub fill_combo(ByVal sKey As String, ByRef cmb As ComboBox)
		cmb.Items.Clear()
		Dim dr As DataRow = gdtsDSetQuestions.Tables("Question").Select("Key='" & sKey & "'")(0)
		Dim arrStringId() As String = Split(dr.Item("Str_ID").ToString, ",")
		If arrStringId.Length > 0 Then
			Dim sResult() As DataRow
			For Each sID As String In arrStringId
				sResult = gdtsDSetQuestions.Tables("StringTbl").Select("ID=" & sID)
				If sResult.Length > 0 Then
					cmb.Items.Add(sResult(0).Item("Display_String").ToString)
				End If
			Next
		End If
	End Sub

	''' <summary>
	''' Must run after setLabel, since it lines the control up with the newest label. The control
	''' gets the label's top and height and starts 3 px to its right. Example: label left 10, width
	''' 20, form width 300 gives left 33 and width 255.
	''' </summary>
	Private Sub SetControlsProp(ByRef obj As Object)
		Dim iLblheight As Int32
		Dim iLblWidth As Int32 = mlblQuestions(mlblQuestions.Length - 1).Width
		iLblheight = mlblQuestions(mlblQuestions.Length - 1).Height
		Dim lbltop As Int32 = mlblQuestions(mlblQuestions.Length - 1).Top
		Dim llblLeft As Int32 = mlblQuestions(mlblQuestions.Length - 1).Left
		obj.Top = lbltop
		obj.Left = llblLeft + iLblWidth + 3
		obj.Width = Me.Width - iLblWidth - llblLeft - 15
		obj.Height = iLblheight
	End Sub

End Class
