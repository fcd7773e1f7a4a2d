' Builds the SQL and parameters that save a Product row, checks the record against the database
' before a save, and deletes a Product. The insert and update commands carry only their SQL text.
' SaveRecordDbCommandCreateAddParameters fills in the shared parameters, and a flag tells it which
' of the two commands it is filling. Both commands end with a SELECT that writes the row id into
' @ReturnId and the stored ConcurTimeStamp into @ConcurTimeStamp. Updates match on the id the
' object was loaded with and on the timestamp it was loaded with, so a row changed elsewhere since
' loading is left untouched. Deletes either go through the system's provider for web and service
' clients, or run here as open, check, delete children, delete row, audit and broadcast.
Option Strict On

Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZa.Models
Imports System.Text
Imports System.Data.Common
Imports DorleZa.BusinessObjects.Enum
Imports DorleZa.Interfaces.Enum
Imports DorleZa.Interfaces.Helpers
Imports DorleZa.RegistryWrappers
Imports DorleZa.RegistryWrappers.Interfaces
Imports Torvovia.Core.BaseBusinessClass
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces.Enums
Imports Z.BulkOperations
Imports DorleZa.DapperObjects.Helpers

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct
    Implements IFileImportObjectValidator


#Region "Class Implementation"


#End Region

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder

        sSql.Append("INSERT INTO [dbo].[Product](")

        sSql.Append("VarietyId")
        sSql.Append(", GradeId")
        sSql.Append(", ProduceId")
        sSql.Append(", HandlingUnitId")
        sSql.Append(", PackTypeId")
        sSql.Append(", ProductSizeId")
        sSql.Append(", PickingMethodId")
        sSql.Append(", ProductColourId")
        sSql.Append(", ProductCode")
        sSql.Append(", ProductDescription")
        sSql.Append(", FruitPerPack")
        sSql.Append(", Weight")
        sSql.Append(", InwardsProduct")
        sSql.Append(", DeletedDate")
        sSql.Append(", LogisticsProductMapping")
        sSql.Append(", LabelTypeID")
        sSql.Append(", BestBeforeDays")
        sSql.Append(", ExternalProductCode")
        sSql.Append(", ExternalProductBarCode")
        sSql.Append(", LabelProductText")
        sSql.Append(", BrandID")
        sSql.Append(", OrderUnitTypeID")
        sSql.Append(", ShowBrand")
        sSql.Append(", ShowPackType")
        sSql.Append(", ShowGrower")
        sSql.Append(", ShowSize")
        sSql.Append(", ShowGrade")
        sSql.Append(", CustomLabelText")
        sSql.Append(", ShowColour")
        sSql.Append(", ProductGroupID")
        sSql.Append(", ReportingUnitID")
        sSql.Append(", OrderSizeID")
        sSql.Append(", LargeText")
        sSql.Append(", VegFedLevy")
        sSql.Append(", VegFedPayable")
        sSql.Append(", ExportLabelCode")
        sSql.Append(", ShowInStockTake")
        sSql.Append(", StockTakeGroupID")
        sSql.Append(", ProductOf")
        sSql.Append(", ProductFreightCodeID")
        sSql.Append(", NoPackingAllowed")
        sSql.Append(", OrderProduct")
        sSql.Append(", TCE")
        sSql.Append(", DowngradeProductId")
        sSql.Append(", ProductImage")
        sSql.Append(", DefaultSalesPrice")
        sSql.Append(", GSTApplicable")
        sSql.Append(", DisplayUntilDays")
        sSql.Append(", AccountingBranchId")
        sSql.Append(", OrderVarietyId")
        sSql.Append(", SendToGardeLinAsKg")
        sSql.Append(", GrowingMethodId")
        sSql.Append(", OverpackWeight")
        sSql.Append(", SecondaryLabelTypeId")
        sSql.Append(", PalletCardFormatId")
        sSql.Append(", ProductRelationTypeId")
        sSql.Append(", AccountingSubBranchId")
        sSql.Append(", EdiReportingUnitId")
        sSql.Append(", ProgrammeId")
        sSql.Append(", ExcludeFromPnL")
        sSql.Append(", DefaultPurchasePrice")
        sSql.Append(", FruitLabelId")
        sSql.Append(", ItemBrandId")
        sSql.Append(", CountryOfOriginId")
        sSql.Append(", UnitEquivilant")
        sSql.Append(", PackingCost")
        sSql.Append(", NoReceivalsAllowed")
        sSql.Append(", NoOrdersAllowed")
        sSql.Append(", DefaultValue")
        sSql.Append(", DefaultOrderFacilityId")
        sSql.Append(", ProductGenerationId")
        sSql.Append(", DefaultUnitOfMeasureId")


        ' The placeholders below follow the column order above one for one. Adding a column means
        ' adding it in both lists at the same position and adding its parameter.
        sSql.Append(") VALUES(")

        sSql.Append(" @VarietyId")
        sSql.Append(", @GradeId")
        sSql.Append(", @ProduceId")
        sSql.Append(", @HandlingUnitId")
        sSql.Append(", @PackTypeId")
        sSql.Append(", @ProductSizeId")
        sSql.Append(", @PickingMethodId")
        sSql.Append(", @ProductColourId")
        sSql.Append(", @ProductCode")
        sSql.Append(", @ProductDescription")
        sSql.Append(", @FruitPerPack")
        sSql.Append(", @Weight")
        sSql.Append(", @InwardsProduct")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @LogisticsProductMapping")
        sSql.Append(", @LabelTypeID")
        sSql.Append(", @BestBeforeDays")
        sSql.Append(", @ExternalProductCode")
        sSql.Append(", @ExternalProductBarCode")
        sSql.Append(", @LabelProductText")
        sSql.Append(", @BrandID")
        sSql.Append(", @OrderUnitTypeID")
        sSql.Append(", @ShowBrand")
        sSql.Append(", @ShowPackType")
        sSql.Append(", @ShowGrower")
        sSql.Append(", @ShowSize")
        sSql.Append(", @ShowGrade")
        sSql.Append(", @CustomLabelText")
        sSql.Append(", @ShowColour")
        sSql.Append(", @ProductGroupID")
        sSql.Append(", @ReportingUnitID")
        sSql.Append(", @OrderSizeID")
        sSql.Append(", @LargeText")
        sSql.Append(", @VegFedLevy")
        sSql.Append(", @VegFedPayable")
        sSql.Append(", @ExportLabelCode")
        sSql.Append(", @ShowInStockTake")
        sSql.Append(", @StockTakeGroupID")
        sSql.Append(", @ProductOf")
        sSql.Append(", @ProductFreightCodeID")
        sSql.Append(", @NoPackingAllowed")
        sSql.Append(", @OrderProduct")
        sSql.Append(", @TCE")
        sSql.Append(", @DowngradeProductId")
        sSql.Append(", @ProductImage")
        sSql.Append(", @DefaultSalesPrice")
        sSql.Append(", @GSTApplicable")
        sSql.Append(", @DisplayUntilDays")
        sSql.Append(", @AccountingBranchId")
        sSql.Append(", @OrderVarietyId")
        sSql.Append(", @SendToGardeLinAsKg")
        sSql.Append(", @GrowingMethodId")
        sSql.Append(", @OverpackWeight")
        sSql.Append(", @SecondaryLabelTypeId")
        sSql.Append(", @PalletCardFormatId")
        sSql.Append(", @ProductRelationTypeId")
        sSql.Append(", @AccountingSubBranchId")
        sSql.Append(", @EdiReportingUnitId")
        sSql.Append(", @ProgrammeId")
        sSql.Append(", @ExcludeFromPnL")
        sSql.Append(", @DefaultPurchasePrice")
        sSql.Append(", @FruitLabelId")
        sSql.Append(", @ItemBrandId")
        sSql.Append(", @CountryOfOriginId")
        sSql.Append(", @UnitEquivilant")
        sSql.Append(", @PackingCost")
        sSql.Append(", @NoReceivalsAllowed")
        sSql.Append(", @NoOrdersAllowed")
        sSql.Append(", @DefaultValue")
        sSql.Append(", @DefaultOrderFacilityId")
        sSql.Append(", @ProductGenerationId")
        sSql.Append(", @DefaultUnitOfMeasureId")

        ' SCOPE_IDENTITY() returns the identity created by this INSERT in this scope, so inserts
        ' made by triggers on other tables do not change it. The same SELECT reads back the
        ' ConcurTimeStamp the database stored for the new row, which lets the object hold a
        ' current timestamp for its next update.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Product] WHERE ProductId= SCOPE_IDENTITY()")


        ' Only the SQL text is set here. The parameters are attached afterwards, on this same
        ' command, by the parameter method.
        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder

        sSql.Append("UPDATE [dbo].[Product] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())

        sSql.Append(" WHERE ProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Product] WHERE ProductId=@WhereId")


        Dim myDbCommand As System.Data.Common.DbCommand

        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        ' WhereId takes OldId, the id the record was loaded under, not ID. The row is found by the
        ' key it had in the database even if ID has changed on the object since.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand

    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, GradeId)
        myDb.AddInParameter(myDbCommand, "ProduceId", DbType.Int32, ProduceId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "PackTypeId", DbType.Int32, PackTypeId)
        myDb.AddInParameter(myDbCommand, "ProductSizeId", DbType.Int32, ProductSizeId)
        myDb.AddInParameter(myDbCommand, "PickingMethodId", DbType.Int32, PickingMethodId)
        myDb.AddInParameter(myDbCommand, "ProductColourId", DbType.Int32, ProductColourId)
        myDb.AddInParameter(myDbCommand, "ProductCode", DbType.String, ProductCode)
        ' This value goes in under the DISPLAY_FIELDNAME constant rather than a literal name. That
        ' constant's value therefore has to match the @ProductDescription placeholder for the
        ' insert to bind.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ProductDescription)
        myDb.AddInParameter(myDbCommand, "FruitPerPack", DbType.Int32, FruitPerPack)
        myDb.AddInParameter(myDbCommand, "Weight", DbType.Decimal, Weight)
        myDb.AddInParameter(myDbCommand, "InwardsProduct", DbType.Boolean, InwardsProduct)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "LogisticsProductMapping", DbType.Int32, LogisticsProductMapping)
        myDb.AddInParameter(myDbCommand, "LabelTypeID", DbType.Int32, LabelTypeId)
        myDb.AddInParameter(myDbCommand, "BestBeforeDays", DbType.Int32, BestBeforeDays)
        myDb.AddInParameter(myDbCommand, "ExternalProductCode", DbType.String, ExternalProductCode)
        myDb.AddInParameter(myDbCommand, "ExternalProductBarCode", DbType.String, ExternalProductBarCode)
        myDb.AddInParameter(myDbCommand, "LabelProductText", DbType.String, LabelProductText)
        myDb.AddInParameter(myDbCommand, "BrandID", DbType.Int32, BrandId)
        myDb.AddInParameter(myDbCommand, "OrderUnitTypeID", DbType.Int32, OrderUnitTypeId)
        myDb.AddInParameter(myDbCommand, "ShowBrand", DbType.Boolean, ShowBrand)
        myDb.AddInParameter(myDbCommand, "ShowPackType", DbType.Boolean, ShowPackType)
        myDb.AddInParameter(myDbCommand, "ShowGrower", DbType.Boolean, ShowGrower)
        myDb.AddInParameter(myDbCommand, "ShowSize", DbType.Boolean, ShowSize)
        myDb.AddInParameter(myDbCommand, "ShowGrade", DbType.Boolean, ShowGrade)
        myDb.AddInParameter(myDbCommand, "CustomLabelText", DbType.String, CustomLabelText)
        myDb.AddInParameter(myDbCommand, "ShowColour", DbType.Boolean, ShowColour)
        myDb.AddInParameter(myDbCommand, "ProductGroupID", DbType.Int32, ProductGroupId)
        myDb.AddInParameter(myDbCommand, "ReportingUnitID", DbType.Int32, ReportingUnitId)
        myDb.AddInParameter(myDbCommand, "OrderSizeID", DbType.Int32, OrderSizeId)
        myDb.AddInParameter(myDbCommand, "LargeText", DbType.String, LargeText)
        myDb.AddInParameter(myDbCommand, "VegFedLevy", DbType.Decimal, VegFedLevy)
        myDb.AddInParameter(myDbCommand, "VegFedPayable", DbType.Boolean, VegFedPayable)
        myDb.AddInParameter(myDbCommand, "ExportLabelCode", DbType.String, ExportLabelCode)
        myDb.AddInParameter(myDbCommand, "ShowInStockTake", DbType.Boolean, ShowInStockTake)
        myDb.AddInParameter(myDbCommand, "StockTakeGroupID", DbType.Int32, StockTakeGroupId)
        myDb.AddInParameter(myDbCommand, "ProductOf", DbType.String, ProductOf)
        myDb.AddInParameter(myDbCommand, "ProductFreightCodeID", DbType.Int32, ProductFreightCodeId)
        myDb.AddInParameter(myDbCommand, "NoPackingAllowed", DbType.Boolean, NoPackingAllowed)
        myDb.AddInParameter(myDbCommand, "OrderProduct", DbType.Boolean, OrderProduct)
        myDb.AddInParameter(myDbCommand, "TCE", DbType.Decimal, Tce)
        myDb.AddInParameter(myDbCommand, "DowngradeProductId", DbType.Int32, DowngradeProductId)

        ' Both Nothing and DBNull are turned into an explicit DBNull.Value. With SqlClient, a
        ' parameter whose Value is Nothing is treated as not supplied and the command fails,
        ' whereas DBNull.Value stores SQL NULL.
        If ProductImage Is Nothing OrElse IsDBNull(ProductImage) Then
            myDb.AddInParameter(myDbCommand, "ProductImage", DbType.Binary, DBNull.Value)
        Else
            myDb.AddInParameter(myDbCommand, "ProductImage", DbType.Binary, ProductImage)
        End If

        myDb.AddInParameter(myDbCommand, "DefaultSalesPrice", DbType.Decimal, DefaultSalesPrice)

        myDb.AddInParameter(myDbCommand, "GSTApplicable", DbType.Boolean, GstApplicable)
        myDb.AddInParameter(myDbCommand, "DisplayUntilDays", DbType.Int32, DisplayUntilDays)

        myDb.AddInParameter(myDbCommand, "AccountingBranchId", DbType.Int32, AccountingBranchId)

        myDb.AddInParameter(myDbCommand, "OrderVarietyId", DbType.Int32, OrderVarietyId)

        myDb.AddInParameter(myDbCommand, "SendToGardeLinAsKg", DbType.Boolean, SendToGardeLinAsKg)

        myDb.AddInParameter(myDbCommand, "GrowingMethodId", DbType.Int32, GrowingMethodId)

        myDb.AddInParameter(myDbCommand, "OverpackWeight", DbType.Decimal, OverpackWeight)
        myDb.AddInParameter(myDbCommand, "SecondaryLabelTypeId", DbType.Int32, SecondaryLabelTypeId)
        myDb.AddInParameter(myDbCommand, "PalletCardFormatId", DbType.Int32, PalletCardFormatId)
        myDb.AddInParameter(myDbCommand, "ProductRelationTypeId", DbType.Int32, ProductRelationTypeId)
        myDb.AddInParameter(myDbCommand, "AccountingSubBranchId", DbType.Int32, AccountingSubBranchId)
        myDb.AddInParameter(myDbCommand, "EdiReportingUnitId", DbType.Int32, EdiReportingUnitId)
        myDb.AddInParameter(myDbCommand, "ProgrammeId", DbType.Int32, ProgrammeId)
        myDb.AddInParameter(myDbCommand, "ExcludeFromPnL", DbType.Boolean, ExcludeFromPnL)
        myDb.AddInParameter(myDbCommand, "DefaultPurchasePrice", DbType.Decimal, DefaultPurchasePrice)
        myDb.AddInParameter(myDbCommand, "FruitLabelId", DbType.Int32, FruitLabelId)
        myDb.AddInParameter(myDbCommand, "ItemBrandId", DbType.Int32, ItemBrandId)
        myDb.AddInParameter(myDbCommand, "CountryOfOriginId", DbType.Int32, CountryOfOriginId)
        myDb.AddInParameter(myDbCommand, "UnitEquivilant", DbType.Decimal, UnitEquivilant)
        myDb.AddInParameter(myDbCommand, "PackingCost", DbType.Decimal, PackingCost)
        myDb.AddInParameter(myDbCommand, "NoReceivalsAllowed", DbType.Boolean, NoReceivalsAllowed)
        myDb.AddInParameter(myDbCommand, "NoOrdersAllowed", DbType.Boolean, NoOrdersAllowed)
        myDb.AddInParameter(myDbCommand, "DefaultValue", DbType.Decimal, DefaultValue)
        myDb.AddInParameter(myDbCommand, "DefaultOrderFacilityId", DbType.Int32, DefaultOrderFacilityId)
        myDb.AddInParameter(myDbCommand, "ProductGenerationId", DbType.Int32, ProductGenerationId)
        myDb.AddInParameter(myDbCommand, "DefaultUnitOfMeasureId", DbType.Int32, DefaultUnitOfMeasureId)

        ' This parameter is added straight onto the SqlCommand with a fixed Binary length of 14.
        ' The cast throws InvalidCastException if the Database object produces any other command
        ' type.
        Dim sParam As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' An insert has no prior timestamp, so the parameter only receives the value from the
        ' closing SELECT. An update sends the loaded timestamp for the WHERE test and gets back
        ' the value stored after the statement.
        If bIsInsert Then
            sParam.Direction = ParameterDirection.Output
        Else
            sParam.Direction = ParameterDirection.InputOutput
            sParam.Value = ConcurTimeStamp
        End If

        ' ReturnId is filled by the SELECT at the end of either command: SCOPE_IDENTITY() on
        ' insert, @WhereId on update. The size 4 is the byte width of an Int32.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    ''' <summary>
    ''' Appends problems to the caller's errors list instead of throwing. The three checks run
    ''' independently, so a single call can report a duplicate code, a stale timestamp and an
    ''' order-product conflict together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        Dim ProductFilterArguments As New Product.FilterArguments

        With ProductFilterArguments

            .ClearFilterParameters()
            ' Counts other Product rows with the same code. No DeletedDate condition is set on
            ' this filter, so rows marked deleted also count, which is why the message tells the
            ' user to look for deleted records.
            .ProductCode("=") = ProductCode

            ' Excluding this record's own id stops an existing product from clashing with itself
            ' when it is saved again with an unchanged code.
            .Id("<>") = CInt(ID)


            If RecordCount(ProductFilterArguments) > 0 Then
                errors.Add(New ValidateRecordResult("ProductCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

        End With

        ' This timestamp check is also what the WHERE clause of the update command enforces.
        ' Failing it here reports the conflict before any SQL is sent.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

        ' Runs only when OrderProduct is set and the record already has an id; a record with ID 0
        ' skips the lookup. Example: if product 42 is being made an order product and
        ' GetOrderProduct(42) returns any non-zero value, the save is refused. Because `And` does
        ' not short-circuit, both operands are evaluated, but GetOrderProduct is called only
        ' inside the inner If.
        If OrderProduct And CInt(ID) <> 0 Then
            If GetOrderProduct(CInt(ID)) <> 0 Then
                errors.Add(New ValidateRecordResult("OrderProduct", "This product is mapped to an order product and cannot be set as an order product."))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on the loaded id (OldId) and the loaded ConcurTimeStamp, and lets the base
    ''' overload decide from that filter whether the stored row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Const sConcurFieldName As String = "ConcurTimeStamp"

        If sConcurFieldName.Length = 0 Then
            Return True
        End If

        Dim ProductFilterArguments As New Product.FilterArguments

        With ProductFilterArguments

            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp

        End With
        Return IsTimeStampCurrent(ProductFilterArguments)

    End Function

    ''' <summary>
    ''' value is an Object, so the zero test uses Equals and is exact about type. A boxed Integer 0
    ''' is caught, but a boxed Long 0 or the string "0" does not equal Integer 0 and passes on to
    ''' the delete steps.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        '----------------------------
        ' INPUT argument checking
        '----------------------------
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.input, "Unable to delete " & ClassNameAsWords & " & record where ProductId has not been specified.")

        '---------------------------------------------------
        ' Attempt to delete record via a database interface
        '---------------------------------------------------
        Select Case mSysArgs.ClientType
            ' Web server and Windows service clients hand the whole delete to DalvaVanProvider
            ' and return. The code below runs only for other client types.
            Case ISystemArguments.ClientTypeIndex.WebServer, ISystemArguments.ClientTypeIndex.WindowsService
                ' In this branch the provider performs the whole delete. The broadcast is sent
                ' only when the provider reports success; a failure is returned with database
                ' status and the message the provider puts into ErrorMessage.
                Dim myResult As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, myResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.del, value)
                    myResult.Result = IMethodResult.MethodResultStatus.OK
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.database
                End If
                Return myResult
        End Select

        Try
            Dim myResult As IMethodResult = OpenRecord(value)
            ' `And` binds tighter than `AndAlso`, so this reads as OK AndAlso (DeletedDate earlier
            ' than server date And Not EnforceDelete). The server date is fetched only when the
            ' record opened. A record already marked deleted before now is reported as deleted
            ' without touching the database, unless EnforceDelete is set.
            If myResult.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Return myResult

            ' Each step below returns its failing result at once. Children are removed only after
            ' DeleteRecordOK passes, and the Product row is removed only after its children are
            ' gone, so the row is never deleted ahead of a failed check or a failed child delete.
            myResult = DeleteRecordOK(value, True)
            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Return myResult

            myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.OK Then Return myResult
            '--------------------------------------------------------------------------------------------------------------------
            ' Delete SQL
            Dim FilterArgs As New Product.FilterArguments
            With FilterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With

            ' The filter limits the delete to the single ProductId passed in. Using disposes the
            ' command even when ExecuteNonQuery throws, and that exception then lands in the Catch
            ' below.
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(FilterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using


            ' The flag is set and the audit is written only after the DELETE ran without an
            ' exception. The broadcast follows last, so listeners never hear of a delete that did
            ' not happen.
            RecordIsDeleted = True
            DeleteRecordAudit()
            '--------------------------------------------------------------------------------------------------------------
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.del, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        Catch ex As Exception
            ' SqlExceptions with this Number are reported through the foreign-key conflict
            ' message. Every other exception gets the generic message with the exception
            ' attached.
            If TypeOf ex Is SqlException AndAlso CType(ex, SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
            ' Any other failure, including a SqlException with a different Number, is returned as
            ' a failed MethodResult that keeps the original exception. Nothing is rethrown to the
            ' caller.
            Return New MethodResult("Error Deleting 'Product' Record: " & ex.Message, ex)
        End Try

    End Function


End Class
