' Declares the delegate signatures for events that list controls raise. Record selection, click
' and double-click events pass the grid row handle and the record's key. Grid appearance, layout,
' validation and popup events pass DevExpress grid event args or the GridView itself. Some
' delegates take a ByRef parameter so the handler can hand a value back to the code that raised
' the event: a replacement data source, or a flag that puts back the old cell value.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

' Delegates of the events that BaseListControl and BaseDapperListControl raise.

Public Delegate Sub RecordChangedEventHandler(ByVal sender As Object, ByVal rowHandle As Integer, ByVal previousRowHandle As Integer, ByVal keyValue As Object)
''' <summary>
''' Unlike RecordChangedEventHandler, the click delegates carry no previous row handle. keyValue is
''' typed Object, so a key of any type fits.
''' </summary>
Public Delegate Sub RecordClickedEventHandler(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object)
Public Delegate Sub RecordDoubleClickedEventHandler(ByVal sender As Object, ByVal rowHandle As Integer, ByVal keyValue As Object)
Public Delegate Sub EditRecordEventHandler(ByVal sender As Object, ByVal e As EditRecordArguments)
Public Delegate Sub DeleteRecordEventHandler(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
Public Delegate Sub BeforeGridPrintEventHandler(ByVal sender As Object, ByVal e As BeforeGridPrintEventArguments)
Public Delegate Sub AfterRefreshDataEventHandler(ByVal sender As Object)
Public Delegate Sub InitNewRowEventHandler(ByVal sender As Object, ByVal e As InitNewRowEventArgs)
''' <summary>
''' The layout delegates receive the GridView itself, so a handler can save or restore that view's
''' layout directly.
''' </summary>
Public Delegate Sub CustomSaveGridLayoutEventHandler(ByVal sender As Object, ByVal view As GridView)
Public Delegate Sub CustomRestoreGridLayoutEventHandler(ByVal sender As Object, ByVal view As GridView)
Public Delegate Sub ShowPopupMenuEventHandler(ByVal sender As Object, ByVal e As ShowPopupMenuEventArgs)
Public Delegate Sub CustomDrawCellEventHandler(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs)
Public Delegate Sub CustomColumnDisplayTextEventHandler(ByVal sender As Object, ByVal e As CustomColumnDisplayTextEventArgs)
Public Delegate Sub RowStyleEventHandler(ByVal sender As Object, ByVal e As RowStyleEventArgs)
''' <summary>
''' This delegate and ReactivateDeletedEventHandler have no sender parameter, so a handler cannot
''' tell which control raised the event.
''' </summary>
Public Delegate Sub DeletedDateChangedEventHandler(ByVal value As Date)
Public Delegate Sub ReactivateDeletedEventHandler(ByVal value As Object)
Public Delegate Sub CellValueChangedEventHandler(ByVal sender As Object, ByVal e As CellValueChangedEventArgs)
''' <summary>
''' A handler that sets dataSource supplies the grid's data instead of the DataObject.
''' </summary>
Public Delegate Sub FetchDataSourceEventHandler(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments, ByRef dataSource As Object)
''' <summary>
''' Because dataSource is ByRef, the handler can replace the object the raiser holds before the
''' raiser goes on with it.
''' </summary>
Public Delegate Sub BeforeDataSourceIsBoundToGridEventHandler(ByVal sender As Object, ByRef dataSource As Object)
''' <summary>
''' There is no ByRef data source here, so a handler only receives the refresh arguments and cannot
''' supply the data itself.
''' </summary>
Public Delegate Sub FetchGridArgumentsEventHandler(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments)
Public Delegate Sub ValidateGridRowEventHandler(ByVal sender As Object, ByVal e As ValidateRowEventArgs)
''' <summary>
''' Receives the exception itself rather than an EventArgs wrapper.
''' </summary>
Public Delegate Sub TestModeErrorEventHandler(ByVal sender As Object, ByVal ex As Exception)
''' <summary>
''' A handler that sets keepOldValue puts the cell's old value back.
''' </summary>
Public Delegate Sub HandleCellValueChangedEventHandler(ByVal sender As Object, ByVal e As CellValueChangedEventArgs, ByRef keepOldValue As Boolean)
