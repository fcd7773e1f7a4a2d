' Wires the grid's events to the control's own behaviour and outward events, and keeps an
' in-memory snapshot of the grid layout. Key presses either delete the selected rows or raise
' OKClicked in select mode. Changes of focused row decide whether the remove button is enabled for
' rows marked deleted. Filter, column-move and sort events save the layout into a memory stream
' rewound to its start. RestoreTemporaryLayout reads that stream back while GridLoading is set,
' and the save exits whenever that flag is true, so a restore cannot overwrite the snapshot it is
' reading.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Layout
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports System.ComponentModel
Imports Torvovia.WinUI.WelteLix.Layout.Controls
Imports Torvovia.Core.Extensions

Namespace WelteLix.Layout.Controls
   Partial Public Class GenericListControl
      Inherits GenericBaseUserControl

#Region " Constructor/Init "

#End Region

#Region " Events "

      ''' <summary>
      ''' Delegate types for the events this control exposes; those with DevExpress argument types
      ''' hand subscribers the grid's own event data unchanged.
      ''' </summary>
      Public Delegate Sub BeforeGridPrintEventHandler(sender As Object, e As BeforeGridPrintEventArguments)
      Public Delegate Sub CellValueChangedEventHandler(sender As Object, e As CellValueChangedEventArgs)
      Public Delegate Sub ControlsAddedEventHandler(sender As Object, minSize As Size)
      Public Delegate Sub CustomDrawCellEventHandler(sender As Object, e As RowCellCustomDrawEventArgs)
      Public Delegate Sub FocusedRowChangedEventHandler(sender As Object, e As FocusedRowChangedEventArgs)
      Public Delegate Sub GridContextMenuPopupEventHandler(sender As Object, e As EventArgs)
      Public Delegate Sub GridEditableChangedEventHandler()
      Public Delegate Sub GridShowingEditorEventHandler(sender As Object, e As CancelEventArgs)
      Public Delegate Sub GridViewRowUpdatedEventHandler(sender As Object, e As RowObjectEventArgs)
      Public Delegate Sub GridViewValidateRowEventHandler(sender As Object, e As ValidateRowEventArgs)
      Public Delegate Sub LeftCoordChangedEventHandler(sender As Object, e As EventArgs)
      Public Delegate Sub MasterRowExpandingEventHandler(sender As Object, e As MasterRowCanExpandEventArgs)
      Public Delegate Sub OKClickedEventHandler()
      Public Delegate Sub ReadOnlyWasSetEventHandler()
      Public Delegate Sub RowCellStyleEventHandler(sender As Object, e As RowCellStyleEventArgs)
      Public Delegate Sub RowDeletedEventHandler()
      Public Delegate Sub RowStyleEventHandler(sender As Object, e As RowStyleEventArgs)
      Public Delegate Sub TopRowChangedEventHandler(sender As Object, e As EventArgs)
      Public Delegate Sub ViewRegisteredEventHandler(sender As Object, e As DevExpress.XtraGrid.ViewOperationEventArgs)

      ''' <summary>
      ''' Raised as the control's ControlsAdded, reporting Root.MinSize rather than the height and
      ''' width received.
      ''' </summary>
      Private Sub GricSurface_ControlsAdded(height As Integer, width As Integer) Handles GricSurface.ControlsAdded
         RaiseEvent ControlsAdded(Me, Root.MinSize)
      End Sub

      ''' <summary>
      ''' Holds a data object together with its table and grid view so the three travel as one
      ''' value.
      ''' </summary>
      Private Class ObjectTypeData
         Public Sub New(datObject As IRGDataObject, tbl As DataTable, vw As GridView)
            DataObject = datObject
            Table = tbl
            View = vw
         End Sub

         Public View As GridView
         Public DataObject As IRGDataObject
         Public Table As DataTable
      End Class
      ''' <summary>
      ''' Showing or hiding deleted rows takes effect only through a full GridRefresh; failures are
      ''' shown with the handler's name instead of propagating.
      ''' </summary>
      Private Sub ChkHideDeleted_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkHideDeleted.CheckedChanged
         Try
            GridRefresh()
         Catch ex As Exception
            ShowErrMsg(Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)
         End Try
      End Sub

      Private Sub BslGridView_KeyDown(sender As Object, e As KeyEventArgs) Handles BslGridView.KeyDown
         Try
            Dim vw As BaseView = CType(sender, BaseView)
            ' Delete acts only when at least one row is selected and the control both allows
            ' removal and is enabled; Enter raises OKClicked only in select mode, and every other
            ' key is left to the grid.
            If e.KeyCode = Keys.Delete AndAlso UIHelper.DevExpressGrid.SelectedRowsCount(vw) > 0 Then
               If AllowRemove And Me.Enabled Then
                  RecordDelete()
               End If
            ElseIf e.KeyCode = Keys.Enter AndAlso Me.Mode = IGenericListControl.ListFormModeIndex.SelectMode Then
               RaiseEvent OKClicked()
            End If
         Catch ex As Exception
            ShowErrMsg(Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)
         End Try
      End Sub

      Private Sub BslGridView_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles BslGridView.FocusedRowChanged
         Try
            ' Applies only to lists that track a deletion date: on a deleted row only super-admin
            ' users may remove, on other rows AllowRemove decides; without the date the button
            ' keeps whatever state it had.
            If _UsesDeletedDate Then
               If IsDeletedRow(e.FocusedRowHandle) Then
                  BtnRemove.Enabled = SysArgs.IsSuperAdminUser
               Else
                  BtnRemove.Enabled = Me.AllowRemove
               End If
            End If
         Catch ex As Exception
            ShowErrMsg(Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)
         End Try
      End Sub

      '   Pass it through
      Private Sub BslGridControl_ViewRegistered(sender As Object, e As DevExpress.XtraGrid.ViewOperationEventArgs) Handles BslGridControl.ViewRegistered
         ' Ignored before initialisation; afterwards the per-type data is rebuilt first, so
         ' subscribers of ViewRegistered already see it current.
         If Me.Initialised Then

            Try
               ObjectTypeDataInit()
               RaiseEvent ViewRegistered(sender, e)
            Catch ex As Exception
               ShowErrMsg(Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)
            End Try
         End If
      End Sub

      ''' <summary>
      ''' The setter also shows or hides the expand/collapse menu entries and their separator,
      ''' keeping the menu in step with the flag.
      ''' </summary>
      <DefaultValue(False)>
      Public Property MasterDetailEnabled As Boolean
         Get
            Return _MasterDetailEnabled
         End Get
         Set(value As Boolean)
            _MasterDetailEnabled = value
            ExpandOrCollapseToolStripSeparator.Visible = value
            ExpandAllToolStripMenuItem.Visible = value
            CollapseAllToolStripMenuItem.Visible = value
         End Set
      End Property

      Private Sub ExpandAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExpandAllToolStripMenuItem.Click
         Try
            ExpandOrCollapse(True)
            ExpandOrCollapse(True)
         Catch ex As Exception
            ShowErrMsg(Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)
         End Try
      End Sub

      ''' <summary>
      ''' Sets relation 0 of each data row to the given state; for DataRowCount 3 it visits rows 0,
      ''' 1 and 2. Finally guarantees EndUpdate runs, so a failing row does not leave the view
      ''' locked against redraws.
      ''' </summary>
      Private Sub ExpandOrCollapse(expand As Boolean)
         With BslGridView
            Try
               .BeginUpdate()
               For i As Integer = 0 To .DataRowCount - 1
                  .SetMasterRowExpandedEx(i, 0, expand)
               Next
            Finally
               .EndUpdate()
            End Try
         End With
      End Sub

      Private Sub CollapseAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CollapseAllToolStripMenuItem.Click
         Try
            ExpandOrCollapse(False)
         Catch ex As Exception
            ShowErrMsg(Reflection.MethodBase.GetCurrentMethod.Name, ex.ToString)
         End Try
      End Sub

      ''' <summary>
      ''' When False, layout changes are neither captured nor restored.
      ''' </summary>
      <DefaultValue(False)>
      Public Property RestoreTemporaryLayoutEnabled() As Boolean
         Get
            Return _RestoreTemporaryLayoutEnabled
         End Get
         Set(ByVal value As Boolean)
            _RestoreTemporaryLayoutEnabled = value
         End Set
      End Property

      Private Sub SaveTemporaryGridLayout(sender As Object)
         Try
            If RestoreTemporaryLayoutEnabled Then
               ' A load or restore in progress must not replace the user's snapshot with a layout
               ' applied by code.
               If Me.GridLoading Then
                  Exit Sub
               End If
               Me.TemporaryGridLayout = Nothing
               ' Each save starts a new stream, so the snapshot holds only the latest layout.
               TemporaryGridLayout = New System.IO.MemoryStream
               Me.BslGridView.SaveLayoutToStream(Me.TemporaryGridLayout)
               ' Saving leaves the position at the end; rewinding lets the next restore read the
               ' whole layout.
               Me.TemporaryGridLayout.Seek(0L, IO.SeekOrigin.Begin)
            End If
         Catch ex As Exception
            modCommon.ShowErr(ex)
         End Try
      End Sub
      ''' <summary>
      ''' Filtering, moving a column and finishing a sort each re-save the snapshot.
      ''' </summary>
      Private Sub BslGridView_ColumnFilterChanged(sender As Object, e As EventArgs) Handles BslGridView.ColumnFilterChanged
         SaveTemporaryGridLayout(sender)
      End Sub

      Private Sub BslGridView_ColumnPositionChanged(sender As Object, e As EventArgs) Handles BslGridView.ColumnPositionChanged
         SaveTemporaryGridLayout(sender)
      End Sub

      Private Sub BslGridView_EndSorting(sender As Object, e As EventArgs) Handles BslGridView.EndSorting
         SaveTemporaryGridLayout(sender)
      End Sub

      Public Sub RestoreTemporaryLayout()
         Try
            ' Does nothing until a snapshot has been saved at least once with the feature enabled.
            If RestoreTemporaryLayoutEnabled AndAlso Me.TemporaryGridLayout IsNot Nothing Then
               ' Set before the restore so any layout events it raises reach
               ' SaveTemporaryGridLayout and return early; Finally clears it even if the stream
               ' cannot be read.
               Me.GridLoading = True
               Try
                  Me.BslGridView.RestoreLayoutFromStream(Me.TemporaryGridLayout)
                  ' Rewinds again so the same snapshot can be restored any number of times.
                  Me.TemporaryGridLayout.Seek(0L, IO.SeekOrigin.Begin)
               Finally
                  Me.GridLoading = False
               End Try
            End If
         Catch ex As Exception
            modCommon.ShowErr(ex)
         End Try
      End Sub

#End Region

   End Class

End Namespace
