' Builds the data table that feeds pallet card labels from the dbo.vw_CustomPalletCardData view.
' The constructor stores the system arguments and transaction, and ListAsDataTable uses them for
' every query and helper it calls. ListAsDataTable composes a SELECT whose extra columns depend on
' session cache and registry settings, and it adds a where clause built from the filter arguments.
' It then reworks each returned row: supplier alias date code, excluded markets, addresses, N/A
' storage and pick types, earliest dates, the NZ GAP text and the receipt pallet count. Finally it
' rebuilds the table so the Column field is a string and appends the LabelPrefix and optional
' pallet indicator columns.
Imports System.ComponentModel
Imports System.Data.Common
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports Newtonsoft.Json
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.InteropServices.WindowsRuntime
Imports System.Web.UI.WebControls

Partial Public Class vw_CustomPalletCardData

#Region " Class Level Variables "

#End Region

#Region " Overrides of Object functions "

    ''' <summary>
    ''' Returns the runtime type name, so a derived type reports its own name rather than this class
    ''' name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

#End Region

#Region " Constants "

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Both values are kept for the object's lifetime; ListAsDataTable passes them to the command,
    ''' the Pallet date code lookup and the receipt lookup.
    ''' </summary>
    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' The filter arguments supply the where clause and, when market requirements are on, the
    ''' PalletId parameter used to look up excluded markets. Any failure is rethrown as a plain
    ''' Exception carrying only the original message.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim sql As String
        Dim whereClause As String
        Dim sortString As String = String.Empty
        Dim groupString As String = String.Empty
        Dim dt As DataTable
        ' Each extra field is added with a leading comma, so the whole string can be inserted
        ' straight after the last fixed column of the SELECT.
        Dim labelSpecificFields As String = String.Empty

        'Check if db settings want excluded markets on pallet cards
        If Application.SessionCache.UseMarketRequirements Then labelSpecificFields = $"{labelSpecificFields}, dbo.vw_CustomPalletCardData.ExcludedMarkets"

        ' When set, a storage type code of 'N/A' is blanked twice: in the SQL below and again on
        ' the row values in the loop.
        Dim blankStorageType As Boolean = Registry.AppReg(mSysArgs).SpecifyIntendedStorageAtReceipt
        Dim blankPickType As Boolean = Registry.AppReg(mSysArgs).PickTypeOnPallet

        ' Example: a row with StorageTypeCode 'N/A' yields '' for both the aliased description and
        ' code, while a code such as 'CA' passes through with its description.
        If blankStorageType Then labelSpecificFields = $"{labelSpecificFields}, CASE WHEN dbo.vw_CustomPalletCardData.StorageTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.StorageTypeDescription END AS StorageTypeDescription, CASE WHEN dbo.vw_CustomPalletCardData.StorageTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.StorageTypeCode END AS StorageTypeCode"

        If blankPickType Then labelSpecificFields = $"{labelSpecificFields}, CASE WHEN dbo.vw_CustomPalletCardData.PickTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.PickTypeDescription END AS PickTypeDescription, CASE WHEN dbo.vw_CustomPalletCardData.PickTypeCode = 'N/A' THEN '' ELSE dbo.vw_CustomPalletCardData.PickTypeCode END AS PickTypeCode"

        ' NzGapNumber is also selected as GlobalGapNumber, so the raw number survives after
        ' NzGapNumber is rewritten in the loop. Comment is selected both plainly and as
        ' InwardsReceiptComment. Printer is a constant empty column, and the optional fields sit
        ' just before FROM.
        sql = $"SELECT  dbo.vw_CustomPalletCardData.PalletId, dbo.vw_CustomPalletCardData.PalletNumber, dbo.vw_CustomPalletCardData.PalletTypeCode, dbo.vw_CustomPalletCardData.Comment AS InwardsReceiptComment, dbo.vw_CustomPalletCardData.PalletTypeDescription, dbo.vw_CustomPalletCardData.FacilityCode, dbo.vw_CustomPalletCardData.FacilityDescription, dbo.vw_CustomPalletCardData.IpNumber, dbo.vw_CustomPalletCardData.Units, dbo.vw_CustomPalletCardData.PackedOnDate, dbo.vw_CustomPalletCardData.EarliestPackedOnDate, dbo.vw_CustomPalletCardData.GTINEarliestPackDate, dbo.vw_CustomPalletCardData.BestBeforeDate, dbo.vw_CustomPalletCardData.EarliestBestBeforeDate, dbo.vw_CustomPalletCardData.DisplayUntilDate, dbo.vw_CustomPalletCardData.FruitPerPack, dbo.vw_CustomPalletCardData.CustomerBarcode, dbo.vw_CustomPalletCardData.VendorNumber, dbo.vw_CustomPalletCardData.ProductCode, dbo.vw_CustomPalletCardData.ProductDescription, dbo.vw_CustomPalletCardData.ProductGroupCode, dbo.vw_CustomPalletCardData.ProductGroupDescription, dbo.vw_CustomPalletCardData.BatchCode, dbo.vw_CustomPalletCardData.GrowingRegionDescription, dbo.vw_CustomPalletCardData.GrowingRegionCode, dbo.vw_CustomPalletCardData.PackTypeCode, dbo.vw_CustomPalletCardData.PackTypeDescription, dbo.vw_CustomPalletCardData.HandlingUnitDescription, dbo.vw_CustomPalletCardData.HandlingUnitCode, dbo.vw_CustomPalletCardData.ExternalProductCode, dbo.vw_CustomPalletCardData.ExternalProductBarCode, dbo.vw_CustomPalletCardData.BrandDescription, dbo.vw_CustomPalletCardData.LabelProductText, dbo.vw_CustomPalletCardData.Weight, dbo.vw_CustomPalletCardData.HarvestDate, dbo.vw_CustomPalletCardData.BrandCode, dbo.vw_CustomPalletCardData.VarietyDescription, dbo.vw_CustomPalletCardData.VarietyCode, dbo.vw_CustomPalletCardData.ProduceCode, dbo.vw_CustomPalletCardData.GradeDescription, dbo.vw_CustomPalletCardData.GradeCode, dbo.vw_CustomPalletCardData.ProductSizeDescription, dbo.vw_CustomPalletCardData.ProductSizeCode, dbo.vw_CustomPalletCardData.ProduceDescription, dbo.vw_CustomPalletCardData.CustomerProductDescription, dbo.vw_CustomPalletCardData.CustomerProductNumber, dbo.vw_CustomPalletCardData.DespatchRef, dbo.vw_CustomPalletCardData.ConsignmentNo, dbo.vw_CustomPalletCardData.EstimatedArrivalDate, dbo.vw_CustomPalletCardData.OrderNumber, dbo.vw_CustomPalletCardData.PONumber, dbo.vw_CustomPalletCardData.GTINCode, dbo.vw_CustomPalletCardData.FullPalletNumber, dbo.vw_CustomPalletCardData.TrimPalletNumber, dbo.vw_CustomPalletCardData.CustomerCode, dbo.vw_CustomPalletCardData.CustomerDescription, dbo.vw_CustomPalletCardData.SupplierModuleDescription, dbo.vw_CustomPalletCardData.SupplierModuleCode, dbo.vw_CustomPalletCardData.SupplierModuleHPin, dbo.vw_CustomPalletCardData.BlockDate, dbo.vw_CustomPalletCardData.CustomerProductNumber, dbo.vw_CustomPalletCardData.GTINRaw, dbo.vw_CustomPalletCardData.SupplierCode, dbo.vw_CustomPalletCardData.[Planting Hpin], dbo.vw_CustomPalletCardData.PlantingCode, dbo.vw_CustomPalletCardData.SupplierDescription, dbo.vw_CustomPalletCardData.[Supplier Hpin], dbo.vw_CustomPalletCardData.MarketerCode, dbo.vw_CustomPalletCardData.MarketerDescription, dbo.vw_CustomPalletCardData.MarketerAddress, dbo.vw_CustomPalletCardData.SupplierModuleAddress, dbo.vw_CustomPalletCardData.ReceiptedDate, dbo.vw_CustomPalletCardData.InwardsReceiptNumber, dbo.vw_CustomPalletCardData.ExternalLoadNumber, dbo.vw_CustomPalletCardData.ExternalLoadRef, dbo.vw_CustomPalletCardData.PackrunCode, dbo.vw_CustomPalletCardData.PackrunQCLot, dbo.vw_CustomPalletCardData.DespatchDocComment, dbo.vw_CustomPalletCardData.PropertyNumber, dbo.vw_CustomPalletCardData.SupplierAlias, dbo.vw_CustomPalletCardData.AddressSingleLine, dbo.vw_CustomPalletCardData.DespatchDate, dbo.vw_CustomPalletCardData.ScientificName, dbo.vw_CustomPalletCardData.ActualPackWeight, dbo.vw_CustomPalletCardData.DespatchPalletId, dbo.vw_CustomPalletCardData.PackrunId, dbo.vw_CustomPalletCardData.ExcludedMarkets, dbo.vw_CustomPalletCardData.WeightOrQuantity, dbo.vw_CustomPalletCardData.WeightOrQuantityHU, dbo.vw_CustomPalletCardData.FormattedAddress, dbo.vw_CustomPalletCardData.AllocatedOrder, dbo.vw_CustomPalletCardData.AllocatedCustomerDescription, dbo.vw_CustomPalletCardData.AllocatedTransportCode, dbo.vw_CustomPalletCardData.AllocatedTransportCompany, dbo.vw_CustomPalletCardData.SpecWeight, dbo.vw_CustomPalletCardData.ActualPackWeight, dbo.vw_CustomPalletCardData.ReportingUnitID, dbo.vw_CustomPalletCardData.TransportCompanyCode, dbo.vw_CustomPalletCardData.TransportCompanyDescription, dbo.vw_CustomPalletCardData.AllocatedTransportCode, dbo.vw_CustomPalletCardData.AllocatedTransportCompany, dbo.vw_CustomPalletCardData.Room, dbo.vw_CustomPalletCardData.[Row], dbo.vw_CustomPalletCardData.[Column], dbo.vw_CustomPalletCardData.Room, dbo.vw_CustomPalletCardData.CareOf, dbo.vw_CustomPalletCardData.CustomLabelText, dbo.vw_CustomPalletCardData.GardeLinAddress, dbo.vw_CustomPalletCardData.CityTown, dbo.vw_CustomPalletCardData.GrowingMethodCode, dbo.vw_CustomPalletCardData.GrowingMethodDescription, dbo.vw_CustomPalletCardData.PackHarvestDate, dbo.vw_CustomPalletCardData.EarliestHarvestDate, dbo.vw_CustomPalletCardData.HarvestEventCode, dbo.vw_CustomPalletCardData.BinCardComment, dbo.vw_CustomPalletCardData.SeedBatchCode, dbo.vw_CustomPalletCardData.SubVarietyCode, dbo.vw_CustomPalletCardData.SubVarietyDescription, dbo.vw_CustomPalletCardData.PlantingTableCode, dbo.vw_CustomPalletCardData.PackjobMarketCode, dbo.vw_CustomPalletCardData.PackjobMarketDescription, dbo.vw_CustomPalletCardData.CertifiedSmutFree, dbo.vw_CustomPalletCardData.SMUTCertNumber, dbo.vw_CustomPalletCardData.PickerCode, dbo.vw_CustomPalletCardData.PickerFirstName, dbo.vw_CustomPalletCardData.PickerLastName, dbo.vw_CustomPalletCardData.NzGapNumber, dbo.vw_CustomPalletCardData.NzGapNumber AS GlobalGapNumber, dbo.vw_CustomPalletCardData.NzGapExpiryDate, dbo.vw_CustomPalletCardData.StorageTypeCode, dbo.vw_CustomPalletCardData.StorageTypeDescription, dbo.vw_CustomPalletCardData.PickTypeCode, dbo.vw_CustomPalletCardData.PickTypeDescription, dbo.vw_CustomPalletCardData.Comment, dbo.vw_CustomPalletCardData.LatestReceiptedDate, dbo.vw_CustomPalletCardData.AlternatePalletNumber, dbo.vw_CustomPalletCardData.FruitLabelCode, dbo.vw_CustomPalletCardData.FruitLabelDescription, dbo.vw_CustomPalletCardData.FruitLabelPLU, dbo.vw_CustomPalletCardData.FruitLabelDatabar, dbo.vw_CustomPalletCardData.GTINRawPackrun, dbo.vw_CustomPalletCardData.GTINCodePackrun, dbo.vw_CustomPalletCardData.GTINCodeDespatchDate, dbo.vw_CustomPalletCardData.GTINRawDespatchDate, dbo.vw_CustomPalletCardData.CountryOfOriginCode, dbo.vw_CustomPalletCardData.CountryOfOriginDescription, dbo.vw_CustomPalletCardData.InwardsQuantity, dbo.vw_CustomPalletCardData.SeasonCode, dbo.vw_CustomPalletCardData.RegionCode, dbo.vw_CustomPalletCardData.RegionDescription, dbo.vw_CustomPalletCardData.ReceiptedEarliestPackDate, '' AS Printer, dbo.vw_CustomPalletCardData.ProductTCE, dbo.vw_CustomPalletCardData.ProductColourCode, dbo.vw_CustomPalletCardData.ProductColourDescription, dbo.vw_CustomPalletCardData.ReceiptedEarliestPackDate, dbo.vw_CustomPalletCardData.GTINCodeDespatchDate, dbo.vw_CustomPalletCardData.GTINRawDespatchDate, dbo.vw_CustomPalletCardData.SubVarietyDescription, dbo.vw_CustomPalletCardData.WeightOrQuantityHU, dbo.vw_CustomPalletCardData.GTINEarliestPackDate, dbo.vw_CustomPalletCardData.ReceiptPickTypeId, dbo.vw_CustomPalletCardData.ReceiptPickTypeCode, dbo.vw_CustomPalletCardData.ReceiptPickTypeDescription, dbo.vw_CustomPalletCardData.FillByWeight, dbo.vw_CustomPalletCardData.FacilityLabelAddressText{labelSpecificFields} FROM dbo.vw_CustomPalletCardData"
        whereClause = CreateWhereFromArrayList(filterArgs)
        ' The ORDER BY is added only when the setting is on. The OPTIMIZE FOR UNKNOWN hint is
        ' always appended after it, so sortString is never empty.
        If Application.SessionCache.PrintPalletsInOrderDespatched Then sortString = " ORDER BY DespatchPalletId"
        sortString += ($" OPTION(OPTIMIZE FOR UNKNOWN)")
        Try
            ' The command is disposed as soon as the table is filled; the returned DataTable does
            ' not depend on it.
            Using dbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause,
                                                             sortString, groupString)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
            ' Stays an empty table when market requirements are off or no PalletId filter exists.
            ' The per-row lookup then matches nothing and ExcludedMarkets keeps the view's value.
            Dim dataTypes As DataTable = New DataTable
            If Application.SessionCache.UseMarketRequirements Then
                Dim pallets As List(Of Integer) = New List(Of Integer)
                ' Only the first PalletId parameter is used. Its value may be a List(Of Integer)
                ' or a single value that CInt can convert.
                Dim entityBeingRequested As IFilterParameter = filterArgs.FilterParameters.Where(Function(x) x.FieldName = "PalletId").FirstOrDefault

                If entityBeingRequested IsNot Nothing Then
                    ' If there is the entity Id among the fields, get it 
                    If entityBeingRequested.FieldValue.GetType Is GetType(List(Of Integer)) Then
                        pallets = CType(entityBeingRequested.FieldValue, List(Of Integer))
                    Else
                        pallets.Add(CInt(entityBeingRequested.FieldValue))
                    End If
                    ' Built with Nothing as the transaction rather than the current one.
                    Dim allExcludedMarkets As vw_PalletExcludedMarkets = New vw_PalletExcludedMarkets(mSysArgs, Nothing)
                    ' The returned table is read by PalletId and "Excluded Markets" in the row
                    ' loop.
                    dataTypes = allExcludedMarkets.ExcludedMarketCodesStringForPallets(pallets)
                End If
            End If


            ' Each earliest date is computed once from the queried rows and then written into
            ' every row, unless it equals EmptyDateValue.
            Dim earliestBestBeforeDate As Date = GetEarliestDate(dt, "EarliestBestBeforeDate")
            Dim earliestPackedOnDate As Date = GetEarliestDate(dt, "EarliestPackedOnDate")
            Dim earliestHarvestDate As Date = GetEarliestDate(dt, "EarliestHarvestDate")
            For Each row As DataRow In dt.Rows
                Dim rw = row
                If Not IsDBNull(rw("PackedOnDate")) Then
                    ' Appends the date code of PackedOnDate to the alias, creating a new Pallet
                    ' object for each row. Rows without a PackedOnDate keep their alias unchanged.
                    rw("SupplierAlias") = rw.NzStr("SupplierAlias") & New Pallet(mSysArgs, mdbTransaction).GetDateCode(CType(rw("PackedOnDate"), Date))
                End If
                If Application.SessionCache.UseMarketRequirements Then
                    ' Compares the string forms of PalletId, so the match holds even if the two
                    ' tables type the column differently.
                    Dim requiredByMarket = From b In dataTypes Where CStr(b("PalletId")) = CStr(rw("PalletId"))
                    If requiredByMarket.Count > 0 Then
                        ' Only a non-null, non-empty value from the lookup overwrites the column;
                        ' otherwise the queried ExcludedMarkets stays.
                        If Not IsDBNull(requiredByMarket.ElementAtOrDefault(0).Item("Excluded Markets")) AndAlso Not String.IsNullOrEmpty(CStr(requiredByMarket.ElementAtOrDefault(0).Item("Excluded Markets"))) Then
                            rw("ExcludedMarkets") = requiredByMarket.ElementAtOrDefault(0).Item("Excluded Markets")
                        End If
                    End If
                End If
                ' Each comma becomes a line break. Example: "12 High St, Hastings" becomes "12
                ' High St" then " Hastings" on the next line, with the space after the comma kept.
                rw("FormattedAddress") = String.Join("" & vbCrLf, rw("FormattedAddress").ToString().Split(","c))
                ' A GardeLin address replaces the formatted one only when it is non-empty and
                ' the feature is enabled. Its line breaks become spaces for the single-line field.
                If Not rw.NzStr("GardeLinAddress").Equals("") AndAlso Registry.AppReg(mSysArgs).EnableGardeLin Then
                    rw("FormattedAddress") = rw("GardeLinAddress")
                    Dim SingleAddress As String = CStr(rw("GardeLinAddress")).Replace(vbCrLf, " ")
                    rw("AddressSingleLine") = SingleAddress
                End If
                ' Repeats the SQL-level blanking on the row values, checking against the base
                ' column names.
                If blankStorageType AndAlso rw.NzStr("StorageTypeCode") = "N/A" Then
                    rw("StorageTypeDescription") = ""
                    rw("StorageTypeCode") = ""
                End If
                If blankPickType AndAlso rw.NzStr("PickTypeCode") = "N/A" Then
                    rw("PickTypeDescription") = ""
                    rw("PickTypeCode") = ""
                End If
                ' EmptyDateValue means no earliest date was found, and in that case the row keeps
                ' its own value.
                If earliestBestBeforeDate <> EmptyDateValue Then rw("EarliestBestBeforeDate") = earliestBestBeforeDate
                If earliestPackedOnDate <> EmptyDateValue Then rw("EarliestPackedOnDate") = earliestPackedOnDate
                If earliestHarvestDate <> EmptyDateValue Then rw("EarliestHarvestDate") = earliestHarvestDate
                ' Example: with a future expiry and number 1234 the result is "NZ Gap No 1234". A
                ' missing or empty expiry clears the expiry and leaves only the "NZ GAP No "
                ' prefix. An expired certificate also leaves only the prefix.
                If Application.SessionCache.UseNzGapNumber Then
                    If IsDBNull(rw("NzGapExpiryDate")) OrElse rw.NzDate("NzGapExpiryDate") = EmptyDateValue Then
                        rw("NzGapExpiryDate") = DBNull.Value
                        rw("NzGapNumber") = "NZ GAP No "
                    ElseIf Supplier.NzGapHasExipred(CDate(rw("NzGapExpiryDate"))) Then
                        rw("NzGapNumber") = "NZ GAP No "
                    Else
                        rw("NzGapNumber") = $"NZ Gap No {rw.NzStr("NzGapNumber")}"
                    End If
                End If

                'If we have a Receipt Number set the Quantity for the label here
                If Not IsDBNull(rw("InwardsReceiptNumber")) AndAlso Not String.IsNullOrEmpty(CStr(rw("InwardsReceiptNumber"))) Then
                    ' One receipt is opened per row that has a receipt number, so rows that share
                    ' a receipt repeat the lookup.
                    Dim receipt As InwardsReceipt = New InwardsReceipt(mSysArgs)

                    If receipt.OpenRecordByInwardsReceiptNumber(CStr(rw("InwardsReceiptNumber"))).Result = IMethodResult.MethodResultStatus.Successful Then
                        ' InwardsQuantity becomes the number of pallets on the receipt. If the
                        ' open does not succeed, the queried value is kept.
                        rw("InwardsQuantity") = receipt.InwardsReceiptPallets.Count
                    End If
                    ' Releases the receipt before the next row.
                    receipt = Nothing
                End If

            Next
            'Clone the DataTable so the parameters are correct so conversion to integer works
            Dim dtFinal As DataTable = dt.Clone()

            ' Then change the data type on desired column
            dtFinal.Columns("Column").DataType = GetType(String)

            ' The clone was made while empty so its Column type could be switched to String,
            ' because a DataColumn's type cannot be changed once it holds rows. ImportRow converts
            ' each Column value into the string column.
            For Each row As DataRow In dt.Rows()
                dtFinal.ImportRow(row)

            Next

            ' Then copy records 
            dt.Clear()

            ' dt now takes the string-typed schema, and its old rows were cleared just above.
            dt = dtFinal.Clone

            For Each row As DataRow In dtFinal.Rows()
                ' Example: a Column value of -1 or 0 is shown as "N/A"; any other value is copied
                ' as its string form.
                If CStr(row("Column")) = "-1" OrElse CStr(row("Column")) = "0" Then row("Column") = "N/A"
                dt.ImportRow(row)

            Next
            ' Adding a column with a default value gives every existing row "" in LabelPrefix.
            Dim LabelColumn As DataColumn = New DataColumn("LabelPrefix")
            LabelColumn.DefaultValue = "" 'NB need the word here to be the same as the word in the Rules Required Information
            dt.Columns.Add(LabelColumn)

            ' Indicator columns are keyed on PalletId and named with the "PalInd-" prefix. The
            ' helper is given Nothing for both of its other arguments.
            If Registry.AppReg(mSysArgs).UsePalletIndicators Then
                Dim palletIndHelper As PalletIndicatorHelper = New PalletIndicatorHelper(mSysArgs, Nothing, Nothing)
                palletIndHelper.AddPalletIndicatorsToDataTable(dt, "PalletId", "PalInd-")
            End If
        Catch ex As Exception
            ' Callers receive a plain Exception with the message only; the original type, stack
            ' trace and inner exception are not kept.
            Throw New Exception(ex.Message)
        End Try
        ' Returns the rebuilt table, not the one filled by the query.
        Return dt
    End Function
End Class
