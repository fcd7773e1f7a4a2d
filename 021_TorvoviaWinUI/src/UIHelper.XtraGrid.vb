' Helpers for DevExpress grid views that take a BaseView and pick the concrete type with TypeOf
' checks for GridView, CardView, LayoutView and BandedGridView before casting and forwarding.
' Unsupported types fall through to a neutral result such as False, 0, "" or Nothing. Column
' helpers look columns up by field name and return quietly when none is found.
' UIHelper.RestoreXtraGridLayout uses ActiveFilterString to save and restore the filter around a
' layout restore. There are also filtered-data, clipboard, date-formatting and summary-caption
' helpers.
Imports DevExpress.Utils
Imports DevExpress.XtraCharts
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Card
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports Torvovia.WinUI.Exporting
Imports System.IO

Partial Public Class UIHelper


    ''' <summary>
    ''' Groups the grid helpers under UIHelper.DevExpressGrid; all members are Shared, so no
    ''' instance is ever needed.
    ''' </summary>
    Public Class DevExpressGrid

#Region " DevExpress Grid Control and View CRUD "

#Region "General"

        ''' <summary>
        ''' Assigns a repository editor to the column bound to fieldName; an unknown field name does
        ''' nothing.
        ''' </summary>
        Public Shared Sub ApplyColumnEditor(ByVal gridView As GridView, ByVal fieldName As String, ByVal editor As DevExpress.XtraEditors.Repository.RepositoryItem)
            Dim column As GridColumn = gridView.Columns.ColumnByFieldName(fieldName)

            If column IsNot Nothing Then
                column.ColumnEdit = editor
            End If

        End Sub

        ''' <summary>
        ''' Sets the width of the column bound to fieldName; a missing column is ignored.
        ''' </summary>
        Public Shared Sub SetColumnSize(ByVal gridView As GridView, ByVal fieldName As String, ByVal width As Integer)
            Dim column As GridColumn = gridView.Columns.ColumnByFieldName(fieldName)

            If column IsNot Nothing Then
                column.Width = width
            End If

        End Sub

        ''' <summary>
        ''' The "d" format shows the short date pattern of the current culture.
        ''' </summary>
        Public Shared Sub FormatColumnAsDate(ByVal gridView As GridView, ByVal fieldName As String)
            Dim column As GridColumn = gridView.Columns.ColumnByFieldName(fieldName)

            If column IsNot Nothing Then
                With column.DisplayFormat
                    .FormatType = DevExpress.Utils.FormatType.DateTime
                    .FormatString = "d"
                End With
            End If

        End Sub

        ''' <summary>
        ''' The "g" format shows the short date followed by the short time, both in the current
        ''' culture's patterns.
        ''' </summary>
        Public Shared Sub FormatColumnAsDateTime(ByVal gridView As GridView, ByVal fieldName As String)
            Dim column As GridColumn = gridView.Columns.ColumnByFieldName(fieldName)

            If column IsNot Nothing Then

                With column.DisplayFormat
                    .FormatType = DevExpress.Utils.FormatType.DateTime
                    .FormatString = "g"
                End With
            End If

        End Sub

        ''' <summary>
        ''' Hides the column if there is one; no error when the field is absent.
        ''' </summary>
        Public Shared Sub HideColumnIfExists(ByVal gridView As GridView, ByVal fieldName As String)
            Dim column As GridColumn = gridView.Columns.ColumnByFieldName(fieldName)
            If column IsNot Nothing Then column.Visible = False
        End Sub

        ''' <summary>
        ''' vbNullString as caption keeps the default caption that AddField gives the column.
        ''' </summary>
        Public Shared Function AddReadonlyGridColumn(ByVal gridView As GridView, ByVal fieldName As String, ByVal visible As Boolean) As GridColumn
            Return AddReadonlyGridColumn(gridView, fieldName, vbNullString, visible)
        End Function

        Public Shared Function AddReadonlyGridColumn(ByVal gridView As GridView, ByVal fieldName As String, ByVal caption As String, ByVal visible As Boolean) As GridColumn

            ' Read-only column with near-aligned, vertically centred header text and no tooltip.
            Return AddGridColumn(gridView, fieldName, caption, visible, False, HorzAlignment.Near, VertAlignment.Center, "")

        End Function

        ''' <summary>
        ''' Adds a column bound to fieldName and returns it. The editable flag sets both AllowEdit
        ''' and ReadOnly. Merging, sorting and filtering are turned off. The header does not wrap
        ''' and uses the given alignments. An empty caption or tooltip keeps the column's default.
        ''' </summary>
        Public Shared Function AddGridColumn(ByVal gridView As GridView, ByVal fieldName As String, ByVal caption As String, _
                                             ByVal visible As Boolean, ByVal editable As Boolean, ByVal hAlignment As HorzAlignment, _
                                             ByVal vAlignment As VertAlignment, ByVal tooltip As String) As GridColumn

            Dim column As GridColumn = gridView.Columns.AddField(fieldName)
            If Not String.IsNullOrEmpty(caption) Then column.Caption = caption
            column.Visible = visible
            ' VB's <> treats Nothing like "", so a Nothing tooltip is also skipped.
            If tooltip <> "" Then column.ToolTip = tooltip

            With column.OptionsColumn
                .AllowEdit = editable
                .ReadOnly = Not editable
                .AllowMerge = DefaultBoolean.False
                .AllowSort = DefaultBoolean.False
            End With

            With column.OptionsFilter
                .AllowAutoFilter = False
                .AllowFilter = False
            End With

            With column.AppearanceHeader
                .TextOptions.WordWrap = WordWrap.NoWrap
                .TextOptions.HAlignment = hAlignment
                .TextOptions.VAlignment = vAlignment
            End With

            Return column
        End Function

        ''' <summary>
        ''' Copies every row of the view to the clipboard. Multi-select is switched on for the copy,
        ''' because SelectAll needs it, and switched back off afterwards if it was off. After
        ''' copying, only the row that was focused before is selected again.
        ''' </summary>
        Public Shared Sub CopyGridViewToClipboard(gridView As GridView)
            If gridView Is Nothing Then Return


            Dim wasMultiSelect As Boolean = gridView.OptionsSelection.MultiSelect

            If wasMultiSelect = False Then
                gridView.OptionsSelection.MultiSelect = True
            End If

            Dim originalFocusedRowHandle As Integer = gridView.FocusedRowHandle

            gridView.SelectAll()
            gridView.CopyToClipboard()
            ' Reselecting and refocusing the original row puts the user back where they were after
            ' SelectAll.
            gridView.SelectRow(originalFocusedRowHandle)
            gridView.FocusedRowHandle = originalFocusedRowHandle

            If wasMultiSelect = False Then
                gridView.OptionsSelection.MultiSelect = False
            End If
        End Sub

        ''' <summary>
        ''' Returns a DataView holding the rows that pass the view's active filter. When a filter is
        ''' active, its criteria are turned into a DataSet row-filter string and applied to a new
        ''' DataView over the underlying table. That DataView starts from the whole table and
        ''' carries only the grid's filter.
        ''' </summary>
        Public Shared Function GetFilteredData(ByVal view As DevExpress.XtraGrid.Views.Base.ColumnView) As DataView
            If view Is Nothing Then Return Nothing

            ' No filter, a disabled filter or an empty filter expression counts as unfiltered.
            If view.ActiveFilter Is Nothing OrElse Not view.ActiveFilterEnabled OrElse view.ActiveFilter.Expression = "" Then
                Return TryCast(view.DataSource, DataView)
            Else
                Dim dt As DataTable = Nothing
                If TypeOf view.DataSource Is DataTable Then
                    dt = TryCast(view.DataSource, DataTable)
                ElseIf TypeOf view.DataSource Is DataView Then
                    dt = TryCast(view.DataSource, DataView).Table
                End If

                If dt Is Nothing Then Return Nothing

                Dim dv As New DataView(dt)
                ' GetDataSetWhere turns the DevExpress criteria into a RowFilter expression that
                ' DataView understands.
                dv.RowFilter = DevExpress.Data.Filtering.CriteriaToWhereClauseHelper.GetDataSetWhere(view.ActiveFilterCriteria)
                Return dv
            End If

        End Function

        ''' <summary>Returns the value of a cell in the grid.  If null or DBNull then this method returns the ifNull parameter.</summary>
        Public Shared Function GetValueAs(Of T)(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal rowHandle As Integer, ByVal fieldName As String, ByVal ifNull As T) As T
            ' The raw value, or ifNull, is converted to T with CType. The ifNull value therefore
            ' has to be convertible to T as well.
            Return CType(GetValue(view, rowHandle, fieldName, ifNull), T)
        End Function

        ''' <summary>Returns the value of a cell in the grid.  If null or DBNull then this method returns the ifNull parameter.</summary>
        Public Shared Function GetValue(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal rowHandle As Integer, ByVal fieldName As String, ByVal ifNull As Object) As Object
            If view Is Nothing Then Throw New ArgumentNullException("view")
            Dim o As Object = ifNull

            If TypeOf view Is GridView Then
                o = CType(view, GridView).GetRowCellValue(rowHandle, fieldName)
            ElseIf TypeOf view Is CardView Then
                o = CType(view, CardView).GetRowCellValue(rowHandle, fieldName)
            ElseIf TypeOf view Is LayoutView Then
                o = CType(view, LayoutView).GetRowCellValue(rowHandle, fieldName)
            ElseIf TypeOf view Is BandedGridView Then
                o = CType(view, BandedGridView).GetRowCellValue(rowHandle, fieldName)
            End If

            If o Is Nothing OrElse IsDBNull(o) Then
                o = ifNull
            End If

            Return o

        End Function

        ''' <summary>Returns the value of a cell in the grid.  If null or DBNull then this method returns the ifNull parameter.</summary>
        Public Shared Function GetValue(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal rowHandle As Integer, ByVal column As GridColumn, ByVal ifNull As Object) As Object
            ' Delegates using the column's FieldName.
            Return GetValue(view, rowHandle, column.FieldName, ifNull)
        End Function

        ''' <summary>
        ''' Returns true if the row is not a hidden/system row and exists yes
        ''' </summary>
        ''' <remarks>This method assumes the current row selected to be checked is the focused row.</remarks>
        Public Shared Function IsValidDataRow(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As Boolean
            ' Checks the focused row; FocusedRowHandle returns 0 for unsupported view types.
            If view Is Nothing Then Throw New ArgumentNullException("view")
            Return IsValidDataRow(view, FocusedRowHandle(view))
        End Function

        ''' <summary>
        ''' Returns true if the row is not a hidden/system row and exists yes
        ''' </summary>
        Public Shared Function IsValidDataRow(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal rowHandle As Integer) As Boolean
            ' An empty view is rejected before IsDataRow, so a handle is never tested against a
            ' view with no data rows.
            If view Is Nothing Then Throw New ArgumentNullException("view")
            If view.DataRowCount = 0 Then Return False
            Return IsDataRow(view, rowHandle)
        End Function

        ''' <summary>
        ''' Number of selected rows for the supported view types, or 0 for others.
        ''' </summary>
        Public Shared Function SelectedRowsCount(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As Integer
            If view Is Nothing Then Throw New ArgumentNullException("view")
            Dim p As Integer = 0

            If TypeOf view Is GridView Then
                p = CType(view, GridView).SelectedRowsCount
            ElseIf TypeOf view Is CardView Then
                p = CType(view, CardView).SelectedRowsCount
            ElseIf TypeOf view Is LayoutView Then
                p = CType(view, LayoutView).SelectedRowsCount
            ElseIf TypeOf view Is BandedGridView Then
                p = CType(view, BandedGridView).SelectedRowsCount
            End If

            Return p
        End Function

        ''' <summary>
        ''' The focused row handle for the supported types. Other types return 0, which is also a
        ''' valid first-row handle.
        ''' </summary>
        Public Shared Function FocusedRowHandle(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As Integer
            If view Is Nothing Then Throw New ArgumentNullException("view")
            Dim p As Integer = 0

            If TypeOf view Is GridView Then
                p = CType(view, GridView).FocusedRowHandle
            ElseIf TypeOf view Is CardView Then
                p = CType(view, CardView).FocusedRowHandle
            ElseIf TypeOf view Is LayoutView Then
                p = CType(view, LayoutView).FocusedRowHandle
            ElseIf TypeOf view Is BandedGridView Then
                p = CType(view, BandedGridView).FocusedRowHandle
            End If

            Return p
        End Function

        ''' <summary>
        ''' Column collection of the supported view types; Nothing for a Nothing or unsupported
        ''' view.
        ''' </summary>
        Public Shared Function Columns(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As GridColumnCollection
            If view Is Nothing Then Return Nothing
            If TypeOf view Is GridView Then
                Return CType(view, GridView).Columns
            ElseIf TypeOf view Is CardView Then
                Return CType(view, CardView).Columns
            ElseIf TypeOf view Is LayoutView Then
                Return CType(view, LayoutView).Columns
            ElseIf TypeOf view Is BandedGridView Then
                Return CType(view, BandedGridView).Columns

            End If

            Return Nothing

        End Function

        ''' <summary>
        ''' IsDataRow of the concrete view. TypeOf is False for Nothing, so a Nothing view returns
        ''' False without throwing.
        ''' </summary>
        Public Shared Function IsDataRow(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal rowHandle As Integer) As Boolean

            If TypeOf view Is GridView Then
                Return CType(view, GridView).IsDataRow(rowHandle)
            ElseIf TypeOf view Is CardView Then
                Return CType(view, CardView).IsDataRow(rowHandle)
            ElseIf TypeOf view Is LayoutView Then
                Return CType(view, LayoutView).IsDataRow(rowHandle)
            ElseIf TypeOf view Is BandedGridView Then
                Return CType(view, BandedGridView).IsDataRow(rowHandle)
            End If

            Return False

        End Function

        ''' <summary>
        ''' Selects the inclusive handle range startRowHandle to endRowHandler on grid-style views.
        ''' </summary>
        Public Shared Sub SelectRows(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView, ByVal startRowHandle As Integer, ByVal endRowHandler As Integer)
            If TypeOf view Is GridView Then
                CType(view, GridView).SelectRows(startRowHandle, endRowHandler)
            ElseIf TypeOf view Is CardView Then
            ElseIf TypeOf view Is LayoutView Then
            ElseIf TypeOf view Is BandedGridView Then
                CType(view, BandedGridView).SelectRows(startRowHandle, endRowHandler)
            End If
        End Sub

        ''' <summary>
        ''' Only grid-style views have a group panel. Other types read as False, and setting the
        ''' property on them does nothing.
        ''' </summary>
        Public Shared Property ShowGroupPanel(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As Boolean
            Get
                If TypeOf view Is GridView Then
                    Return CType(view, GridView).OptionsView.ShowGroupPanel
                ElseIf TypeOf view Is BandedGridView Then
                    Return CType(view, BandedGridView).OptionsView.ShowGroupPanel
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                If TypeOf view Is GridView Then
                    CType(view, GridView).OptionsView.ShowGroupPanel = value
                ElseIf TypeOf view Is BandedGridView Then
                    CType(view, BandedGridView).OptionsView.ShowGroupPanel = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The active filter as a string. A Nothing view or unsupported type reads as "", and
        ''' setting it on one is ignored. UIHelper.RestoreXtraGridLayout reads this before a layout
        ''' restore and writes it back afterwards.
        ''' </summary>
        Public Shared Property ActiveFilterString(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As String
            Get
                If view Is Nothing Then Return ""
                If TypeOf view Is GridView Then
                    Return CType(view, GridView).ActiveFilterString
                ElseIf TypeOf view Is CardView Then
                    Return CType(view, CardView).ActiveFilterString
                ElseIf TypeOf view Is LayoutView Then
                    Return CType(view, LayoutView).ActiveFilterString
                ElseIf TypeOf view Is BandedGridView Then
                    Return CType(view, BandedGridView).ActiveFilterString
                Else
                    Return ""
                End If
            End Get
            Set(ByVal value As String)
                If view Is Nothing Then Exit Property
                If TypeOf view Is GridView Then
                    CType(view, GridView).ActiveFilterString = value
                ElseIf TypeOf view Is CardView Then
                    CType(view, CardView).ActiveFilterString = value
                ElseIf TypeOf view Is LayoutView Then
                    CType(view, LayoutView).ActiveFilterString = value
                ElseIf TypeOf view Is BandedGridView Then
                    CType(view, BandedGridView).ActiveFilterString = value
                End If
            End Set
        End Property


        ''' <summary>
        ''' Multi-select flag on the view's selection options. Unsupported types read as False and
        ''' ignore writes.
        ''' </summary>
        Public Shared Property AllowMultiSelect(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As Boolean
            Get
                If TypeOf view Is GridView Then
                    Return CType(view, GridView).OptionsSelection.MultiSelect
                ElseIf TypeOf view Is CardView Then
                    Return CType(view, CardView).OptionsSelection.MultiSelect
                ElseIf TypeOf view Is LayoutView Then
                    Return CType(view, LayoutView).OptionsSelection.MultiSelect
                ElseIf TypeOf view Is BandedGridView Then
                    Return CType(view, BandedGridView).OptionsSelection.MultiSelect
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                If TypeOf view Is GridView Then
                    CType(view, GridView).OptionsSelection.MultiSelect = value
                ElseIf TypeOf view Is CardView Then
                    CType(view, CardView).OptionsSelection.MultiSelect = value
                ElseIf TypeOf view Is LayoutView Then
                    CType(view, LayoutView).OptionsSelection.MultiSelect = value
                ElseIf TypeOf view Is BandedGridView Then
                    CType(view, BandedGridView).OptionsSelection.MultiSelect = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Auto-filter row visibility on grid-style views only; other types read as False and
        ''' ignore writes.
        ''' </summary>
        Public Shared Property ShowAutoFilterRow(ByVal view As DevExpress.XtraGrid.Views.Base.BaseView) As Boolean
            Get
                If TypeOf view Is GridView Then
                    Return CType(view, GridView).OptionsView.ShowAutoFilterRow
                ElseIf TypeOf view Is BandedGridView Then
                    Return CType(view, BandedGridView).OptionsView.ShowAutoFilterRow
                End If
                Return False
            End Get
            Set(ByVal value As Boolean)
                If TypeOf view Is GridView Then
                    CType(view, GridView).OptionsView.ShowAutoFilterRow = value
                ElseIf TypeOf view Is BandedGridView Then
                    CType(view, BandedGridView).OptionsView.ShowAutoFilterRow = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Makes the date editor treat Constants.EmptyDateValue as null, so cells holding that
        ''' value display as empty.
        ''' </summary>
        Public Shared Sub FormatDateColumnEmptyValues(ByVal columnEdit As RepositoryItemDateEdit)
            columnEdit.NullDate = Torvovia.Interfaces.Constants.EmptyDateValue
        End Sub

        ''' <summary>
        ''' Replaces the column's editor with a new RepositoryItemDateEdit set up for empty dates.
        ''' An unknown column name leaves the view unchanged.
        ''' </summary>
        Public Shared Sub FormatDateColumnEmptyValues(ByVal view As GridView, ByVal columnName As String)
            If view.Columns(columnName) Is Nothing Then Exit Sub
            Dim rep As New RepositoryItemDateEdit : view.Columns(columnName).ColumnEdit = rep : FormatDateColumnEmptyValues(rep)
        End Sub

        Public Shared Sub HideGridColumn(ByVal view As GridView, ByVal fieldName As String)
            SetColumnVisibility(view, fieldName, False)
        End Sub

        Public Shared Sub ShowGridColumn(ByVal view As GridView, ByVal fieldName As String)
            SetColumnVisibility(view, fieldName, True)
        End Sub

        ''' <summary>
        ''' Shows or hides the column bound to fieldName; a Nothing view or missing column is
        ''' ignored.
        ''' </summary>
        Public Shared Sub SetColumnVisibility(ByVal view As GridView, ByVal fieldName As String, ByVal visible As Boolean)
            If view Is Nothing Then Exit Sub
            Dim column As GridColumn = view.Columns().ColumnByFieldName(fieldName)
            If column IsNot Nothing Then
                column.Visible = visible
                column = Nothing
            End If
        End Sub

#End Region 'General

#End Region 'Devexpress Grid Control CRUDS

#Region " Devexpress Grid Chart Functions "

        ' Devexpress charts come with a very useful Export To Image method. 
        ' This method writes the chart image directly to a stream or file.
        ' so its better with one or two lines of code to extract an image from a chart object in memory with the two methods below 
        Public Shared Function GetImageFromChart(ByVal chart As ChartControl) As System.Drawing.Image
            ' PNG is the default format.
            Return GetImageFromChart(chart, System.Drawing.Imaging.ImageFormat.Png)
        End Function

        ''' <summary>
        ''' Same method as UIHelper.GetImageFromChart. The decoded image is copied into a new Bitmap
        ''' before the stream and the decoded image are disposed, and the caller owns the returned
        ''' image.
        ''' </summary>
        Public Shared Function GetImageFromChart(ByVal chart As ChartControl, ByVal imageFormat As System.Drawing.Imaging.ImageFormat) As System.Drawing.Image

            Using imageStream As New MemoryStream
                chart.ExportToImage(imageStream, imageFormat)
                imageStream.Seek(0, SeekOrigin.Begin)
                Dim returnimage As System.Drawing.Image
                Using streamImage As System.Drawing.Image = System.Drawing.Image.FromStream(imageStream)
                    returnimage = New System.Drawing.Bitmap(streamImage)
                End Using
                imageStream.Close()
                Return returnimage
            End Using
        End Function
        ''' <summary>
        ''' Puts the chart on the clipboard as a bitmap, then disposes the local copy.
        ''' </summary>
        Public Shared Sub CopyChartToClipboard(ByVal chart As ChartControl)
            Using c As System.Drawing.Image = GetImageFromChart(chart)
                Clipboard.SetImage(c)
            End Using
        End Sub
#End Region

#Region "Summaries"

        ''' <summary>
        ''' Rewrites every column's summary display format so it ends with the summary type, then
        ''' best-fits the column. Running it again changes nothing, because formats that already
        ''' contain "(" are left as they are.
        ''' </summary>
        Public Shared Sub SetSummaryDisplayFormatsSuffixedWithSummaryType(ByVal view As GridView)
            If view IsNot Nothing Then
                For Each col As GridColumn In view.Columns
                    With col
                        If .SummaryItem IsNot Nothing Then
                            .SummaryItem.DisplayFormat = GetSummaryDisplayFormatsSuffixedWithSummaryType(col)
                            .BestFit()
                        End If
                    End With
                Next
            End If
        End Sub

        ''' <summary>
        ''' Builds the summary format. If the column has a FormatString, it is wrapped as "{0:fmt}"
        ''' unless it already contains "{", and " (type)" is added: "n2" with Sum gives "{0:n2}
        ''' (Sum)". Otherwise the summary format is used, keeping the part after the first "=" if
        ''' there is one: "Total={0:N0}" gives "{0:N0} (Sum)".
        ''' </summary>
        Public Shared Function GetSummaryDisplayFormatsSuffixedWithSummaryType(ByVal gridCol As GridColumn) As String

            With gridCol
                If .SummaryItem Is Nothing Then Return String.Empty

                If String.IsNullOrEmpty(.SummaryItem.DisplayFormat) Then
                    Return String.Empty
                ElseIf Not .SummaryItem.DisplayFormat.Contains("(") Then
                    If Not String.IsNullOrEmpty(.DisplayFormat.FormatString) Then
                        Dim fmt As String = .DisplayFormat.FormatString
                        If Not fmt.Contains("{") Then fmt = "{0:" & fmt & "}"
                        Return String.Format("{0} ({1})", fmt, .SummaryItem.SummaryType.ToString())
                    Else
                        ' Splitting on "=" drops a leading label, so only the format part gets the
                        ' suffix.
                        Dim items() As String = .SummaryItem.DisplayFormat.Split(New Char() {"="c})
                        If items.Length > 1 Then
                            Return String.Format("{0} ({1})", items(1), .SummaryItem.SummaryType.ToString())
                        Else
                            Return String.Format("{0} ({1})", items(0), .SummaryItem.SummaryType.ToString())
                        End If
                    End If
                End If
                Return .SummaryItem.DisplayFormat
            End With

        End Function

#End Region

    End Class

End Class
