' Carries options and results for a grid refresh: filter arguments, a key to reselect, any
' exception and a general argument. It can also keep a GridView layout in memory, so the layout
' can be restored after the data is reloaded.
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid.Views.Grid

Public Class GridRefreshArguments
    Public PreserveGridLayout As Boolean = True
    Public FilterArgs As IFilterArguments
    Public DapperFilterArgs As IDapperFilterArguments
    Public SelectedKeyValueToSet As Object
    Public ex As Exception
    Public Argument As Object
    ' ============================================================================

    Private mGridLayoutStream As IO.Stream
    Private mCanRestoreGridLayoutInMemory As Boolean

    Public Sub SaveGridLayoutInMemory(grdView As GridView)
        ' Without a data source nothing is saved, and a later restore does nothing.
        If grdView.DataSource Is Nothing Then
            mCanRestoreGridLayoutInMemory = False
            Exit Sub
        End If

        mGridLayoutStream = New IO.MemoryStream
        grdView.SaveLayoutToStream(mGridLayoutStream)
        ' Reset the stream after using the SaveToStream method, as shown in the following code example.
        mGridLayoutStream.Seek(0, IO.SeekOrigin.Begin)
        mCanRestoreGridLayoutInMemory = True
    End Sub
    Public Sub RestoreGridLayoutInMemory(ByRef grdView As GridView)
        If mCanRestoreGridLayoutInMemory Then
            grdView.RestoreLayoutFromStream(mGridLayoutStream)
            ' Rewinding again lets the same saved layout be restored more than once.
            mGridLayoutStream.Seek(0, IO.SeekOrigin.Begin)
        End If
    End Sub
End Class
