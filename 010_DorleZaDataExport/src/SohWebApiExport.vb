' Builds stock-on-hand pallet data from local database views and pushes it, one web API connection
' at a time, to each connection's remote endpoint. ExportSohData drives the flow:
' FetchSohPalletData loads pallet rows and pallet indicators, CreateSohPallets groups the rows
' into pallet objects, CreateSiteSpecificSohData splits them by facility, and SohPalletHandler
' sends them. FetchSohPalletData must run before any pallet-building method, because it sets the
' original-pallet helper and the shared indicator table those methods read. The transfer methods
' build similar objects from tables passed in by the caller.
Imports FPMGardeLinWebApiCommunication
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SohWebApiExport
    ''' <summary>
    ''' Raised with status text before each connection is fetched and before it is sent.
    ''' </summary>
    Public Event MessageChanged(message As String)
    ''' <summary>
    ''' Raised only when a connection's send does not succeed, always with progress 0 and the error
    ''' text of that send.
    ''' </summary>
    Public Event ProgressChanged(progress As Decimal, message As String)


    Private _sysArgs As ISystemArguments

    Private _dataExporter As SohPalletHandler

    ''' <summary>
    ''' Shared by all instances. FetchSohPalletData fills it and CreateTransferPallets replaces it,
    ''' and CreatePalletIndicators reads it, so it holds whichever set was loaded last.
    ''' </summary>
    Private Shared _palletIndicatorData As DataTable

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub


    ''' <summary>
    ''' The registry flag SohPushInProgress stops a second push from starting while one is running.
    ''' The flag is cleared on both the normal and the exception path, so a failed push does not
    ''' block later ones. Each connection's outcome replaces the previous value of result. The
    ''' returned result is therefore that of the last connection processed, while earlier failures
    ''' surface only through ProgressChanged.
    ''' </summary>
    Public Function ExportSohData() As IMethodResult
        Try
            Dim appReg = Registry.AppReg(_sysArgs)
            If appReg.SohPushInProgress Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Problem, "Stock on hand push already in progress. Please try again later.")
            Else
                appReg.SohPushInProgress = True
                ' Only the flag is set here; the registry object is fetched again when the flag is
                ' cleared.
                appReg = Nothing
            End If

            Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)


            With New GardeLinApiConnection(_sysArgs)
                For Each connection As GardeLinApiConnection In .ListAsGardeLinApiConnections
                    RaiseEvent MessageChanged("Fetching stock on hand data for " & connection.GardeLinApiConnectionCode)
                    ' A new helper is built for each connection, because it is keyed by that
                    ' connection's Id.
                    Dim webApiHelper As New WebApiCommunicationHelper(_sysArgs, connection.Id)
                    ' The fetch resets the original-pallet cache and the indicator table, so each
                    ' connection starts from its own data.
                    Dim sohPalletTable = FetchSohPalletData(connection)
                    Dim sohPallets = CreateSohPallets(sohPalletTable)
                    Dim sohData = CreateSiteSpecificSohData(connection.Id, sohPallets)
                    RaiseEvent MessageChanged("Sending stock on hand to " & connection.GardeLinApiConnectionCode)
                    result = New SohPalletHandler().ExportSohPallets(sohData, webApiHelper)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then RaiseEvent ProgressChanged(0, result.ErrorMessage)
                Next
            End With
            Registry.AppReg(_sysArgs).SohPushInProgress = False
            Return result
        Catch ex As Exception
            Registry.AppReg(_sysArgs).SohPushInProgress = False
            Return New MethodResult(IMethodResult.MethodResultStatus.Problem, ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns one entry per facility code linked to the connection, holding the pallets whose
    ''' Site.Code matches that code. Facilities with no matching pallets are left out, so the result
    ''' can be empty. Pallets at sites not linked to the connection are dropped. SohPallets is a
    ''' deferred Where query over the input, not a copied list.
    ''' </summary>
    Public Function CreateSiteSpecificSohData(connectionId As Integer, sohPallets As IEnumerable(Of SohPalletJson)) As IEnumerable(Of SiteSohJson)
        Dim facilities = GardeLinApiConnectionFacility.GetItems(_sysArgs, Nothing, connectionId)
        Dim sites = facilities.Select(Function(f) f.FacilityCode).ToList()

        Dim result As New List(Of SiteSohJson)
        For Each site As String In sites
            Dim sitePallets = sohPallets.Where(Function(sp) sp.Site.Code = site)
            If sitePallets.Count = 0 Then Continue For
            Dim outData As New SiteSohJson With {
                .Site = New SiteJson With {.Code = site},
                .SohPallets = sitePallets
            }

            result.Add(outData)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Builds one pallet per distinct PalletNumber. Header fields come from the group's first row,
    ''' and product lines come from all of its rows. A DBNull AvailableMarkets becomes an empty
    ''' string before it is split into markets. For example, "A,B" gives two market entries, while
    ''' "" still gives one market with an empty code, because Split returns one element.
    ''' </summary>
    Public Function CreateSohPallets(instorePallets As DataTable) As IEnumerable(Of SohPalletJson)
        Dim result As New List(Of SohPalletJson)
        For Each pallet In instorePallets.AsEnumerable.GroupBy(Function(dr) New With {Key .PalletNumber = dr("PalletNumber")})
            Dim newPallet As New SohPalletJson With {
                .PalletNumber = pallet.Key.PalletNumber,
                .AlternatePalletNumber = pallet.First()("AlternatePalletNumber"),
                .MixedMaterial = pallet.First()("MixedMaterial"),
                .PartPallet = pallet.First()("PartPallet"),
                .PalletType = New PalletTypeJson With {.Code = pallet.First()("PalletTypeCode")},
                .Site = New SiteJson With {.Code = pallet.First()("FacilityCode")},
                .PalletLines = CreateSohPalletLines(pallet),
                .PalletStatus = pallet.First()("PalletStatusDescription"),
                .AvailableMarkets = If(IsDBNull(pallet.First()("AvailableMarkets")), "", pallet.First()("AvailableMarkets")),
                .Markets = CreateSohPalletMarkets(If(IsDBNull(.AvailableMarkets), "", .AvailableMarkets))
            }
            result.Add(newPallet)
            ' Indicators are attached after the add. The list holds the same object, so the added
            ' pallet receives them.
            newPallet.PalletIndicators = CreatePalletIndicators(pallet.Key.PalletNumber)

        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns one supplier per distinct SupplierCode, taking details from the first row of each
    ''' group. Null physical and mailing addresses become empty strings, while the other columns are
    ''' copied as they are.
    ''' </summary>
    Public Function GetTransferSuppliers(instorePallets As DataTable) As IEnumerable(Of SupplierJson)
        Dim result As New List(Of SupplierJson)
        For Each supplier In instorePallets.AsEnumerable.GroupBy(Function(dr) New With {Key .SupplierCode = dr("SupplierCode")})
            Dim newPallet As New SupplierJson With {
                .Code = supplier.Key.SupplierCode,
                .Description = supplier.First()("SupplierDescription"),
                .Email = supplier.First()("Email"),
                .GSTNumber = supplier.First()("GstRegistrationNo"),
                .PhysicalAddress = If(IsDBNull(supplier.First()("PhysicalAddress")), "", supplier.First()("PhysicalAddress")),
                .PostalAddress = If(IsDBNull(supplier.First()("MailingAddress")), "", supplier.First()("MailingAddress"))
            }
            result.Add(newPallet)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Stores the given indicator table in the shared field, so that CreatePalletIndicators matches
    ''' against it. It builds one pallet per PalletNumber with one pack per row instead of grouped
    ''' product lines. Unlike CreateSohPallets, AvailableMarkets is passed to CreateSohPalletMarkets
    ''' without a DBNull check.
    ''' </summary>
    Public Function CreateTransferPallets(instorePallets As DataTable, palletIndicatorData As DataTable) As IEnumerable(Of SohPalletJson)
        _palletIndicatorData = palletIndicatorData
        Dim result As New List(Of SohPalletJson)
        For Each pallet In instorePallets.AsEnumerable.GroupBy(Function(dr) New With {Key .PalletNumber = dr("PalletNumber")})
            Dim newPallet As New SohPalletJson With {
                .PalletNumber = pallet.Key.PalletNumber,
                .MixedMaterial = pallet.First()("MixedMaterial"),
                .PartPallet = pallet.First()("PartPallet"),
                .PalletType = New PalletTypeJson With {.Code = pallet.First()("PalletTypeCode")},
                .Site = New SiteJson With {.Code = pallet.First()("FacilityCode")},
                .Packs = CreateSohPacks(pallet),
                .AvailableMarkets = pallet.First()("AvailableMarkets"),
                .Markets = CreateSohPalletMarkets(.AvailableMarkets)
            }
            result.Add(newPallet)
            newPallet.PalletIndicators = CreatePalletIndicators(pallet.Key.PalletNumber)
        Next
        Return result
    End Function

    Private Function CreateSohPalletMarkets(availableMarkets As String) As IEnumerable(Of SohPalletMarketJson)
        Dim availList As New List(Of SohPalletMarketJson)
        ' The code is split on commas only, and each piece becomes one market code as it stands.
        For Each marketCode In availableMarkets.Split(",".ToCharArray())
            Dim model As New SohPalletMarketJson With {.Market = New MarketJson With {.Code = marketCode}}
            availList.Add(model)
        Next
        Return availList
    End Function


    ''' <summary>
    ''' Rows of one pallet are grouped on all ten key columns, so a line is created only for rows
    ''' that agree on product, planting, grower, dates and packer. Null harvest or pack dates are
    ''' replaced with Constants.EmptyDateValue, so rows that lack a date group together. Example:
    ''' two rows with equal keys and quantities 10 and 5 give one line with Quantity 15.
    ''' </summary>
    Private Function CreateSohPalletLines(palletData As IEnumerable(Of DataRow)) As IEnumerable(Of SohPalletLineJson)
        Dim lines As New List(Of SohPalletLineJson)
        For Each productLine In palletData.GroupBy(Function(dr) New With {
                                    Key .Product = dr("ProductCode"),
                                    Key .ProductionArea = dr("PlantingCode"),
                                    Key .Grower = dr("SupplierCode"),
                                    Key .HarvestDate = dr.Nz(Of Date)("HarvestDate", Constants.EmptyDateValue),
                                    Key .PackDate = dr.Nz(Of Date)("PackedOnDate", Constants.EmptyDateValue),
                                    Key .Packhouse = CType(dr("PackerCode"), String),
                                    Key .PackhouseDesc = CType(dr("PackerDescription"), String),
                                    Key .PackhousePrefix = CType(dr("PackerPackingCode"), String),
                                    Key .ProductId = CType(dr("ProductId"), String),
                                    Key .PlantingId = CType(dr("PlantingId"), String)
                                    })
            Dim line As New SohPalletLineJson With {
               .Quantity = productLine.Sum(Function(dr) CType(dr("Quantity"), Decimal)),
                .OriginalPallets = _originalPalletHelper.CreateOriginalPallets(palletData.First.NzInt("palletid"), productLine.Key.ProductId, productLine.Key.PlantingId, productLine.Key.HarvestDate, productLine.Key.PackDate),
                .ProductLine = New SohProductLineJson With {
                    .ProductCode = CType(productLine.Key.Product, String),
                    .HarvestDate = productLine.Key.HarvestDate,
                    .PackDate = productLine.Key.PackDate,
                    .ProductionAreaCode = CType(productLine.Key.ProductionArea, String),
                    .Grower = New GrowerJson With {
                        .Code = CType(productLine.Key.Grower, String)
                    },
                    .Packhouse = New PackhouseJson With {
                        .Code = productLine.Key.Packhouse,
                        .Description = productLine.Key.PackhouseDesc,
                        .PackerPrefix = productLine.Key.PackhousePrefix
                    }
                }
            }
            lines.Add(line)
        Next
        Return lines
    End Function

    ''' <summary>
    ''' Creates one pack per row with no grouping. The date columns are converted with CDate and the
    ''' other columns with direct casts, so each of these columns must hold a value in every row.
    ''' </summary>
    Private Function CreateSohPacks(palletData As IEnumerable(Of DataRow)) As IEnumerable(Of SohPackJson)
        Dim result As New List(Of SohPackJson)

        For Each packRecord In palletData
            Dim pack As New SohPackJson With {
                    .PackNumber = CType(packRecord("PackNumber"), String),
                    .Weight = CType(packRecord("Weight"), Decimal),
                    .ProductCode = CType(packRecord("ProductCode"), String),
                    .HarvestDate = CDate(packRecord("HarvestDate")),
                    .PackDate = CDate(packRecord("PackedOnDate")),
                    .BestBeforeDate = CDate(packRecord("BestBeforeDate")),
                    .DisplayUntilDate = CDate(packRecord("DisplayUntilDate")),
                    .ProductionAreaCode = CType(packRecord("PlantingCode"), String),
                    .Grower = New GrowerJson With {
                        .Code = CType(packRecord("SupplierCode"), String),
                        .Description = CType(packRecord("SupplierDescription"), String),
                        .SupplierCode = CType(packRecord("EntityCode"), String),
                        .GrowingRegionCode = CType(packRecord("GrowingRegionCode"), String),
                        .ExporterCode = CType(packRecord("MarketerCode"), String),
                        .Longitude = CType(packRecord("Longitude"), String),
                        .Latitude = CType(packRecord("Latitude"), String)
                                    },
                    .Packhouse = New PackhouseJson With {
                        .Code = CStr(packRecord("PackerCode")),
                        .Description = CStr(packRecord("PackerDescription")),
                        .PackerPrefix = CStr(packRecord("PackerPackingCode"))
                    },
                    .Variety = New VarietyJson With {
                        .Code = CStr(packRecord("VarietyCode")),
                        .Description = CStr(packRecord("VarietyDescription")),
                        .ProduceCode = CStr(packRecord("ProduceCode"))
                    },
                    .SeasonCode = CType(packRecord("SeasonCode"), String),
                    .BatchId = CType(packRecord("BatchId"), String)
            }
            result.Add(pack)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Facility ids are queried in batches of 500, with quantity greater than 0. For example, 1200
    ''' facilities give three batches of 500, 500 and 200, each running both the indicator query and
    ''' the pallet query. The results are merged into one table each.
    ''' </summary>
    Private Function FetchSohPalletData(connection As GardeLinApiConnection) As DataTable
        _originalPalletHelper = New OriginalPalletDataHelper(_sysArgs)
        _originalPalletHelper.InitCache()
        _palletIndicatorData = New DataTable
        Dim resultTable As New DataTable
        For Each facilityBatch In GardeLinApiConnectionFacility.GetItemIds(_sysArgs, Nothing, connection.Id).InBatches(500)
            Dim args As New vw_StockOnHandWebApiData.FilterArguments()
            args.FacilityIds("=") = facilityBatch.ToList
            args.Quantity(">") = 0
            _palletIndicatorData.Merge(FetchPalletIndicators(args))
            resultTable.Merge(New vw_StockOnHandWebApiData(_sysArgs, Nothing).ListAsDataTable(args, connection))
        Next

        ' The suffix is added after all batches are merged. CreateSohPalletLines therefore groups
        ' and reports growers by the suffixed codes, while the indicator table keeps the raw
        ' values.
        PopulateSupplierSuffix(resultTable, connection)
        Return resultTable
    End Function

    ''' <summary>
    ''' Matches indicator rows on PalletNumber and skips rows whose indicator code is null or empty.
    ''' The type code, description and SentFromMarketer flag must hold values on the rows that are
    ''' kept.
    ''' </summary>
    Private Function CreatePalletIndicators(PalletNumber As Integer) As IEnumerable(Of PalletIndicatorJson)
        Dim result As New List(Of PalletIndicatorJson)
        For Each palletIndicator In _palletIndicatorData.AsEnumerable.Where(Function(w) w("PalletNumber") = PalletNumber)
            If String.IsNullOrEmpty(palletIndicator.NzStr("PalletIndicatorCode")) Then Continue For
            result.Add(New PalletIndicatorJson With {.Code = CType(palletIndicator("PalletIndicatorCode"), String), .PalletIndicatorType = New PalletIndicatorTypeJson With {.Code = CType(palletIndicator("PalletIndicatorTypeCode"), String), .Description = CType(palletIndicator("PalletIndicatorTypeDescription"), String), .SendToPackhouse = CType(palletIndicator("SentFromMarketer"), Boolean)}})
        Next
        Return result
    End Function


    Private Function FetchPalletIndicators(args As vw_StockOnHandWebApiData.FilterArguments) As DataTable
        Dim helper As New PalletIndicator(_sysArgs)
        Return helper.FetchListBySohPallets(args, "")
    End Function


    ''' <summary>
    ''' Appends the connection's SupplierSuffix to every row's SupplierCode; for example, "G01" with
    ''' suffix "-X" becomes "G01-X". Nothing changes when the connection is Nothing or the suffix is
    ''' empty.
    ''' </summary>
    Private Sub PopulateSupplierSuffix(table As DataTable, connection As GardeLinApiConnection)
        If connection IsNot Nothing Then
            With connection
                If Not String.IsNullOrEmpty(.SupplierSuffix) Then
                    For Each dr As DataRow In table.Rows
                        dr("SupplierCode") = dr("SupplierCode") & .SupplierSuffix
                    Next
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Created and cached anew on each FetchSohPalletData call, then used by CreateSohPalletLines
    ''' for the pallets of that fetch.
    ''' </summary>
    Private _originalPalletHelper As OriginalPalletDataHelper

End Class
