' Exposes grid and chart helpers as public module methods that each forward their arguments
' unchanged to UIHelper.DevExpressGrid and return its result, keeping no state of their own. Grid
' helpers take a GridView or ColumnView plus, in most cases, a field name. Chart helpers take a
' ChartControl and also go through UIHelper.DevExpressGrid.
Imports System.Drawing.Imaging
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid.Views.Base

Namespace UIHelperExtensions
''' <summary>
''' Members of a VB module are shared, so callers that import the namespace can call these methods
''' without naming the module.
''' </summary>
Public Module RadUIExtensions

#Region " Datagrid "

    ''' <summary>
    ''' No check is made here that the field exists in the view. Handling of a missing field name is
    ''' left to UIHelper.DevExpressGrid.
    ''' </summary>
    Public Sub ApplyColumnEditor(gridView As GridView, fieldName As String, editor As RepositoryItem)
        UIHelper.DevExpressGrid.ApplyColumnEditor(gridView, fieldName, editor)
    End Sub

    Public Sub SetColumnSize(gridView As GridView, fieldName As String, width As Integer)
        UIHelper.DevExpressGrid.SetColumnSize(gridView, fieldName, width)
    End Sub

    Public Sub FormatColumnAsDate(gridView As GridView, fieldName As String)
        UIHelper.DevExpressGrid.FormatColumnAsDate(gridView, fieldName)
    End Sub

    Public Sub FormatColumnAsDateTime(gridView As GridView, fieldName As String)
        UIHelper.DevExpressGrid.FormatColumnAsDateTime(gridView, fieldName)
    End Sub

    Public Sub HideColumnIfExists(gridView As GridView, fieldName As String)
        UIHelper.DevExpressGrid.HideColumnIfExists(gridView, fieldName)
    End Sub

    ''' <summary>
    ''' Unlike the overload below, this one passes no caption.
    ''' </summary>
    Public Function AddReadonlyGridColumn(gridView As GridView, fieldName As String, visible As Boolean) As GridColumn
        Return UIHelper.DevExpressGrid.AddReadonlyGridColumn(gridView, fieldName, visible)
    End Function

    Public Function AddReadonlyGridColumn(gridView As GridView, fieldName As String, caption As String, visible As Boolean) As GridColumn
        Return UIHelper.DevExpressGrid.AddReadonlyGridColumn(gridView, fieldName, caption, visible)
    End Function

    ''' <summary>
    ''' All eight arguments are passed through in the same order, including both alignments and the
    ''' tooltip.
    ''' </summary>
    Public Function AddGridColumn(gridView As GridView, fieldName As String, caption As String, visible As Boolean, editable As Boolean, hAlignment As DevExpress.Utils.HorzAlignment, vAlignment As DevExpress.Utils.VertAlignment, tooltip As String) As GridColumn
        Return UIHelper.DevExpressGrid.AddGridColumn(gridView, fieldName, caption, visible, editable, hAlignment, vAlignment, tooltip)
    End Function

    Public Sub CopyGridViewToClipboard(gridView As GridView)
        UIHelper.DevExpressGrid.CopyGridViewToClipboard(gridView)
    End Sub

    ''' <summary>
    ''' Returns a data view for all filtered rows.
    ''' </summary>
    ''' <param name="view">The grid view of the filtered data.</param>
    ''' <returns>DataView</returns>
    Public Function GetFilteredData(view As ColumnView) As DataView
        Return UIHelper.DevExpressGrid.GetFilteredData(view)
    End Function

#End Region

#Region "Chart Control"

    ''' <summary>
    ''' Calls the single-argument GetImageFromChart overload. The method below passes an explicit
    ''' ImageFormat instead.
    ''' </summary>
    Public Function GenerateImage(chart As ChartControl) As Image
        Return UIHelper.DevExpressGrid.GetImageFromChart(chart)
    End Function

    Public Function GetImageFromChart(chart As ChartControl, imageFormat As ImageFormat) As Image
        Return UIHelper.DevExpressGrid.GetImageFromChart(chart, imageFormat)
    End Function

    ''' <summary>
    ''' The name differs from its target: this method calls CopyChartToClipboard, so the copied
    ''' content is whatever that method builds from the chart.
    ''' </summary>
    Public Sub CopyImageToClipboard(chart As ChartControl)
        UIHelper.DevExpressGrid.CopyChartToClipboard(chart)
    End Sub

#End Region

End Module
End Namespace
