' Holds the fields, constructor, disposal and control declarations for one part of a partial form
' class that derives from RTLForm. Most of its state is DataTables, several kept in two-slot
' arrays, along with string constants used as table names. It also holds references to other
' forms, declared WithEvents so their events can be handled here. The constructor first builds a
' clsExcel helper, then copies the application's right-to-left setting into Mirrored, and only
' then calls InitializeComponent to create the controls. Dispose releases the designer's component
' container before handing off to the base class.
Imports DI_LibRTL
Imports System
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Data
Imports System.Data.OleDb
Imports GaltaRio.Lib.DI_LibBDL
Imports GaltaRio.Lib.DI_LibSPL
Imports GaltaRio.Lib.DI_LibDAL
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop


Partial Public Class frmMapping
	Inherits GaltaRio.Lib.DI_LibRTL.RTLForm
    Private WithEvents frmsource As frmAddSource
    Private WithEvents frmArea As frmArea
    Private WithEvents frmTime As frmAddTime
    Private moDT_Indicator As DataTable 'Datatable for Indicator Combobox
    Private moDT_Unit As DataTable 'Datatable for Unit Combobox
    Private moDT_Subgroup As DataTable 'Datatable for Subgroup Combobox
    Private moDT_Source As DataTable 'Datatable for Source Combobox
    Private moBrush As SolidBrush
    ''' <summary>
    ''' Declaring an array with (1) in Visual Basic gives two elements, indexes 0 and 1, so each of
    ''' these arrays holds a pair of tables.
    ''' </summary>
    Private moDefaultDT(1) As DataTable
    Private msDBFilename As String = ""
    Private msHTMLFilename As String = ""
    Private moDT_Cols(1) As DataTable
    Private moDT_Rows(1) As DataTable
    Private moMappedDT_Cols(1) As DataTable
    Private moMappedDT_Rows(1) As DataTable
    Private moMapTypeDT_Cols(1) As DataTable
    Private moMapTypeDT_Rows(1) As DataTable
    Private moValueDT(1) As DataTable
    Private moSPOTable(1) As DataTable
    Private moBindColsDT As DataTable
    Private moBindRowsDT As DataTable
    Private moDT As DataTable
    ''' <summary>
    ''' Field initializers run inside every constructor call, right after MyBase.New, so each new
    ''' form starts an Excel application instance before the constructor body runs.
    ''' </summary>
    Private xlApp As Excel.Application = New Excel.ApplicationClass
    Private WithEvents moFrmImportMapping As frmImportMappingInfo
    Private msInvokedBY As String
    Private miMapRowNum, miMapColNum As Integer
    Private msTableIndex As String
    Private msTablePrefix As String
    Private msLngCode As String
    Private miDecimalFound As Integer
    ''' <summary>
    ''' The separator includes a space on each side, so splitting a joined string on it leaves no
    ''' stray spaces around the parts.
    ''' </summary>
    Private delimiter As String = " || "
    Private Const SPOTblName As String = "SPO_Table"
    Private Const OrgColTblName As String = "OriginalCol_Table"
    Private Const MappedColTblName As String = "MappedCol_Table"
    Private Const MapTypeColTblName As String = "MapTypeCol_Table"
    Private Const OrgRowTblName As String = "OriginalRow_Table"
    Private Const MappedRowTblName As String = "MappedRow_Table"
    Private Const MapTypeRowTblName As String = "MapTypeRow_Table"
	Private Const DefaultTblName As String = "DefaultValues_Table"
	Private Const BindColTblName As String = "BindColTable"
	Private Const BindRowTblName As String = "BindRowTable"
	''' <summary>
	''' One Dim line declares three Boolean fields, and each starts as False.
	''' </summary>
	Private mbDefault, mbRows, mbCols As Boolean
    Private WithEvents moFrmImportOptions As frmImpOption
	Private moXlApp As Object = New Object
	Private moExcel As clsExcel

    Public Sub New()
        MyBase.New()
        ' The helper and the Mirrored setting are both in place before InitializeComponent runs,
        ' so the designer code sees them already set.
        moExcel = New clsExcel(True)
        Me.Mirrored = AppGeneral.RTL

        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Disposing is False when cleanup comes from finalization, and the container is disposed
        ' only on an explicit Dispose. The base class Dispose runs in both cases.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods bind to these controls' events through Handles clauses.
    ''' </summary>
    Friend WithEvents cmbIndicator As System.Windows.Forms.ComboBox
    Friend WithEvents cmbUnit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSubgroup As System.Windows.Forms.ComboBox
	Friend WithEvents pnlRow1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlRow2 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents pnlCol1 As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnTime As System.Windows.Forms.Button
    Friend WithEvents pnlTop As GaltaRio.Lib.DI_LibRTL.RTLPanel
    Friend WithEvents btnSource As System.Windows.Forms.Button
    Friend WithEvents btnArea As System.Windows.Forms.Button
    Friend WithEvents txtArea As System.Windows.Forms.TextBox
    Friend WithEvents txtAreaId As System.Windows.Forms.TextBox
    Friend WithEvents cmbSource As System.Windows.Forms.ComboBox
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents chk1 As System.Windows.Forms.CheckBox
    Friend WithEvents ucDI5ToolBar As DI5_ToolBar.DI5_ToolBar
    Friend WithEvents chkColGid As System.Windows.Forms.CheckBox
    Friend WithEvents cmbTables As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblIndicator As System.Windows.Forms.Label
    Friend WithEvents lblSubgroup As System.Windows.Forms.Label
    Friend WithEvents lblDecimal As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
End Class
