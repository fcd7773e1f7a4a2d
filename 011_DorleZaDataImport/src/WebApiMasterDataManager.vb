' Pulls master data from a web API connection into in-memory collections and reports how many
' records they hold. A caller builds the manager with system arguments, calls FetchMasterData with
' a connection id, a site code and the names of the kinds of master data wanted, then reads the
' collection properties or totals them with GetRecordCount. FetchMasterData passes one
' communication helper to a separate handler object for each requested kind and stops at the first
' kind whose handler reports an error. Collections keep their contents between calls, so a later
' fetch replaces only the kinds it names.
Option Explicit On
Option Strict On

Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports FPMGardeLinWebApiCommunication

Public Class WebApiMasterDataManager

#Region "CLASS WIDE VARIABLES"
    ''' <summary>
    ''' System arguments given to the constructor and passed into the communication helper on each
    ''' fetch. GetRecordCount skips this property by its type name, because it is not a collection
    ''' and cannot be counted.
    ''' </summary>
    Public Property _sysArgs As ISystemArguments


    ''' <summary>
    ''' Each collection property stays Nothing until FetchMasterData assigns it. It then holds what
    ''' the handler returned for that kind until a later successful fetch of the same kind
    ''' overwrites it. GetRecordCount totals every non-Nothing collection found by reflection.
    ''' </summary>
    Public Property Brands As IEnumerable(Of BrandJson)

    Public Property Carriers As IEnumerable(Of CarrierJson)

    Public Property CustomerGroups As IEnumerable(Of CustomerGroupJson)

    Public Property Customers As IEnumerable(Of CustomerJson)

    Public Property CustomerSuitabilities As IEnumerable(Of CustomerSuitabilityJson)

    Public Property Exporters As IEnumerable(Of ExporterJson)
    Public Property Grades As IEnumerable(Of GradeJson)

    Public Property Growers As IEnumerable(Of GrowerJson)

    Public Property GrowingMethods As IEnumerable(Of GrowingMethodJson)

    Public Property GrowingRegions As IEnumerable(Of GrowingRegionJson)

    Public Property LabelIndicators As IEnumerable(Of LabelIndicatorJson)

    Public Property Markets As IEnumerable(Of MarketJson)
    Public Property PackagingTreatments As IEnumerable(Of PackagingTreatmentJson)
    Public Property PackTypes As IEnumerable(Of PackTypeJson)

    Public Property PalletTypes As IEnumerable(Of PalletTypeJson)

    Public Property Ports As IEnumerable(Of PortJson)

    Public Property Produces As IEnumerable(Of ProduceJson)
    Public Property ProductClasses As IEnumerable(Of ProductClassJson)
    Public Property ProductGroups As IEnumerable(Of ProductGroupJson)
    Public Property ProductionAreas As IEnumerable(Of ProductionAreaJson)
    Public Property Products As IEnumerable(Of ProductJson)
    Public Property ProductSizes As IEnumerable(Of ProductSizeJson)

    Public Property ProductToPalletTypes As IEnumerable(Of ProductToPalletTypeJson)

    Public Property ShippingCompanys As IEnumerable(Of ShippingCompanyJson)

    Public Property ShipmentTypes As IEnumerable(Of ShipmentTypeJson)

    Public Property ContainerTypes As IEnumerable(Of ContainerTypeJson)

    Public Property Vessels As IEnumerable(Of VesselJson)

    Public Property StorageTypes As IEnumerable(Of StorageTypeJson)
    Public Property SubmissionProfiles As IEnumerable(Of SubmissionProfileJson)
    Public Property Suppliers As IEnumerable(Of SupplierJson)

    Public Property UsdaBlocks As IEnumerable(Of UsdaBlockJson)

    Public Property Varieties As IEnumerable(Of VarietyJson)

    Public Property Sites As IEnumerable(Of SiteJson)

    Public Property PalletIndicators As IEnumerable(Of PalletIndicatorJson)

    Public Property PalletIndicatorTypes As IEnumerable(Of PalletIndicatorTypeJson)

    Public Property SalesInvoiceFileProductMappings As IEnumerable(Of SalesInvoiceFileProductMappingJson)

#End Region

#Region "CONSTRUCTOR"
    ''' <summary>
    ''' Only stores the arguments. No connection is opened until FetchMasterData runs.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

#End Region

#Region "METHODS"
    ''' <summary>
    ''' Fetches each requested kind in turn and stores the handler's result in the matching
    ''' property. Any failure, including a Nothing list or a handler error, is caught and returned
    ''' as a failed result instead of being thrown to the caller.
    ''' </summary>
    Public Function FetchMasterData(gardeLinConnectionId As Integer, siteCode As String, masterDataObjectsToImport As List(Of String)) As IMethodResult
        ' Declared once outside the loop and passed to every handler. A non-empty value after a
        ' handler call counts as that handler's failure. Because any failure throws at once, the
        ' next iteration always starts with it still empty.
        Dim emsg As String = String.Empty
        Try
            ' Built once per call from the connection id and reused by every handler in the loop,
            ' so all kinds in one call go through the same connection settings.
            Dim webApiCommunicationHelper As New WebApiCommunicationHelper(_sysArgs, gardeLinConnectionId)
            ' Distinct makes a name listed twice fetch only once. For example, "Brand", "Port",
            ' "Brand" produces two web calls, not three.
            For Each masterDataObjectName As String In masterDataObjectsToImport.Distinct()
                ' Names must match a Case label exactly. Any other name matches no branch, is
                ' skipped without an error, and leaves every property unchanged.
                Select Case masterDataObjectName
                    Case "Brand"
                        ' The pattern for every branch: create a new handler, fetch (scoped to
                        ' siteCode for the kinds that take it), assign the property, then check
                        ' emsg. The property is assigned before the check, so on failure it
                        ' already holds whatever the handler returned.
                        Brands = (New BrandHandler).GetBrands(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            ' Throwing here jumps to the Catch, so kinds listed after the failing
                            ' one are not fetched in this call. Kinds fetched before it keep their
                            ' new data.
                            Throw New Exception(String.Format("Error fetching Brand master data: {0}", emsg))
                        End If
                    Case "Carrier"
                        ' Carriers are fetched without the site code. The same holds for markets,
                        ' ports, shipping companies, shipment types, container types, vessels,
                        ' pallet indicators, pallet indicator types and sales invoice file product
                        ' mappings, so those lists do not vary by site.
                        Carriers = (New CarrierHandler).GetCarriers(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Carrier master data: {0}", emsg))
                        End If
                    Case "CustomerGroup"
                        CustomerGroups = (New CustomerGroupHandler).GetCustomerGroups(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Customer Group master data: {0}", emsg))
                        End If
                    Case "Customer"
                        ' Customer groups and customers are separate kinds. Requesting "Customer"
                        ' does not fill CustomerGroups.
                        Customers = (New CustomerHandler).GetCustomers(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Customer master data: {0}", emsg))
                        End If

                    Case "Exporter"
                        Exporters = (New ExporterHandler).GetExporters(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Exporter master data: {0}", emsg))
                        End If
                    Case "Grade"
                        Grades = (New GradeHandler).GetGrades(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Grade master data: {0}", emsg))
                        End If
                    Case "Grower"
                        Growers = (New GrowerHandler).GetGrowers(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Grower master data: {0}", emsg))
                        End If
                    Case "GrowingMethod"
                        GrowingMethods = (New GrowingMethodHandler).GetGrowingMethods(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Growing Method master data: {0}", emsg))
                        End If
                    Case "GrowingRegion"
                        GrowingRegions = (New GrowingRegionHandler).GetGrowingRegions(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Growing Region master data: {0}", emsg))
                        End If
                    Case "LabelIndicator"
                        LabelIndicators = (New LabelIndicatorHandler).GetLabelIndicators(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching LabelIndicator master data: {0}", emsg))
                        End If
                    Case "Market"
                        Markets = (New MarketHandler).GetMarkets(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Market master data: {0}", emsg))
                        End If
                    Case "PackType"
                        PackTypes = (New PackTypeHandler).GetPackTypes(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Pack Type master data: {0}", emsg))
                        End If
                    Case "PalletType"
                        PalletTypes = (New PalletTypeHandler).GetPalletTypes(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Pallet Type master data: {0}", emsg))
                        End If
                    Case "Port"
                        Ports = (New PortHandler).GetPorts(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Port master data: {0}", emsg))
                        End If
                    Case "Produce"
                        Produces = (New ProduceHandler).GetProduces(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Produce master data: {0}", emsg))
                        End If
                    Case "ProductClass"
                        ProductClasses = (New ProductClassHandler).GetProductClasses(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching ProductClass master data: {0}", emsg))
                        End If
                    Case "ProductGroup"
                        ProductGroups = (New ProductGroupHandler).GetProductGroups(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Product Group master data: {0}", emsg))
                        End If
                    Case "ProductionArea"
                        ProductionAreas = (New ProductionAreaHandler).GetProductionAreas(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Production Area master data: {0}", emsg))
                        End If
                    ' Product and its related kinds (ProductClass, ProductGroup, ProductSize,
                    ' ProductToPalletType) are fetched only when each is named. They are fetched
                    ' in the order the caller lists them, and nothing here enforces a dependency
                    ' between them.
                    Case "Product"
                        Products = (New ProductHandler).GetProducts(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Product master data: {0}", emsg))
                        End If
                    Case "ProductSize"
                        ProductSizes = (New ProductSizeHandler).GetProductSizes(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching ProductSize master data: {0}", emsg))
                        End If
                    Case "ProductToPalletType"
                        ProductToPalletTypes = (New ProductToPalletTypeHandler).GetProductToPalletTypes(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching ProductToPalletType master data: {0}", emsg))
                        End If

                    Case "ShippingCompany"
                        ShippingCompanys = (New ShippingCompanyHandler).GetShippingCompanys(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Shipping Company master data: {0}", emsg))
                        End If
                    Case "ShipmentType"
                        ShipmentTypes = (New ShipmentTypeHandler).GetShipmentTypes(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Shipment Type master data: {0}", emsg))
                        End If
                    Case "ContainerType"
                        ContainerTypes = (New ContainerTypeHandler).GetContainerTypes(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Container Type master data: {0}", emsg))
                        End If
                    Case "Vessel"
                        Vessels = (New VesselHandler).GetVessels(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Vessel master data: {0}", emsg))
                        End If
                    Case "Supplier"
                        Suppliers = (New SupplierHandler).GetSuppliers(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Supplier master data: {0}", emsg))
                        End If
                    Case "Variety"
                        ' The handler method is named GetVarietys, while the property it fills is
                        ' Varieties.
                        Varieties = (New VarietyHandler).GetVarietys(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Variety master data: {0}", emsg))
                        End If
                    Case "Site"
                        Sites = (New SiteHandler).GetSites(webApiCommunicationHelper, siteCode, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Site master data: {0}", emsg))
                        End If
                    Case "PalletIndicator"
                        PalletIndicators = (New PalletIndicatorHandler).GetPalletIndicators(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Pallet Indicator master data: {0}", emsg))
                        End If
                    Case "PalletIndicatorType"
                        PalletIndicatorTypes = (New PalletIndicatorTypeHandler).GetPalletIndicatorTypes(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Pallet Indicator Type master data: {0}", emsg))
                        End If
                    Case "SalesInvoiceFileProductMapping"
                        ' Like the other site-independent kinds, the mappings are fetched with
                        ' only the helper and emsg.
                        SalesInvoiceFileProductMappings = (New SalesInvoiceFileProductMappingHandler).GetSalesInvoiceFileProductMappings(webApiCommunicationHelper, emsg)
                        If Not String.IsNullOrEmpty(emsg) Then
                            Throw New Exception(String.Format("Error fetching Sales Invoice File Product Mapping master data: {0}", emsg))
                        End If
                End Select
            Next
        Catch ex As Exception
            ' The failed result wraps the original exception, including the "Error fetching ..."
            ' message built above. Properties assigned earlier in this call are not rolled back.
            Return New MethodResult(ex)
        End Try

        ' Success is also returned when the list is empty or none of its names matched a Case, so
        ' success does not mean any data was fetched.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Function

    ''' <summary>
    ''' Sums the item counts of all collection properties that are not Nothing, found by reflection
    ''' instead of naming each one. A collection added later is counted automatically. Counts
    ''' include kinds left over from earlier calls, not only the most recent fetch.
    ''' </summary>
    Public Function GetRecordCount() As Integer
        Try
            ' For example, if Brands holds 3 items, Ports holds 2 and every other collection is
            ' Nothing, the result is 5.
            Dim recordCount As Integer = 0
            ' GetProperties returns only public properties. Both the collections and _sysArgs are
            ' public, so all of them are visited here.
            For Each propertyInfo As System.Reflection.PropertyInfo In Me.GetType.GetProperties
                ' The skip compares simple type names, not types. It keeps the system-arguments
                ' object from reaching the IEnumerable cast below, where it would throw and force
                ' the whole count to 0.
                If propertyInfo.PropertyType.Name = GetType(ISystemArguments).Name Then
                    Continue For
                End If
                ' Properties never fetched are still Nothing and add nothing to the total.
                Dim MasterDataList = propertyInfo.GetValue(Me, Nothing)
                If MasterDataList IsNot Nothing Then
                    ' The cast to IEnumerable(Of Object) works for collections of reference types
                    ' through interface covariance. Count() then walks each collection to get its
                    ' size.
                    recordCount += CType(MasterDataList, IEnumerable(Of Object)).Count()
                End If
            Next

            Return recordCount

        Catch
            ' Any exception during reflection, casting or counting returns 0 for the whole total
            ' instead of a partial sum, so 0 can mean either no data or a failure.
            Return 0
        End Try
    End Function

#End Region

End Class
