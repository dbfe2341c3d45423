' Localizes FrmSelectIUS by reading a language XML document from GetLanguageFile and looking up
' each caption by key with GetLngString. ApplyLanguageSettings fills labels, tab texts, the
' checkbox, list view column headers and button tooltips, then applies right-to-left layout when
' RTL is set. SetLngBasedGridColHeader does the same for the band 0 column captions of a subgroup
' grid passed in by the caller. Each method fetches its own language document, so either can run
' without the other. The file also declares the delegate signature for passing a question's values
' between screens, and a fixed numbering of aggregate types.
#Region "Imports"

Imports System.Windows.Forms
Imports System.Data
Imports Infragistics.Win.UltraWinGrid
Imports GaltaRio.Lib.DI_LibRTL
Imports System.Xml

#End Region

Partial Public Class FrmSelectIUS
    Inherits RTLForm


    '------------------------Friend WithEVents for others not including in any panel---------

   '---------------------------Sub Group Grid-----------

#Region "Deletaget Declaration"

    'Delegates to pass between screens
    Public Delegate Sub PassValuesEventHandler(ByVal IndicatorName As String, _
            ByVal IndicatorGid As String, ByVal UnitName As String, _
            ByVal UnitGid As String, ByVal SubgroupName As String, _
            ByVal Subgroupgid As String, ByVal HeaderText As String, ByVal QuestionText As String, ByVal Type As String, _
            ByVal bMultiTypeQuestion As Boolean, ByVal iheaderID As Integer, ByVal sQuestionNo As String, ByVal str_ID As String, _
            ByVal QNumber As String, ByVal sDataValue As String, ByVal bRequired As Boolean, ByVal sMaxValue As String, _
            ByVal sMinValue As String, ByVal sDefaultValue As String, ByVal sGrid_ID As String)
    'End Declaration
#End Region

#Region "Aggregate Enum"
    ''' <summary>
    ''' The values are set explicitly, so each member keeps its integer, from SUM = 0 to
    ''' COMPOSITE_INDEX = 4, even if the members are reordered.
    ''' </summary>
    Private Enum meAggregateType
        'diagnostic formula aggregate type
        SUM = 0
        AVG = 1
        COUNT = 2
        PERCENT = 3
        COMPOSITE_INDEX = 4
    End Enum
#End Region
    ''' <summary>
    ''' calls the functions that populate the form 
    ''' according to the language selected
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ApplyLanguageSettings()
        ' One ToolTip instance serves every button set below, and each SetToolTip call registers
        ' the text for one control.
        Dim toolTip As New ToolTip
        Dim xmlDoc As XmlDocument = New XmlDocument
        ' The document is loaded once and reused for every key lookup in this method rather than
        ' reloaded per caption.
        xmlDoc = GetLanguageFile()

        ' Lookups go by key, so several controls can share one text: lblFormula and Label1 both
        ' use DX_FG_FORMULA.
        lblColumns.Text = GetLngString(xmlDoc, "COLUMNS")
        lblRows.Text = GetLngString(xmlDoc, "ROWS")
        lblAggType.Text = GetLngString(xmlDoc, "DX_FG_AGG_TYPE")
        lblDecimal.Text = GetLngString(xmlDoc, "DECIMALPLACES")
        lblDefaultValue.Text = GetLngString(xmlDoc, "DX_FG_DEFAULT_VALUE")
        lblFormula.Text = GetLngString(xmlDoc, "DX_FG_FORMULA")
        LblHead.Text = GetLngString(xmlDoc, "DX_FG_HEAD")
        LblIndicator.Text = GetLngString(xmlDoc, "INDICATOR")
        lblMaximum.Text = GetLngString(xmlDoc, "MAX")
        lblMaxScale.Text = GetLngString(xmlDoc, "SCALE_MAX")
        lblMinimum.Text = GetLngString(xmlDoc, "MIN")
        lblMinScale.Text = GetLngString(xmlDoc, "SCALE_MIN")
        lblOptions.Text = GetLngString(xmlDoc, "OPTIONS")
        LblQuestionNumber.Text = GetLngString(xmlDoc, "DX_FG_QUE_NO")
        LblSubgroup.Text = GetLngString(xmlDoc, "SUBGROUP")
        LblText.Text = GetLngString(xmlDoc, "DX_FG_TEXT")
        LblType.Text = GetLngString(xmlDoc, "TYPE")
        LblUnit.Text = GetLngString(xmlDoc, "UNIT")

        Label1.Text = GetLngString(xmlDoc, "DX_FG_FORMULA")
        tb1.Text = GetLngString(xmlDoc, "NUMERATOR")
        tb2.Text = GetLngString(xmlDoc, "DENOMINATOR")
        tbIndices.Text = GetLngString(xmlDoc, "DX_FG_INDICES")
        tbScale.Text = GetLngString(xmlDoc, "MAP_SCALE")
        tbWeight.Text = GetLngString(xmlDoc, "DX_FG_WEIGHT")

        chkRequired.Text = GetLngString(xmlDoc, "DX_FG_MANDATORY_QUE")

        ' Headers 1 and 3 share the OPTIONS key, and headers 2, 4 and 5 share DX_FG_QUESTIONS, so
        ' one translated string changes all of them.
        ColumnHeader1.Text = GetLngString(xmlDoc, "OPTIONS")
        ColumnHeader2.Text = GetLngString(xmlDoc, "DX_FG_QUESTIONS")
        ColumnHeader3.Text = GetLngString(xmlDoc, "OPTIONS")
        ColumnHeader4.Text = GetLngString(xmlDoc, "DX_FG_QUESTIONS")
        ColumnHeader5.Text = GetLngString(xmlDoc, "DX_FG_QUESTIONS")

        toolTip.SetToolTip(BtnApply, GetLngString(xmlDoc, "APPLY"))
        toolTip.SetToolTip(BtnCancel, GetLngString(xmlDoc, "CANCEL"))
        toolTip.SetToolTip(btnDelete, GetLngString(xmlDoc, "DELETE"))
        toolTip.SetToolTip(btnok, GetLngString(xmlDoc, "OK"))
        toolTip.SetToolTip(btnValidate, GetLngString(xmlDoc, "VALIDATE"))
        ' Both browse buttons show the same BROWSE tooltip.
        toolTip.SetToolTip(btnColumns, GetLngString(xmlDoc, "BROWSE"))
        toolTip.SetToolTip(btnRows, GetLngString(xmlDoc, "BROWSE"))
        toolTip.SetToolTip(BtnNew, GetLngString(xmlDoc, "DX_FG_MANAGE_OPTIONS"))

        ' Mirrored takes RTL directly, so these list views are set either way: mirrored when RTL
        ' is True and unmirrored when False.
        lvwOptions.Mirrored = RTL
        lvwQuestions.Mirrored = RTL
        lvwAggOptions.Mirrored = RTL
        lvwAggQuestions.Mirrored = RTL
        lvwCompositeIndices.Mirrored = RTL

        ' The settings in this block run only when RTL is True, and nothing here sets them back to
        ' No, so a control already switched stays right-to-left.
        If RTL Then

            cmbHeader.RightToLeft = Windows.Forms.RightToLeft.Yes
            CmbType.RightToLeft = Windows.Forms.RightToLeft.Yes
            cmbAggType.RightToLeft = Windows.Forms.RightToLeft.Yes
            CmbIndicator.RightToLeft = Windows.Forms.RightToLeft.Yes
            cmbPercType.RightToLeft = Windows.Forms.RightToLeft.Yes
            CmbSub.RightToLeft = Windows.Forms.RightToLeft.Yes
            CmbUnit.RightToLeft = Windows.Forms.RightToLeft.Yes

            numColumns.RightToLeft = Windows.Forms.RightToLeft.Yes
            numRows.RightToLeft = Windows.Forms.RightToLeft.Yes
            numMaxScale.RightToLeft = Windows.Forms.RightToLeft.Yes
            numMinScale.RightToLeft = Windows.Forms.RightToLeft.Yes

            txtDefaultValue.RightToLeft = Windows.Forms.RightToLeft.Yes
            txtMaximum.RightToLeft = Windows.Forms.RightToLeft.Yes
            txtMinimum.RightToLeft = Windows.Forms.RightToLeft.Yes
            TxtText.RightToLeft = Windows.Forms.RightToLeft.Yes
            txtAggFormula.RightToLeft = Windows.Forms.RightToLeft.Yes
            txtFormula.RightToLeft = Windows.Forms.RightToLeft.Yes
            txtQuestionNumber.RightToLeft = Windows.Forms.RightToLeft.Yes

            ' RTL is always True inside this block, so these three panels always end up mirrored
            ' here.
            PnlSubgroupGrid.Mirrored = RTL
            pnlOthers.Mirrored = RTL
            Panel3.Mirrored = RTL

        End If

    End Sub

    ''' <summary>
    ''' Sets the language for headers of the grid
    ''' according to selected language
    ''' </summary>
    ''' <param name="GrdSubGroup">Takes the Subgroup Grid as a parameter</param>
    ''' <remarks></remarks>
    Private Sub SetLngBasedGridColHeader(ByRef GrdSubGroup As UltraGrid)

        ' The language document is fetched again so this method does not depend on
        ' ApplyLanguageSettings having run first.
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc = GetLanguageFile()

        ' Band 0 must contain columns keyed Default_Value and Name, because they are addressed by
        ' key without a check.
        GrdSubGroup.DisplayLayout.Bands(0).Columns("Default_Value").Header.Caption = GetLngString(xmlDoc, "DX_FG_DEFAULT_VALUE")
        GrdSubGroup.DisplayLayout.Bands(0).Columns("Name").Header.Caption = GetLngString(xmlDoc, "OPTIONS")
        ' The Subgroup caption is only translated while that column is visible, so a hidden
        ' Subgroup column keeps its current caption.
        If ((GrdSubGroup.DisplayLayout.Bands(0).Columns("Subgroup").Hidden = False)) Then
            GrdSubGroup.DisplayLayout.Bands(0).Columns("Subgroup").Header.Caption = GetLngString(xmlDoc, "SUBGROUP")
        End If

    End Sub


    Private Sub mdtbGridTable_ColumnChanged(ByVal sender As Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles mdtbGridTable.ColumnChanged

    End Sub

End Class
