''' <summary>
''' Typed DataSet of the LocationRoomScanListingDt table that the reports bind; their callers hand them the data.
''' </summary>
Public Class LocationRoomScanListingDs
    Inherits ReportDataSet

    Public Sub New()
        MyBase.New("LocationRoomScanListingDs",
            NewTable("LocationRoomScanListingDt", "BarcodeDescription", "Barcode", "RoomBarcodeType"))
    End Sub

    Public ReadOnly Property LocationRoomScanListingDt() As DataTable
        Get
            Return Me.Tables("LocationRoomScanListingDt")
        End Get
    End Property

End Class
