''' <summary>
''' The parts of the pallet card DataSet that its designer pieces call but do not hold: the DataSet's
''' table, the table's constructor, column properties and change events, and the row event type.
''' </summary>
Partial Public Class CustomPalletCardDataSource

    ''' <summary>
    ''' Builds the set with one table. The string goes to the base constructor, and the table is
    ''' created here rather than shared, so each new instance carries its own
    ''' vw_CustomPalletCardDataDataTable and its own rows.
    ''' </summary>
    Public Sub New()
        ' This names the set itself. It is separate from the table name, which is set inside the
        ' table's constructor.
        MyBase.New("CustomPalletCardDataSource")
        ' The table's constructor has already named and initialised it when Tables.Add sees it.
        ' The set then keys it by its TableName, vw_CustomPalletCardData, as DataTableCollection
        ' does for every table it holds.
        Me.Tables.Add(New vw_CustomPalletCardDataDataTable())
    End Sub

    ''' <summary>
    ''' Both row events on the table use this signature: the sender plus one
    ''' vw_CustomPalletCardDataRowChangeEvent, which carries the affected row and what was done to
    ''' it.
    ''' </summary>
    Public Delegate Sub vw_CustomPalletCardDataRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_CustomPalletCardDataRowChangeEvent)

    ''' <summary>
    ''' Arguments of the vw_CustomPalletCardDataRow change events.
    ''' </summary>
    Public Class vw_CustomPalletCardDataRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Stores both values once. Neither argument is checked, so a Nothing row is kept as given
        ''' and reaches handlers that way.
        ''' </summary>
        Public Sub New(ByVal row As vw_CustomPalletCardDataRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub

        ''' <summary>
        ''' A read-only auto property set only by the constructor above, so a handler cannot swap
        ''' the row it was told about.
        ''' </summary>
        Public ReadOnly Property Row As vw_CustomPalletCardDataRow

        ''' <summary>
        ''' One of System.Data's DataRowAction values, such as Add, Change or Delete, telling
        ''' handlers which kind of change the row is going through.
        ''' </summary>
        Public ReadOnly Property Action As DataRowAction

    End Class

    Partial Public Class vw_CustomPalletCardDataDataTable

        ''' <summary>
        ''' Handlers attach with AddHandler or Handles and receive the sender plus the row and its
        ''' DataRowAction through the delegate declared above.
        ''' </summary>
        Public Event vw_CustomPalletCardDataRowChanging As vw_CustomPalletCardDataRowChangeEventHandler

        ''' <summary>
        ''' This is a separate event from the Changing one, so a handler on one never sees the
        ''' other, and a listener that needs both must attach to each.
        ''' </summary>
        Public Event vw_CustomPalletCardDataRowChanged As vw_CustomPalletCardDataRowChangeEventHandler

        ''' <summary>
        ''' Sets the name before any columns exist, then runs InitClass between BeginInit and
        ''' EndInit. The DataSet constructor relies on this order, because the table arrives in
        ''' Tables already named and with its setup finished.
        ''' </summary>
        Public Sub New()
            ' vw_CustomPalletCardDataTableAdapter passes this same string to ReportTableAdapter.
            ' Renaming it here and not there leaves the table and the adapter naming different
            ' things.
            Me.TableName = "vw_CustomPalletCardData"
            ' BeginInit and EndInit come from DataTable's ISupportInitialize support, and between
            ' them the table defers parts of its setup until EndInit. If InitClass throws, EndInit
            ' is not reached and the exception leaves this constructor.
            Me.BeginInit()
            ' Each column property below just returns a stored field, so those fields must be in
            ' place once this call is done for the properties to give a usable DataColumn.
            Me.InitClass()
            ' Only after EndInit does control return to the DataSet constructor, which then adds
            ' the finished table to Tables.
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Returns the DataColumn object itself, not a value; a row's value is read by using it as
        ''' the index, e.g. row(table.PalletIdColumn). Because the field is returned directly, there
        ''' is no lookup by name, and renaming the column leaves this property working.
        ''' </summary>
        Public ReadOnly Property PalletIdColumn() As DataColumn
            Get
                Return Me.columnPalletId
            End Get
        End Property

        ''' <summary>
        ''' The order of these properties has no effect on the columns. A column's position in
        ''' Columns comes from how it was added, not from where its property sits here.
        ''' </summary>
        Public ReadOnly Property PalletNumberColumn() As DataColumn
            Get
                Return Me.columnPalletNumber
            End Get
        End Property

        Public ReadOnly Property PalletTypeCodeColumn() As DataColumn
            Get
                Return Me.columnPalletTypeCode
            End Get
        End Property

        Public ReadOnly Property PalletTypeDescriptionColumn() As DataColumn
            Get
                Return Me.columnPalletTypeDescription
            End Get
        End Property

        Public ReadOnly Property FacilityCodeColumn() As DataColumn
            Get
                Return Me.columnFacilityCode
            End Get
        End Property

        Public ReadOnly Property FacilityDescriptionColumn() As DataColumn
            Get
                Return Me.columnFacilityDescription
            End Get
        End Property

        Public ReadOnly Property IpNumberColumn() As DataColumn
            Get
                Return Me.columnIpNumber
            End Get
        End Property

        Public ReadOnly Property UnitsColumn() As DataColumn
            Get
                Return Me.columnUnits
            End Get
        End Property

        Public ReadOnly Property PackedOnDateColumn() As DataColumn
            Get
                Return Me.columnPackedOnDate
            End Get
        End Property

        ''' <summary>
        ''' This is kept apart from PackedOnDateColumn. The two properties return different fields,
        ''' so a binding to one never reads the other's values.
        ''' </summary>
        Public ReadOnly Property EarliestPackedOnDateColumn() As DataColumn
            Get
                Return Me.columnEarliestPackedOnDate
            End Get
        End Property

        Public ReadOnly Property BestBeforeDateColumn() As DataColumn
            Get
                Return Me.columnBestBeforeDate
            End Get
        End Property

        Public ReadOnly Property EarliestBestBeforeDateColumn() As DataColumn
            Get
                Return Me.columnEarliestBestBeforeDate
            End Get
        End Property

        Public ReadOnly Property DisplayUntilDateColumn() As DataColumn
            Get
                Return Me.columnDisplayUntilDate
            End Get
        End Property

        Public ReadOnly Property FruitPerPackColumn() As DataColumn
            Get
                Return Me.columnFruitPerPack
            End Get
        End Property

        Public ReadOnly Property CustomerBarcodeColumn() As DataColumn
            Get
                Return Me.columnCustomerBarcode
            End Get
        End Property

        Public ReadOnly Property VendorNumberColumn() As DataColumn
            Get
                Return Me.columnVendorNumber
            End Get
        End Property

        Public ReadOnly Property ProductCodeColumn() As DataColumn
            Get
                Return Me.columnProductCode
            End Get
        End Property

        Public ReadOnly Property ProductDescriptionColumn() As DataColumn
            Get
                Return Me.columnProductDescription
            End Get
        End Property

        Public ReadOnly Property BatchCodeColumn() As DataColumn
            Get
                Return Me.columnBatchCode
            End Get
        End Property

        Public ReadOnly Property GrowingRegionDescriptionColumn() As DataColumn
            Get
                Return Me.columnGrowingRegionDescription
            End Get
        End Property

        Public ReadOnly Property GrowingRegionCodeColumn() As DataColumn
            Get
                Return Me.columnGrowingRegionCode
            End Get
        End Property

        Public ReadOnly Property PackTypeCodeColumn() As DataColumn
            Get
                Return Me.columnPackTypeCode
            End Get
        End Property

        Public ReadOnly Property PackTypeDescriptionColumn() As DataColumn
            Get
                Return Me.columnPackTypeDescription
            End Get
        End Property

        Public ReadOnly Property HandlingUnitDescriptionColumn() As DataColumn
            Get
                Return Me.columnHandlingUnitDescription
            End Get
        End Property

        Public ReadOnly Property HandlingUnitCodeColumn() As DataColumn
            Get
                Return Me.columnHandlingUnitCode
            End Get
        End Property

        Public ReadOnly Property ExternalProductCodeColumn() As DataColumn
            Get
                Return Me.columnExternalProductCode
            End Get
        End Property

        Public ReadOnly Property ExternalProductBarCodeColumn() As DataColumn
            Get
                Return Me.columnExternalProductBarCode
            End Get
        End Property

        Public ReadOnly Property BrandDescriptionColumn() As DataColumn
            Get
                Return Me.columnBrandDescription
            End Get
        End Property

        Public ReadOnly Property LabelProductTextColumn() As DataColumn
            Get
                Return Me.columnLabelProductText
            End Get
        End Property

        Public ReadOnly Property WeightColumn() As DataColumn
            Get
                Return Me.columnWeight
            End Get
        End Property

        Public ReadOnly Property HarvestDateColumn() As DataColumn
            Get
                Return Me.columnHarvestDate
            End Get
        End Property

        Public ReadOnly Property BrandCodeColumn() As DataColumn
            Get
                Return Me.columnBrandCode
            End Get
        End Property

        Public ReadOnly Property VarietyDescriptionColumn() As DataColumn
            Get
                Return Me.columnVarietyDescription
            End Get
        End Property

        Public ReadOnly Property VarietyCodeColumn() As DataColumn
            Get
                Return Me.columnVarietyCode
            End Get
        End Property

        Public ReadOnly Property ProduceCodeColumn() As DataColumn
            Get
                Return Me.columnProduceCode
            End Get
        End Property

        Public ReadOnly Property GradeDescriptionColumn() As DataColumn
            Get
                Return Me.columnGradeDescription
            End Get
        End Property

        Public ReadOnly Property GradeCodeColumn() As DataColumn
            Get
                Return Me.columnGradeCode
            End Get
        End Property

        Public ReadOnly Property ProductSizeDescriptionColumn() As DataColumn
            Get
                Return Me.columnProductSizeDescription
            End Get
        End Property

        Public ReadOnly Property ProductSizeCodeColumn() As DataColumn
            Get
                Return Me.columnProductSizeCode
            End Get
        End Property

        Public ReadOnly Property ProduceDescriptionColumn() As DataColumn
            Get
                Return Me.columnProduceDescription
            End Get
        End Property

        Public ReadOnly Property CustomerProductDescriptionColumn() As DataColumn
            Get
                Return Me.columnCustomerProductDescription
            End Get
        End Property

        Public ReadOnly Property CustomerProductNumberColumn() As DataColumn
            Get
                Return Me.columnCustomerProductNumber
            End Get
        End Property

        Public ReadOnly Property DespatchRefColumn() As DataColumn
            Get
                Return Me.columnDespatchRef
            End Get
        End Property

        Public ReadOnly Property ConsignmentNoColumn() As DataColumn
            Get
                Return Me.columnConsignmentNo
            End Get
        End Property

        Public ReadOnly Property EstimatedArrivalDateColumn() As DataColumn
            Get
                Return Me.columnEstimatedArrivalDate
            End Get
        End Property

        Public ReadOnly Property OrderNumberColumn() As DataColumn
            Get
                Return Me.columnOrderNumber
            End Get
        End Property

        Public ReadOnly Property PONumberColumn() As DataColumn
            Get
                Return Me.columnPONumber
            End Get
        End Property

        ''' <summary>
        ''' GTINCodeColumn and GTINRawColumn are separate columns, and the one a report control
        ''' binds to decides which value prints.
        ''' </summary>
        Public ReadOnly Property GTINCodeColumn() As DataColumn
            Get
                Return Me.columnGTINCode
            End Get
        End Property

        ''' <summary>
        ''' FullPalletNumberColumn, TrimPalletNumberColumn and PalletNumberColumn are three separate
        ''' columns, so choosing among them comes down to which field a report binds.
        ''' </summary>
        Public ReadOnly Property FullPalletNumberColumn() As DataColumn
            Get
                Return Me.columnFullPalletNumber
            End Get
        End Property

        Public ReadOnly Property TrimPalletNumberColumn() As DataColumn
            Get
                Return Me.columnTrimPalletNumber
            End Get
        End Property

        Public ReadOnly Property CustomerCodeColumn() As DataColumn
            Get
                Return Me.columnCustomerCode
            End Get
        End Property

        Public ReadOnly Property CustomerDescriptionColumn() As DataColumn
            Get
                Return Me.columnCustomerDescription
            End Get
        End Property

        Public ReadOnly Property SupplierModuleDescriptionColumn() As DataColumn
            Get
                Return Me.columnSupplierModuleDescription
            End Get
        End Property

        Public ReadOnly Property SupplierModuleCodeColumn() As DataColumn
            Get
                Return Me.columnSupplierModuleCode
            End Get
        End Property

        Public ReadOnly Property BlockDateColumn() As DataColumn
            Get
                Return Me.columnBlockDate
            End Get
        End Property

        Public ReadOnly Property GTINRawColumn() As DataColumn
            Get
                Return Me.columnGTINRaw
            End Get
        End Property

        Public ReadOnly Property SupplierCodeColumn() As DataColumn
            Get
                Return Me.columnSupplierCode
            End Get
        End Property

        ''' <summary>
        ''' The underscore is part of the name, so code must spell this property
        ''' Planting_HpinColumn, as it must Supplier_HpinColumn further down.
        ''' </summary>
        Public ReadOnly Property Planting_HpinColumn() As DataColumn
            Get
                Return Me.columnPlanting_Hpin
            End Get
        End Property

        Public ReadOnly Property PlantingCodeColumn() As DataColumn
            Get
                Return Me.columnPlantingCode
            End Get
        End Property

        Public ReadOnly Property SupplierDescriptionColumn() As DataColumn
            Get
                Return Me.columnSupplierDescription
            End Get
        End Property

        Public ReadOnly Property Supplier_HpinColumn() As DataColumn
            Get
                Return Me.columnSupplier_Hpin
            End Get
        End Property

        Public ReadOnly Property MarketerCodeColumn() As DataColumn
            Get
                Return Me.columnMarketerCode
            End Get
        End Property

        Public ReadOnly Property MarketerDescriptionColumn() As DataColumn
            Get
                Return Me.columnMarketerDescription
            End Get
        End Property

        Public ReadOnly Property MarketerAddressColumn() As DataColumn
            Get
                Return Me.columnMarketerAddress
            End Get
        End Property

        Public ReadOnly Property SupplierModuleAddressColumn() As DataColumn
            Get
                Return Me.columnSupplierModuleAddress
            End Get
        End Property

        Public ReadOnly Property ReceiptedDateColumn() As DataColumn
            Get
                Return Me.columnReceiptedDate
            End Get
        End Property

        Public ReadOnly Property InwardsReceiptNumberColumn() As DataColumn
            Get
                Return Me.columnInwardsReceiptNumber
            End Get
        End Property

        Public ReadOnly Property PackrunCodeColumn() As DataColumn
            Get
                Return Me.columnPackrunCode
            End Get
        End Property

        Public ReadOnly Property DespatchDocCommentColumn() As DataColumn
            Get
                Return Me.columnDespatchDocComment
            End Get
        End Property

        Public ReadOnly Property PropertyNumberColumn() As DataColumn
            Get
                Return Me.columnPropertyNumber
            End Get
        End Property

        Public ReadOnly Property SupplierAliasColumn() As DataColumn
            Get
                Return Me.columnSupplierAlias
            End Get
        End Property

        Public ReadOnly Property AddressSingleLineColumn() As DataColumn
            Get
                Return Me.columnAddressSingleLine
            End Get
        End Property

        Public ReadOnly Property DespatchDateColumn() As DataColumn
            Get
                Return Me.columnDespatchDate
            End Get
        End Property

        Public ReadOnly Property ScientificNameColumn() As DataColumn
            Get
                Return Me.columnScientificName
            End Get
        End Property

        ''' <summary>
        ''' Distinct from PalletIdColumn at the top; each property returns its own field.
        ''' </summary>
        Public ReadOnly Property DespatchPalletIdColumn() As DataColumn
            Get
                Return Me.columnDespatchPalletId
            End Get
        End Property

        Public ReadOnly Property PackrunIdColumn() As DataColumn
            Get
                Return Me.columnPackrunId
            End Get
        End Property

        Public ReadOnly Property ExcludedMarketsColumn() As DataColumn
            Get
                Return Me.columnExcludedMarkets
            End Get
        End Property

        Public ReadOnly Property WeightOrQuantityColumn() As DataColumn
            Get
                Return Me.columnWeightOrQuantity
            End Get
        End Property

        Public ReadOnly Property FormattedAddressColumn() As DataColumn
            Get
                Return Me.columnFormattedAddress
            End Get
        End Property

        Public ReadOnly Property AllocatedOrderColumn() As DataColumn
            Get
                Return Me.columnAllocatedOrder
            End Get
        End Property

        Public ReadOnly Property AllocatedCustomerDescriptionColumn() As DataColumn
            Get
                Return Me.columnAllocatedCustomerDescription
            End Get
        End Property

        Public ReadOnly Property AllocatedTransportCodeColumn() As DataColumn
            Get
                Return Me.columnAllocatedTransportCode
            End Get
        End Property

        Public ReadOnly Property AllocatedTransportCompanyColumn() As DataColumn
            Get
                Return Me.columnAllocatedTransportCompany
            End Get
        End Property

        ''' <summary>
        ''' SpecWeightColumn, ActualPackWeightColumn, WeightColumn and WeightOrQuantityColumn each
        ''' return a distinct field, so swapping one binding for another changes which value
        ''' appears.
        ''' </summary>
        Public ReadOnly Property SpecWeightColumn() As DataColumn
            Get
                Return Me.columnSpecWeight
            End Get
        End Property

        Public ReadOnly Property ActualPackWeightColumn() As DataColumn
            Get
                Return Me.columnActualPackWeight
            End Get
        End Property

        ''' <summary>
        ''' Spelt with ID where the others use Id. VB identifiers ignore case, so either spelling
        ''' compiles to this same property.
        ''' </summary>
        Public ReadOnly Property ReportingUnitIDColumn() As DataColumn
            Get
                Return Me.columnReportingUnitID
            End Get
        End Property

        Public ReadOnly Property TransportCompanyCodeColumn() As DataColumn
            Get
                Return Me.columnTransportCompanyCode
            End Get
        End Property

        Public ReadOnly Property TransportCompanyDescriptionColumn() As DataColumn
            Get
                Return Me.columnTransportCompanyDescription
            End Get
        End Property

        ''' <summary>
        ''' Returns a column, not a DataRow. Despite the name it is one more field-backed column,
        ''' unrelated to the table's Rows collection.
        ''' </summary>
        Public ReadOnly Property RowColumn() As DataColumn
            Get
                Return Me.columnRow
            End Get
        End Property

        Public ReadOnly Property RoomColumn() As DataColumn
            Get
                Return Me.columnRoom
            End Get
        End Property

        Public ReadOnly Property CareOfColumn() As DataColumn
            Get
                Return Me.columnCareOf
            End Get
        End Property

        Public ReadOnly Property CustomLabelTextColumn() As DataColumn
            Get
                Return Me.columnCustomLabelText
            End Get
        End Property

        Public ReadOnly Property GardeLinAddressColumn() As DataColumn
            Get
                Return Me.columnGardeLinAddress
            End Get
        End Property

        Public ReadOnly Property CityTownColumn() As DataColumn
            Get
                Return Me.columnCityTown
            End Get
        End Property

        Public ReadOnly Property GrowingMethodCodeColumn() As DataColumn
            Get
                Return Me.columnGrowingMethodCode
            End Get
        End Property

        Public ReadOnly Property GrowingMethodDescriptionColumn() As DataColumn
            Get
                Return Me.columnGrowingMethodDescription
            End Get
        End Property

        Public ReadOnly Property PackHarvestDateColumn() As DataColumn
            Get
                Return Me.columnPackHarvestDate
            End Get
        End Property

        Public ReadOnly Property EarliestHarvestDateColumn() As DataColumn
            Get
                Return Me.columnEarliestHarvestDate
            End Get
        End Property

        Public ReadOnly Property HarvestEventCodeColumn() As DataColumn
            Get
                Return Me.columnHarvestEventCode
            End Get
        End Property

        Public ReadOnly Property BinCardCommentColumn() As DataColumn
            Get
                Return Me.columnBinCardComment
            End Get
        End Property

        Public ReadOnly Property SeedBatchCodeColumn() As DataColumn
            Get
                Return Me.columnSeedBatchCode
            End Get
        End Property

        Public ReadOnly Property SubVarietyCodeColumn() As DataColumn
            Get
                Return Me.columnSubVarietyCode
            End Get
        End Property

        Public ReadOnly Property PlantingTableCodeColumn() As DataColumn
            Get
                Return Me.columnPlantingTableCode
            End Get
        End Property

        ''' <summary>
        ''' The last of the properties that return a stored field; the one after it gets its column
        ''' in a different way.
        ''' </summary>
        Public ReadOnly Property PackjobMarketCodeColumn() As DataColumn
            Get
                Return Me.columnPackjobMarketCode
            End Get
        End Property

        ''' <summary>
        ''' Unlike every other column property here, this one searches the Columns collection by
        ''' name on each call. DataColumnCollection's string lookup yields Nothing when no column
        ''' matches, so callers get Nothing rather than an exception if no column named Column
        ''' exists.
        ''' </summary>
        Public ReadOnly Property ColumnColumn() As DataColumn
            Get
                ' The lookup is case-insensitive when only one column matches, so a table holding
                ' a column named column in lower case, and none named Column, still returns that
                ' column here.
                Return Me.Columns("Column")
            End Get
        End Property

    End Class

End Class
