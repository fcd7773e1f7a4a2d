' Builds the scan listing report for one room. The constructor keeps the system arguments and
' shows the room description it is given. Each time the group header is about to print, rows of
' the report's data source whose barcode type is Column are copied into a new sub-report, which is
' placed in the column barcode area.
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class LocationRoomScanListing
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Create report for passed room.
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal locationRoomDescription As String)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        ' The label shows the description exactly as passed by the caller, not a value read from
        ' the report data.
        lblRoomDescription.Text = locationRoomDescription
    End Sub

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        ' Assigning the data source to a DataTable variable means the report expects a DataTable
        ' as its data source.
        Dim dt As DataTable = Me.DataSource
        SetRoomBarcodeData(dt)
    End Sub

    Private Sub SetRoomBarcodeData(ByVal dt As DataTable)

    End Sub

    Private Sub SetRowBarcodeData(ByVal dt As DataTable)

    End Sub

    Private Sub SetColumnBarcodeData(ByVal dt As DataTable)
        ' CInt throws on a DBNull RoomBarcodeType, so each row must have that column filled.
        Dim columnBarcodeRows = From row In dt
                    Where CInt(row.Item("RoomBarcodeType")) = LocationRoom.RoomBarcodeType.Column
        ' CopyToDataTable throws on an empty sequence, which is why the rows are counted first.
        ' With no Column rows, the sub-report source is left as it was.
        If columnBarcodeRows.Count <> 0 Then
            Dim dtColumnBarcodes As DataTable = columnBarcodeRows.CopyToDataTable
            Dim srLocationListing As New LocationRoomScanListingSubReport
            srLocationListing.DataSource = dtColumnBarcodes
            srColumnBarcodes.ReportSource = srLocationListing
        End If
    End Sub

    ''' <summary>
    ''' A new sub-report is built from the whole data source each time this header prints.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        Dim dt As DataTable = Me.DataSource
        SetColumnBarcodeData(dt)
    End Sub
End Class
