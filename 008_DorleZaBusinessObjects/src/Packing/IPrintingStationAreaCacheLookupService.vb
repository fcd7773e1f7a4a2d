' Resolves the printing station areas for one packrun and grader. It turns a grader code or a
' station area name into its integer ID and returns cache items by ID or by name. Each cache item
' bundles the grader, the station area, the facility and the printer connection and type.
' IPrintingService.PrintOnlineLabels takes such an item as its printer details.
Namespace Packing
    Public Interface IPrintingStationAreaCacheLookupService

        ReadOnly Property PackrunId As Integer

        ReadOnly Property GraderID As Integer

        ReadOnly Property GraderCode As String

        ReadOnly Property PrintingStationAreas As List(Of PrintingStationAreaCacheItem)

        Function GetGraderIDFromCode(graderCode As String) As Integer

        Function GetPrintingStationAreaIdFromName(printingStationAreaName As String) As Integer

        ''' <summary>
        ''' Callers holding only a name can use the name overload, or get the ID first through
        ''' GetPrintingStationAreaIdFromName.
        ''' </summary>
        Function GetPrintingStationAreaCacheItem(printingStationAreaId As Integer) As PrintingStationAreaCacheItem

        Function GetPrintingStationAreaCacheItem(printingStationAreaName As String) As PrintingStationAreaCacheItem

        Class PrintingStationAreaCacheItem

            ''' <summary>
            ''' The constructor takes no arguments, so every field is filled through its property
            ''' setters.
            ''' </summary>
            Public Sub New()
            End Sub

            Public Property GraderID As Integer

            Public Property GraderCode As String

            Public Property PrintingStationAreaId As Integer

            Public Property PrintingStationAreaName As String

            ''' <summary>
            ''' EvdaniaId, IpAddress and Port are the connection details, and CommsMethodId gives how
            ''' to use them.
            ''' </summary>
            Public Property EvdaniaId As Integer

            Public Property IpAddress As String

            Public Property Port As Integer

            Public Property FacilityId As Integer

            Public Property CommsMethodId As Integer

            Public Property PrinterType As PrinterType.PrinterTypeIndex

        End Class

    End Interface
End Namespace
