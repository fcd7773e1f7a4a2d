''' <summary>
''' The parts of the delivery docket DataSet that its designer pieces call but do not hold: the DataSet's
''' table, the table's column fields, constructor and typed rows, and the row event type.
''' </summary>
Partial Public Class DeliveryDocketDataSource

    ''' <summary>
    ''' Names the set and adds its only table, so a new instance already holds an empty
    ''' vw_DeliveryDocket table that callers can fill and bind to without creating it themselves.
    ''' </summary>
    Public Sub New()
        MyBase.New("DeliveryDocketDataSource")
        ' The table's name comes from the table constructor below; bindings such as
        ' "vw_DeliveryDocket.AlternatePalletNumber" use that name as their prefix, so renaming it
        ' there would break them.
        Me.Tables.Add(New vw_DeliveryDocketDataTable())
    End Sub

    ''' <summary>
    ''' Handlers for row change events receive the sender and a vw_DeliveryDocketRowChangeEvent that
    ''' carries both the row and what was done to it.
    ''' </summary>
    Public Delegate Sub vw_DeliveryDocketRowChangeEventHandler(ByVal sender As Object, ByVal e As vw_DeliveryDocketRowChangeEvent)

    ''' <summary>
    ''' Arguments of the vw_DeliveryDocketRow change events.
    ''' </summary>
    Public Class vw_DeliveryDocketRowChangeEvent
        Inherits EventArgs

        ''' <summary>
        ''' Both values are fixed here, and the read-only properties give handlers no way to change
        ''' which row or action they report.
        ''' </summary>
        Public Sub New(ByVal row As vw_DeliveryDocketRow, ByVal action As DataRowAction)
            Me.Row = row
            Me.Action = action
        End Sub

        ''' <summary>
        ''' Read-only auto-properties can be assigned only in the constructor, so Row and Action
        ''' stay as first passed.
        ''' </summary>
        Public ReadOnly Property Row As vw_DeliveryDocketRow

        ''' <summary>
        ''' Action uses the standard DataRowAction values, for example Add, Change or Delete, to say
        ''' what happened to the row.
        ''' </summary>
        Public ReadOnly Property Action As DataRowAction

    End Class

    Partial Public Class vw_DeliveryDocketDataTable

        ''' <summary>
        ''' Each field is named after the view column it stands for, for example columnIsBin for
        ''' IsBin and columnKgs for Kgs, which the consignment note reads to choose between a
        ''' kilogram and a quantity total.
        ''' </summary>
        Private columnDespatchID As DataColumn
        Private columnDespatchRef As DataColumn
        Private columnDespatchDate As DataColumn
        Private columnEstimatedArrivalDate As DataColumn
        Private columnPalletSpaces As DataColumn
        Private columnChepDocketNumber As DataColumn
        Private columnOrderID As DataColumn
        Private columnOrderTypeID As DataColumn
        Private columnOrderNumber As DataColumn
        Private columnPONumber As DataColumn
        Private columnSourceFacilityCode As DataColumn
        Private columnSourceFacilityDescription As DataColumn
        Private columnDestinationCode As DataColumn
        Private columnDestinationDescription As DataColumn
        Private columnDestinationStreetNo As DataColumn
        Private columnDestinationRoad As DataColumn
        Private columnDestinationSuburb As DataColumn
        Private columnDestinationTown As DataColumn
        Private columnDestinationPostCode As DataColumn
        Private columnDestinationCountry As DataColumn
        Private columnDestinationRegion As DataColumn
        Private columnPalletNumber As DataColumn
        Private columnCustomerProductNumber As DataColumn
        Private columnCustomerProductDescription As DataColumn
        Private columnQuantity As DataColumn
        Private columnTransportCompanyCode As DataColumn
        Private columnTransportCompanyDescription As DataColumn
        Private columnVendorNumber As DataColumn
        Private columnVarietyCode As DataColumn
        Private columnVarietyDescription As DataColumn
        Private columnPalletTypeDescription As DataColumn
        Private columnPalletTypeCode As DataColumn
        Private columnSourceStreetNo As DataColumn
        Private columnSourceRoad As DataColumn
        Private columnSourceSuburb As DataColumn
        Private columnSourceTown As DataColumn
        Private columnSourceCountry As DataColumn
        Private columnSourcePostCode As DataColumn
        Private columnSourceRegion As DataColumn
        Private columnPackTypeId As DataColumn
        Private columnPackTypeCode As DataColumn
        Private columnPackTypeDescription As DataColumn
        Private columnProductSizeId As DataColumn
        Private columnProductSizeCode As DataColumn
        Private columnProductSizeDescription As DataColumn
        Private columnFruitPerPack As DataColumn
        Private columnHandlingUnitId As DataColumn
        Private columnHandlingUnitDescription As DataColumn
        Private columnGradeId As DataColumn
        Private columnGradeDescription As DataColumn
        Private columnMarketerId As DataColumn
        Private columnUseDetailsForDespatchDocuments As DataColumn
        Private columnCustomerPackingNumber As DataColumn
        Private columnTruck As DataColumn
        Private columnDriver As DataColumn
        Private columnBrandCode As DataColumn
        Private columnLabelProductText As DataColumn
        Private columnBrandDescription As DataColumn
        Private columnInstructions As DataColumn
        Private columnReportAddress As DataColumn
        Private columnKgs As DataColumn
        Private columnPricePerKg As DataColumn
        Private columnMarketerDescription As DataColumn
        Private columnMarketerAddress As DataColumn
        Private columnCountUnitsAtPalletLevel As DataColumn
        Private columnPricePerUnit As DataColumn
        Private columnGardeLinAddress As DataColumn
        Private columnWeight As DataColumn
        Private columnOrderUnitTypeID As DataColumn
        Private columnPrimaryDespatch As DataColumn
        Private columnCustomOrderNumber As DataColumn
        Private columnClass As DataColumn
        Private columnGrower As DataColumn
        Private columnHandlingUnitCode As DataColumn
        Private columnPackedOnDate As DataColumn
        Private columnProduceCode As DataColumn
        Private columnProduceDescription As DataColumn
        Private columnInwardsReceiptId As DataColumn
        Private columnEstDepartureDate As DataColumn
        Private columnShippingCompanyName As DataColumn
        Private columnVesselCode As DataColumn
        Private columnVesselDescription As DataColumn
        Private columnVoyage As DataColumn
        Private columnContainerTypeCode As DataColumn
        Private columnContainerTypeDescription As DataColumn
        Private columnContainerNumber As DataColumn
        Private columnSealNumber As DataColumn
        Private columnShipmentTypeDescription As DataColumn
        Private columnLoadPortCode As DataColumn
        Private columnLoadPortDescription As DataColumn
        Private columnDestinationPortCode As DataColumn
        Private columnDestinationPortDescription As DataColumn
        Private columnTempRecorder1 As DataColumn
        Private columnTempRecorder2 As DataColumn
        Private columnGrowingMethodCode As DataColumn
        Private columnGrowingMethodDescription As DataColumn
        Private columnNettWeight As DataColumn
        Private columnGrossWeight As DataColumn
        Private columnPayeLoadWeight As DataColumn
        Private columnProductWeight As DataColumn
        Private columnTareWeight As DataColumn
        Private columnPalletTareWeight As DataColumn
        Private columnPalletId As DataColumn
        Private columnAccountNumber As DataColumn
        Private columnIsBin As DataColumn
        Private columnProductCode As DataColumn
        Private columnPackrunCode As DataColumn
        Private columnPackerCode As DataColumn
        Private columnPackerDescription As DataColumn
        Private columnPlantingCode As DataColumn
        Private columnCustomerDescription As DataColumn
        Private columnMarketCode As DataColumn
        Private columnMarketDescription As DataColumn
        Private columnDaysToDestination As DataColumn
        Private columnDeliveryDocketNumber As DataColumn
        Private columnBookingRefNo As DataColumn
        Private columnContainerGrossWeight As DataColumn
        Private columnContainerTareWeight As DataColumn
        Private columnSupplierDescription As DataColumn
        Private columnPaddockLine As DataColumn
        Private columnTCEs As DataColumn
        Private columnSubVarietyCode As DataColumn
        Private columnTieredProductDescription As DataColumn
        Private columnTieredProductCode As DataColumn
        Private columnExportPermitNumber As DataColumn
        Private columnOrderedQuantity As DataColumn
        Private columnPaymentTerms As DataColumn
        Private columnTraderCode As DataColumn
        Private columnTraderDescription As DataColumn
        Private columnBillofLadingComments As DataColumn
        Private columnTransportTemp As DataColumn
        Private columnFreightCustomerNumber As DataColumn
        Private columnDeliveryNote As DataColumn
        Private columnFreightChargeCode As DataColumn
        Private columnOrderUnitTypeCode As DataColumn
        Private columnFreightCN As DataColumn

        ''' <summary>
        ''' The name is set before initialisation begins, so the table already has its binding name
        ''' when its columns are set up.
        ''' </summary>
        Public Sub New()
            Me.TableName = "vw_DeliveryDocket"
            ' BeginInit and EndInit bracket InitClass, so the table treats the column setup in
            ' between as one initialisation and applies it when EndInit runs.
            Me.BeginInit()
            ' If this call is moved outside the BeginInit and EndInit pair, the table no longer
            ' treats the column setup as part of one initialisation.
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' DataTable calls this whenever it makes a row, for example through NewRow, so every row
        ''' this table creates is a vw_DeliveryDocketRow and can be cast to that type.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New vw_DeliveryDocketRow(builder)
        End Function

        ''' <summary>
        ''' Reports the same row type that NewRowFromBuilder creates, so DataTable builds arrays and
        ''' copies of rows with the typed class; the two overrides must name the same class.
        ''' </summary>
        Protected Overrides Function GetRowType() As Type
            Return GetType(vw_DeliveryDocketRow)
        End Function

    End Class

    ''' <summary>
    ''' A row of vw_DeliveryDocket; the reports read its columns by name.
    ''' </summary>
    Public Class vw_DeliveryDocketRow
        Inherits DataRow

        ''' <summary>
        ''' Friend limits construction to this assembly, and the DataRowBuilder comes from the
        ''' table, so rows are made through vw_DeliveryDocketDataTable rather than created on their
        ''' own.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
        End Sub

    End Class

End Class
