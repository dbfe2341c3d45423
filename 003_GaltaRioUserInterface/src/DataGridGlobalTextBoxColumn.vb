' Draws and edits a DataGrid text cell and lets the owner decide, through the CheckCellGlobal
' event, whether each cell is shown as disabled and which font it uses. Paint measures the wrapped
' text and grows the row to fit, using reflection on the grid's row objects that GetHeightList
' collects. Edit raises the same event and opens the editor only for enabled cells, unless the
' column was built for colour changes only. dg is set only in Paint, so GetHeightList has no
' effect before the first paint.
Option Strict On
Option Explicit On 
Imports System.Collections
Imports System.Reflection
Imports System.Windows.Forms

Public Class DataGridGlobalTextBoxColumn
    Inherits DataGridTextBoxColumn

    ''' <summary>
    ''' Column index reported to CheckCellGlobal handlers; it is not used to read cell values.
    ''' </summary>
    Private _col As Integer
    ''' <summary>
    ''' When true, Edit opens the editor even for cells the handler disables, so only the text
    ''' colour changes.
    ''' </summary>
    Private _chgClrOnly As Boolean = False
    ''' <summary>
    ''' Row objects of the grid, indexed by the rowNum that Paint receives.
    ''' </summary>
    Private arHeights As ArrayList

    Private WithEvents dg As DataGrid
    Private mDrawTxt As New StringFormat

    Public Sub New(ByVal column As Integer, Optional ByVal ChangeClrOnly As Boolean = False)
        MyBase.New()

        _col = column
        _chgClrOnly = ChangeClrOnly
    End Sub

    Public Delegate Sub GlobalCellEventHandler(ByVal sender As Object, ByVal e As DataGridEnableEventArgs)

    'New event handler for Disable cell or Cell Formatting.
    Public Event CheckCellGlobal As GlobalCellEventHandler

    Protected Overloads Overrides Sub Paint(ByVal g As Graphics, _
        ByVal bounds As Rectangle, ByVal source As CurrencyManager, _
        ByVal rowNum As Integer, ByVal backBrush As Brush, _
        ByVal foreBrush As Brush, ByVal alignToRight As Boolean)

        ' A Static local in an instance method is kept per instance, so each column fetches the
        ' grid and row list on its own first paint.
        Static bSizeUpdated As Boolean = False

        If bSizeUpdated = False Then
            dg = Me.DataGridTableStyle.DataGrid
            GetHeightList()
        End If

        g.FillRectangle(backBrush, bounds)

        Dim curText As String = _
            GetColumnValueAtRow(source, rowNum).ToString
        Dim tmpEvent As DataGridEnableEventArgs
        Dim bEnable As Boolean

        'Drawing
        Dim lBounds As New RectangleF(bounds.X, bounds.Y, bounds.Width, bounds.Height)
        lBounds.Inflate(0, -1)

        Dim stringSize As SizeF = _
            g.MeasureString(curText, Me.TextBox.Font, Me.Width, mDrawTxt)

        ' For example, a measured height of 28.4 gives 33.4, which becomes 33. If the row is 22
        ' high, it is set to 36.
        Dim rowHeight As Integer = CType(stringSize.Height + 5, Integer)

        Dim currentHeight As Integer
        Dim pi As PropertyInfo
        Try
            ' Height is read and written through reflection. A missing list or an out-of-range
            ' rowNum ends in the Catch, which rebuilds the list for the next paint.
            pi = arHeights(rowNum).GetType().GetProperty("Height")
            currentHeight = CInt(pi.GetValue(arHeights(rowNum), Nothing))

            If rowHeight > currentHeight Then
                pi.SetValue(arHeights(rowNum), rowHeight + 3, Nothing)
                Dim sz As Size = dg.Size
                ' Shrinking the grid by one pixel and then restoring its size makes it lay out its
                ' rows again with the new height.
                dg.Size = New Size(sz.Width - 1, sz.Height - 1)
                dg.Size = sz
            End If

        Catch
            GetHeightList()
        End Try
        bEnable = True
        Dim rBrush As New SolidBrush(AppGeneral.goGlobalColor)

        tmpEvent = New DataGridEnableEventArgs(rowNum, _col, bEnable)

        RaiseEvent CheckCellGlobal(Me, tmpEvent)
        
        ' A disabled cell keeps its background, but its text is drawn in the global colour.
        If (tmpEvent.EnableValue = False) Then
            foreBrush = rBrush
        End If
        If (tmpEvent.ApplyCustomFont = True) Then
            ' The font is set on the column's editing TextBox, which Paint also uses to measure
            ' and draw, so it stays in effect for later cells.
            Me.TextBox.Font = tmpEvent.TextFont
        End If
        g.DrawString(curText, Me.TextBox.Font, foreBrush, lBounds, mDrawTxt)
        rBrush.Dispose()
        bSizeUpdated = True
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, _
         ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, _
         ByVal instantText As String, ByVal cellIsVisible As Boolean)

        Dim tmpEvent As DataGridEnableEventArgs
        Dim bEnable As Boolean
        bEnable = True
        tmpEvent = New DataGridEnableEventArgs(rowNum, _col, bEnable)

        RaiseEvent CheckCellGlobal(Me, tmpEvent)

        ' With colour-only mode, the handler's EnableValue affects only the drawing colour and
        ' never blocks editing.
        If (_chgClrOnly) Then
            MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
        Else
            If (tmpEvent.EnableValue = True) Then
                MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
            End If
        End If
        Me.TextBox.Multiline = True

        ' Reading the rows again after an edit on the last row keeps arHeights in step with the
        ' grid's rows.
        If rowNum = source.Count - 1 Then
            GetHeightList()
        End If

    End Sub

    Private Sub GetHeightList()

        Dim rowList As System.Array
        Dim mInfo As MethodInfo
        Try
            ' get_DataGridRows is looked up as a non-public getter on the grid; any failure leaves
            ' arHeights unchanged.
            mInfo = dg.GetType().GetMethod("get_DataGridRows", BindingFlags.IgnoreCase Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.FlattenHierarchy)
            rowList = CType(mInfo.Invoke(dg, Nothing), Array)

            arHeights = New ArrayList
            For Each varRow As Object In rowList
                ' Only rows whose ToString ends with DataGridRelationshipRow are kept.
                If varRow.ToString.EndsWith("DataGridRelationshipRow") Then
                    arHeights.Add(varRow)
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitializeComponent()

    End Sub

End Class

''' <summary>
''' The cell that DataGridGlobalTextBoxColumn asks about in CheckCellGlobal: the handler may turn
''' EnableValue off or give the cell its own font.
''' </summary>
Public Class DataGridEnableEventArgs
    Inherits EventArgs
    Public ReadOnly Row As Integer
    Public ReadOnly Column As Integer
    Public EnableValue As Boolean
    Public ApplyCustomFont As Boolean
    ''' <summary>
    ''' Read by Paint only when ApplyCustomFont is true.
    ''' </summary>
    Public TextFont As Font

    Public Sub New(ByVal iRow As Integer, ByVal iColumn As Integer, ByVal bEnableValue As Boolean)
        Row = iRow
        Column = iColumn
        EnableValue = bEnableValue
    End Sub
End Class
