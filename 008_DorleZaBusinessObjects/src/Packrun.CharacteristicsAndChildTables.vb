' Gives Packrun its table schema, its key and display fields, its cost-line queries and its
' child-record accessors. mDataTableInit sets the columns and defaults of every row held in
' mDataRow. RecordData, ID, DescriptionField and the date properties read and write that row
' directly. The cost methods and every child-table property pass the shared mSysArgs and
' mDbTransaction into their queries, so they run on the same connection and transaction as this
' object. Each child property builds a new child object on every read and asks it for the rows
' that belong to this packrun's ID.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports Z.BulkOperations

Partial Public Class Packrun
    Inherits BaseBusinessClass
    Implements ICustomFileExportObject
    Implements ICharacteristicType
    Implements IOperationalCostClass


#Region " Table Characteristics "

    ''' <summary>
    ''' The getter turns the current row into a dictionary. The setter writes a dictionary into the
    ''' row and then recomputes the identity and state flags from the loaded values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A fresh row is created when none exists, so RecordDataToDataRow always has a row to
            ' write into.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId is taken after the load, so it holds the key that was just loaded rather than
            ' the previous record's key.
            OldId = ID
            ' A record counts as new when its key is 0, which is the PackrunId column default. A
            ' dictionary carrying PackrunId 0 therefore loads as an unsaved record.
            mbIsNew = CInt(mDataRow("PackrunId")) = 0
            ' DeletedDate defaults to EmptyDateValue, so a freshly created row is never flagged as
            ' deleted. Any other date marks the record as deleted.
            RecordIsDeleted = DeletedDate <> EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Builds the in-memory schema. The column names must match the keys used by the properties and
    ''' by the RecordData conversion, and each DefaultValue is what a new row starts with.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable.Columns

            Dim dataColumn As DataColumn
            ' The default of 0 is the value RecordData and the ID getter treat as "not yet saved".
            dataColumn = New DataColumn("PackrunId", GetType(Int32))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)

            dataColumn = New DataColumn("PlantingId", GetType(Int32))
            dataColumn.DefaultValue = -1 'changed from 0 to -1 since the Planting ID column(which was formerly null) was changed to int
            .Add(dataColumn)

            dataColumn = New DataColumn("BatchId", GetType(Int32))
            dataColumn.DefaultValue = -1 'changed from Nothing (null) to -1 since BatchId column was changed to int.
            .Add(dataColumn)

            dataColumn = New DataColumn("FacilityId", GetType(Int32))
            dataColumn.DefaultValue = -1 'changed from Nothing (null) to -1 since FacilityId column was changed to int.
            .Add(dataColumn)

            ' The display column holds the packrun code that DescriptionField, PackrunCode and
            ' FindMember all point at.
            dataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dataColumn.DefaultValue = ""
            .Add(dataColumn)

            dataColumn = New DataColumn("Comments", GetType(String))
            dataColumn.DefaultValue = ""
            .Add(dataColumn)

            dataColumn = New DataColumn("StartDateTime", GetType(DateTime))
            ' EmptyDateValue marks an unset date in this schema. Code that compares against it,
            ' such as the deleted check, relies on new rows starting with this value rather than
            ' DBNull.
            dataColumn.DefaultValue = EmptyDateValue
            .Add(dataColumn)

            dataColumn = New DataColumn("EndDateTime", GetType(DateTime))
            dataColumn.DefaultValue = EmptyDateValue
            .Add(dataColumn)

            dataColumn = New DataColumn("GraderCode", GetType(String))
            dataColumn.DefaultValue = ""
            .Add(dataColumn)

            'Log record deletion without deleting the actual record. 
            dataColumn = New DataColumn("DeletedDate", GetType(DateTime))
            ' This default keeps RecordIsDeleted False for new rows until a real deletion date is
            ' written.
            dataColumn.DefaultValue = EmptyDateValue
            .Add(dataColumn)

            'trackers
            dataColumn = New DataColumn("CreatedDateTime", GetType(DateTime)) 'the date that the record is created.
            ' This column has no DefaultValue, so a new row holds DBNull here until something
            ' assigns it. Most child-table properties pass CreatedDateTime to their queries.
            .Add(dataColumn)

            'Used by the Loaded/Saved/Delete Record Processes
            dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dataColumn.DefaultValue = Nothing
            .Add(dataColumn)

            dataColumn = New DataColumn("Inweight", GetType(Decimal))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)

            dataColumn = New DataColumn("LostKgs", GetType(Decimal))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)
            ' Like the earlier id columns, these lookup ids default to -1 as the "no reference"
            ' value rather than 0.
            dataColumn = New DataColumn("PackrunGroupID", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("PackrunTypeID", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("ProductOwnerID", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("PackrunStatusID", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("PaymentRunID", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            ' LastUpdated has no default, so it stays DBNull on a new row until set.
            dataColumn = New DataColumn("LastUpdated", GetType(DateTime))
            .Add(dataColumn)
            dataColumn = New DataColumn("FruitTipped", GetType(Integer))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)
            dataColumn = New DataColumn("Invoiced", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("Active", GetType(Boolean))
            dataColumn.DefaultValue = True
            .Add(dataColumn)
            dataColumn = New DataColumn("CustomerGroupId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("RegradePackrunId", GetType(Integer))
            ' Unlike most id columns here, RegradePackrunId defaults to 0, not -1, so a new row
            ' holds 0.
            dataColumn.DefaultValue = 0
            .Add(dataColumn)
            dataColumn = New DataColumn("PackrunChargeTypeId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("OrderId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("IsMultiBatch", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("TippedWeightFromProduct", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("ApprovedForWebPortal", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("TippedSummaryExportedToGardeLin", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("HarvestDate", GetType(DateTime))
            dataColumn.DefaultValue = EmptyDateValue
            .Add(dataColumn)
            dataColumn = New DataColumn("TippedQuantity", GetType(Integer))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)
            dataColumn = New DataColumn("ValidateHarvestDate", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("PickDays", GetType(Integer))
            dataColumn.DefaultValue = 0
            .Add(dataColumn)
            dataColumn = New DataColumn("MarketId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("InwardsStartDate", GetType(DateTime))
            dataColumn.DefaultValue = EmptyDateValue
            .Add(dataColumn)
            dataColumn = New DataColumn("InwardsEndDate", GetType(DateTime))
            dataColumn.DefaultValue = EmptyDateValue
            .Add(dataColumn)
            dataColumn = New DataColumn("ProductionPlanId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("OnlyTipAllocatedPallets", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("AllowMixedVarietyPrepackRetip", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("ProductionArea", GetType(String))
            dataColumn.DefaultValue = ""
            .Add(dataColumn)
            dataColumn = New DataColumn("ReworkReportTitle", GetType(String))
            dataColumn.DefaultValue = ""
            .Add(dataColumn)
            dataColumn = New DataColumn("Instructions", GetType(String))
            dataColumn.DefaultValue = ""
            .Add(dataColumn)
            dataColumn = New DataColumn("EdiSent", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("ReworkPackrunTemplateId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("FairTrade", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("PackingAttributeId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("LastPackagingCalculationDate", GetType(DateTime))
            dataColumn.DefaultValue = EmptyDateValue
            .Add(dataColumn)
            dataColumn = New DataColumn("PaymentRequired", GetType(Boolean))
            dataColumn.DefaultValue = False
            .Add(dataColumn)
            dataColumn = New DataColumn("PackrunPaymentTypeId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("PlantingSeasonId", GetType(Integer))
            dataColumn.DefaultValue = -1
            .Add(dataColumn)
            dataColumn = New DataColumn("PackoutReportComments", GetType(String))
            dataColumn.DefaultValue = ""
            .Add(dataColumn)
            dataColumn = New DataColumn("SupervisorAppUserId", GetType(Integer))
            ' The default depends on the SupervisorOnPackrun registry setting: 0 when it is on, -1
            ' when it is off. The setting is read when the schema is built, so it only affects
            ' tables built after it changes.
            dataColumn.DefaultValue = If(Registry.AppReg(mSysArgs).SupervisorOnPackrun, 0, -1)
            .Add(dataColumn)
        End With
    End Sub
    ''' <summary>
    ''' Exposes the class's TableName under the ICharacteristicType interface.
    ''' </summary>
    Public ReadOnly Property ICharacteristicType_TableName() As String Implements ICharacteristicType.TableName
        Get
            Return TableName
        End Get
    End Property

    ''' <summary>
    ''' Lookups through ICharacteristicType search on the code column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String Implements ICharacteristicType.FindMember
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String Implements ICharacteristicType.PrimaryKeyId
        Get
            Return "PackrunId"
        End Get
    End Property

    ''' <summary>
    ''' A DBNull key reads as 0, the same value the schema uses for an unsaved record. Assigning
    ''' Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("PackrunId")) Then
                Return 0
            Else
                Return mDataRow("PackrunId")
            End If
        End Get

        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackrunId") = DBNull.Value
            Else
                mDataRow("PackrunId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims the value, so " PR01 " is stored as "PR01". The length and required rules
    ''' are attributes for validators and are not enforced by the setter itself.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey("[dbo].[Packrun]", "PackrunCode"), StringLength(50), Required(ErrorMessage:="Code is required")> _
    Public Property DescriptionField() As String Implements ICharacteristicType.DescriptionField
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Read-only alias that returns the same trimmed code as DescriptionField.
    ''' </summary>
    Public ReadOnly Property PackrunCode() As String
        Get
            Return Me.DescriptionField
        End Get
    End Property

    ''' <summary>
    ''' Uses a default FilterArguments, so the combo list comes from the overload with no extra
    ''' criteria.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable Implements ICharacteristicType.FetchListForComboControl
        Dim filter As New Packrun.FilterArguments

        Return FetchListForComboControl(filter)

    End Function

    ''' <summary>
    ''' Checks whether an operational cost line matching compareWithRow already exists for this
    ''' packrun. The check always filters on this ID, and adds the rate and the sundry cost type
    ''' only when the row has those columns. Column names are matched case-insensitively, and other
    ''' columns are ignored. For example, a row with Rate 1.5 and SundryCostTypeId 3 asks for lines
    ''' with this packrun, rate 1.5 and type 3. A row with neither column matches any cost line on
    ''' the packrun.
    ''' </summary>
    Public Function CostLinesExist(compareWithRow As DataRow) As Boolean Implements IOperationalCostClass.CostLinesExist

        ' Setup the filters to select the matching packdown costs
        '
        Dim filter As New PackrunOperationalCost.FilterArguments()
        filter.PackrunId("=") = ID
        For Each tup As Tuple(Of DataColumn, Object) In Util.ZipColumnsAndValues(compareWithRow)
            Select Case tup.Item1.ColumnName.ToLower()
                Case "rate"
                    filter.Rate("=") = CDec(tup.Item2)
                Case "sundrycosttypeid"
                    filter.SundryCostTypeId("=") = CInt(tup.Item2)
            End Select
        Next

        ' good to go!
        '
        Return New PackrunOperationalCost(mSysArgs, mDbTransaction).RecordExists(filter)

    End Function

    ''' <summary>
    ''' Delegates to the base implementation. The queries in this class pass mDbTransaction into
    ''' their commands.
    ''' </summary>
    Public Overloads Sub SetDbTransaction(tran As DbTransaction)
        MyBase.SetDbTransaction(tran)
    End Sub

    ''' <summary>
    ''' Returns one row per pack tied to this packrun, with its pallet, product attributes, pack
    ''' job, supplier, marketer and sub-variety. Because every join is an INNER JOIN, a pack with no
    ''' matching planting, supplier module, supplier, pallet, product or pack job is left out.
    ''' </summary>
    Public Function FetchCostCalculationData(keyId As List(Of Integer)) As DataTable Implements IOperationalCostClass.FetchCostCalculationData

        Dim sSql As String

        ' The DateAdd/DateDiff pairs cut the harvest and packed dates to midnight, so a value at
        ' 14:30 on a day becomes 00:00 that day.
        sSql = "SELECT Pack.PackID, Pallet.PalletId, Product.ProductId, " &
                "Product.GradeId, Product.BrandId, Product.ProduceId, " &
                "Product.HandlingUnitId, Product.GrowingMethodId, Product.PackTypeId, Product.VarietyId, Product.ProductSizeId, " &
                "Product.ProduceId, Product.ItemBrandId, Product.ProductGroupId, Product.FruitLabelId, " &
                "Pack.PackedOnDate, Pack.PackJobID, Pallet.TippedPackrunId, Pack.Weight, " &
                "DateAdd(dd, 0, DateDiff(dd, 0, Pack.HarvestDate)) As HarvestDate, DateAdd(dd, 0, DateDiff(dd, 0, Pack.PackedOnDate)) As PackedOnDate, " &
                "Product.FruitPerPack, Product.TCE, PackJob.PackrunID, SupplierModule.SupplierID, Supplier.MarketerID, " &
                "Planting.SubVarietyID " &
                "FROM Pack " &
                "INNER JOIN Planting ON Pack.PlantingID = Planting.PlantingID " &
                "INNER JOIN SupplierModule ON Planting.SupplierModuleID = SupplierModule.SupplierModuleID " &
                "INNER JOIN Supplier ON SupplierModule.SupplierID = Supplier.SupplierID " &
                "INNER JOIN Pallet ON Pack.PalletID = Pallet.PalletId " &
                "INNER JOIN Product ON Pack.ProductID = Product.ProductId " &
                "INNER JOIN PackJob ON Pack.PackJobID = PackJob.PackJobID"

        ' A pack qualifies if its pallet was tipped into this packrun or its pack job belongs to
        ' this packrun. It must also have a DeletedDate later than the server's current time, and
        ' a pallet id above zero. Packs with a deletion date already in the past are excluded.
        Dim sWhere As String = "WHERE (Pallet.TippedPackrunId = @packrunId OR PackJob.PackrunID = @packrunId) AND Pack.DeletedDate > GETDATE() AND Pallet.PalletId > 0"

        Dim dt As DataTable

        With mSysArgs.Db
            ' The SQL text and WHERE clause are combined into one command with an empty packrun
            ' filter. The single @packrunId parameter is bound afterwards and used by both OR
            ' branches.
            Using dbcmd As DbCommand = Data.CreateCommand(mSysArgs.Db, mDbTransaction, New Packrun.FilterArguments(), sSql, sWhere, String.Empty, String.Empty)
                ' The key is converted with CInt, so it must be numeric. An unsaved record queries
                ' with 0.
                .AddInParameter(dbcmd, "@packrunId", DbType.Int32, CInt(ID))
                dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
            End Using
        End With

        ' The result is returned by assigning to the function name.
        FetchCostCalculationData = dt

    End Function
#End Region

#Region " Table Characteristics (which can be different depending on Personalisation)"
    <DisplayName("Inwards Start Date"), RadPropertyKey("[dbo].[Packrun]", "InwardsStartDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Inwards Start Date is required")>
    Public Property InwardsStartDate() As DateTime
        Get
            ' Now() is returned only when the cell holds DBNull. A new row starts at
            ' EmptyDateValue, so that value is returned, not the current time.
            If IsDBNull(mDataRow("InwardsStartDate")) Then
                Return Now()
            Else
                Return CDate(mDataRow("InwardsStartDate"))
            End If
        End Get
        Set(value As DateTime)
            mDataRow("InwardsStartDate") = value
        End Set
    End Property

    <DisplayName("Inwards End Date"), RadPropertyKey("[dbo].[Packrun]", "InwardsEndDate")>
    <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <Required(ErrorMessage:="Inwards End Date is required")>
    Public Property InwardsEndDate() As DateTime
        Get
            ' Same rule as the start date: Now() only for DBNull, otherwise the stored date,
            ' including EmptyDateValue on a new row.
            If IsDBNull(mDataRow("InwardsEndDate")) Then
                Return Now()
            Else
                Return CDate(mDataRow("InwardsEndDate"))
            End If
        End Get
        Set(value As DateTime)
            mDataRow("InwardsEndDate") = value
        End Set
    End Property
#End Region

#Region " Child Table Properties "
    ''' <summary>
    ''' Each child property builds a new child object with this object's mSysArgs and transaction
    ''' and runs its list query on every read. Callers that use a list repeatedly should keep it in
    ''' a local variable. Most of these properties pass CreatedDateTime alongside the ID.
    ''' </summary>
    Public ReadOnly Property PackrunScaleRecords() As List(Of PackrunScaleRecord)
        Get
            Dim packrunScaleRecord As New PackrunScaleRecord(mSysArgs, mDbTransaction)
            Return packrunScaleRecord.ListAsPackrunScaleRecordsByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property ContractPackingInvoices() As List(Of ContractPackingInvoice)
        Get
            Dim contractPackingInvoice As New ContractPackingInvoice(mSysArgs, mDbTransaction)
            Return contractPackingInvoice.ListAsContractPackingInvoicesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property GrowerPayments() As List(Of GrowerPayment)
        Get
            Dim growerPayment As New GrowerPayment(mSysArgs, mDbTransaction)
            Return growerPayment.ListAsGrowerPaymentsByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property InwardsBinLines() As List(Of InwardsBinLine)
        Get
            Dim inwardsBinLine As New InwardsBinLine(mSysArgs, mDbTransaction)
            Return inwardsBinLine.ListAsInwardsBinLinesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property InwardsTranss() As List(Of InwardsTrans)
        Get
            Dim inwardsTrans As New InwardsTrans(mSysArgs, mDbTransaction)
            ' Inwards transactions are fetched by ID alone, with no creation-date argument.
            Return inwardsTrans.ListAsInwardsTranssByPackrunId(ID)
        End Get
    End Property

    Public ReadOnly Property PackrunInvoicePackagingLines() As List(Of PackrunInvoicePackagingLine)
        Get
            Dim packrunInvoicePackagingLine As New PackrunInvoicePackagingLine(mSysArgs, mDbTransaction)
            Return packrunInvoicePackagingLine.ListAsPackrunInvoicePackagingLinesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunInvoiceThroughputLines() As List(Of PackrunInvoiceThroughputLine)
        Get
            Dim packrunInvoiceThroughputLine As New PackrunInvoiceThroughputLine(mSysArgs, mDbTransaction)
            ' This list is the exception: it passes DeletedDate rather than CreatedDateTime as its
            ' second argument.
            Return packrunInvoiceThroughputLine.ListAsPackrunInvoiceThroughputLinesByPackrunId(ID, DeletedDate)
        End Get
    End Property

    Public ReadOnly Property PackrunLabourUnits() As List(Of PackrunLabourUnit)
        Get
            Dim packrunLabourUnit As New PackrunLabourUnit(mSysArgs, mDbTransaction)
            Return packrunLabourUnit.ListAsPackrunLabourUnitsByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunOperationalCosts() As List(Of PackrunOperationalCost)
        Get
            Dim packrunOperationalCost As New PackrunOperationalCost(mSysArgs, mDbTransaction)
            ' These are the same cost lines that CostLinesExist filters with its own
            ' FilterArguments query.
            Return packrunOperationalCost.ListAsPackrunOperationalCostsByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunPackagingMaterialUsages() As List(Of PackrunPackagingMaterialUsage)
        Get
            Dim packrunPackagingMaterialUsage As New PackrunPackagingMaterialUsage(mSysArgs, mDbTransaction)
            Return packrunPackagingMaterialUsage.ListAsPackrunPackagingMaterialUsagesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunProductRates() As List(Of PackrunProductRate)
        Get
            Dim packrunProductRate As New PackrunProductRate(mSysArgs, mDbTransaction)
            Return packrunProductRate.ListAsPackrunProductRatesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunQcLots() As List(Of PackrunQcLot)
        Get
            Dim packrunQcLot As New PackrunQcLot(mSysArgs, mDbTransaction)
            Return packrunQcLot.ListAsPackrunQcLotsByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunSummarys() As List(Of PackrunSummary)
        Get
            Dim packrunSummary As New PackrunSummary(mSysArgs, mDbTransaction)
            Return packrunSummary.ListAsPackrunSummarysByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunToGraders() As List(Of PackrunToGrader)
        Get
            Dim packrunToGrader As New PackrunToGrader(mSysArgs, mDbTransaction)
            Return packrunToGrader.ListAsPackrunToGradersByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunToPackrunChargeTypes() As List(Of PackrunToPackrunChargeType)
        Get
            Dim packrunToPackrunChargeType As New PackrunToPackrunChargeType(mSysArgs, mDbTransaction)
            Return packrunToPackrunChargeType.ListAsPackrunToPackrunChargeTypesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PackrunTransferRates() As List(Of PackrunTransferRate)
        Get
            Dim packrunTransferRate As New PackrunTransferRate(mSysArgs, mDbTransaction)
            Return packrunTransferRate.ListAsPackrunTransferRatesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property PaymentInvoices() As List(Of PaymentInvoice)
        Get
            Dim paymentInvoice As New PaymentInvoice(mSysArgs, mDbTransaction)
            Return paymentInvoice.ListAsPaymentInvoicesByPackrunId(ID, CreatedDateTime)
        End Get
    End Property

    Public ReadOnly Property TransPacks() As List(Of TransPack)
        Get
            Dim transPack As New TransPack(mSysArgs, mDbTransaction)
            ' Trans packs are fetched by ID alone, like the inwards transactions.
            Return transPack.ListAsTransPacksByPackrunId(ID)
        End Get
    End Property
#End Region

End Class
