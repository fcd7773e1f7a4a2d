' Builds the parameterised SQL that saves an Order row, and implements the class's delete,
' reactivate and concurrency-check overrides. To save, SaveRecordDbCommandCreate picks INSERT or
' UPDATE text, then adds every column value plus two parameters the SQL fills after it runs:
' @ConcurTimeStamp and @ReturnId. The UPDATE matches only while the stored ConcurTimeStamp still
' equals the value the object holds. DeleteRecord either hands the whole delete to
' mSysArgs.DalvaVanProvider for web clients and web services, or runs open, check, child delete,
' row delete, audit and broadcast in that order on the current transaction. Each
' DeleteRecordsBy...Id method sets one equality filter and passes it to the shared filtered
' delete.
Imports Torvovia.Core
Imports Torvovia.Core.Enumerations
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports DorleZa.BusinessObjects.Enumerations
Imports System.Text
Imports DorleZa.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports System.Data.SqlClient

Partial Public Class Order
    Inherits BaseBusinessClass

#Region " Constants "
#End Region
    ''' <summary>
    ''' Returns a command ready to run: the SQL text comes from the insert or update builder, and
    ''' all value and output parameters are then attached by SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
#Region " Set Command "
        Dim myDbCommand As DbCommand
        ' The SQL text follows mbIsNew, while bIsInsert decides how @ConcurTimeStamp is bound
        ' further down. The two need to agree: the INSERT text only reads the timestamp back,
        ' while the UPDATE text also compares against it.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Parameters are attached after the text is chosen. The update builder has already added
        ' @WhereId, and this call adds the shared ones to either command.
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
#End Region

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
#Region " Create InsertDbCommand "
        ' The column list and the VALUES list below must keep the same order and count. Every
        ' @name placeholder also needs a parameter of the same name added in
        ' SaveRecordDbCommandCreateAddParameters, or SQL Server rejects the batch for an
        ' undeclared variable. Adding a column therefore takes three matching edits.
        Dim sql As StringBuilder = New StringBuilder
        sql.Append("INSERT INTO [dbo].[Order](")
        sql.Append("CustomerID")
        sql.Append(", OrderTypeID")
        sql.Append(", OrderNumber")
        sql.Append(", PONumber")
        sql.Append(", VersionNo")
        sql.Append(", OrderStatusID")
        sql.Append(", DeletedDate")
        sql.Append(", OrderDate")
        sql.Append(", RequiredDate")
        sql.Append(", Comment")
        sql.Append(", Amount")
        sql.Append(", Priced")
        sql.Append(", DespatchDocComment")
        sql.Append(", FacilityId")
        sql.Append(", PromotionId")
        sql.Append(", GardeLinRequestId")
        sql.Append(", MarketId")
        sql.Append(", MarketerId")
        sql.Append(", PaymentTerms")
        sql.Append(", DeliveryDocketNumber")
        sql.Append(", Trade")
        sql.Append(", AutoTransfer")
        sql.Append(", ExportPermitNumber")
        sql.Append(", CustomOrderNumber")
        sql.Append(", CurrencyId")
        sql.Append(", ExchangeRate")
        sql.Append(", WebPortalUserId")
        sql.Append(", PortId")
        sql.Append(", ShipmentTypeId")
        sql.Append(", ImportedFromFile")
        sql.Append(", ImportFileName")
        sql.Append(", LoadPortId")
        sql.Append(", ShippingCompanyId")
        sql.Append(", VesselId")
        sql.Append(", Voyage")
        sql.Append(", GardeLinConnectionId")
        sql.Append(", BookingRefNo")
        sql.Append(", InspectionDate")
        sql.Append(", OrderInspected")
        sql.Append(", ContainerTypeId")
        sql.Append(", ContainerReleaseNo")
        sql.Append(", CutOff")
        sql.Append(", DocumentCutOff")
        sql.Append(", TemperatureSetting")
        sql.Append(", VentSetting")
        sql.Append(", HumiditySetting")
        sql.Append(", WaybillNumber")
        sql.Append(", PaymentMethodId")
        sql.Append(", FeederShipmentBookingRefNo")
        sql.Append(", FeederShipmentShippingCompany")
        sql.Append(", FeederShipmentVesselName")
        sql.Append(", FeederShipmentVoyage")
        sql.Append(", TraderId")
        sql.Append(", NotificationEnabled")
        sql.Append(", NotificationText")
        sql.Append(", ContainerDepot")
        sql.Append(", OnlyShowOrderProducts")
        sql.Append(", CutsComplete")
        sql.Append(", WholesComplete")
        sql.Append(", EditStatus")
        sql.Append(", SupplierModuleId")
        ' Placeholders start here, one per column above and in the same sequence.
        sql.Append(") VALUES(")
        sql.Append(" @CustomerID")
        sql.Append(", @OrderTypeID")
        sql.Append(", @OrderNumber")
        sql.Append(", @PONumber")
        sql.Append(", @VersionNo")
        sql.Append(", @OrderStatusID")
        sql.Append(", @DeletedDate")
        sql.Append(", @OrderDate")
        sql.Append(", @RequiredDate")
        sql.Append(", @Comment")
        sql.Append(", @Amount")
        sql.Append(", @Priced")
        sql.Append(", @DespatchDocComment")
        sql.Append(", @FacilityId")
        sql.Append(", @PromotionId")
        sql.Append(", @GardeLinRequestId")
        sql.Append(", @MarketId")
        sql.Append(", @MarketerId")
        sql.Append(", @PaymentTerms")
        sql.Append(", @DeliveryDocketNumber")
        sql.Append(", @Trade")
        sql.Append(", @AutoTransfer")
        sql.Append(", @ExportPermitNumber")
        sql.Append(", @CustomOrderNumber")
        sql.Append(", @CurrencyId")
        sql.Append(", @ExchangeRate")
        sql.Append(", @WebPortalUserId")
        sql.Append(", @PortId")
        sql.Append(", @ShipmentTypeId")
        sql.Append(", @ImportedFromFile")
        sql.Append(", @ImportFileName")
        sql.Append(", @LoadPortId")
        sql.Append(", @ShippingCompanyId")
        sql.Append(", @VesselId")
        sql.Append(", @Voyage")
        sql.Append(", @GardeLinConnectionId")
        sql.Append(", @BookingRefNo")
        sql.Append(", @InspectionDate")
        sql.Append(", @OrderInspected")
        sql.Append(", @ContainerTypeId")
        sql.Append(", @ContainerReleaseNo")
        sql.Append(", @CutOff")
        sql.Append(", @DocumentCutOff")
        sql.Append(", @TemperatureSetting")
        sql.Append(", @VentSetting")
        sql.Append(", @HumiditySetting")
        sql.Append(", @WaybillNumber")
        sql.Append(", @PaymentMethodId")
        sql.Append(", @FeederShipmentBookingRefNo")
        sql.Append(", @FeederShipmentShippingCompany")
        sql.Append(", @FeederShipmentVesselName")
        sql.Append(", @FeederShipmentVoyage")
        sql.Append(", @TraderId")
        sql.Append(", @NotificationEnabled")
        sql.Append(", @NotificationText")
        sql.Append(", @ContainerDepot")
        sql.Append(", @OnlyShowOrderProducts")
        sql.Append(", @CutsComplete")
        sql.Append(", @WholesComplete")
        sql.Append(", @EditStatus")
        sql.Append(", @SupplierModuleId")
        ' A second statement runs in the same batch. SCOPE_IDENTITY() gives the identity made by
        ' this INSERT in this scope, so identities produced by triggers elsewhere do not leak in.
        ' For example, if the new row gets OrderID 1057, @ReturnId becomes 1057 and
        ' @ConcurTimeStamp receives that row's freshly assigned ConcurTimeStamp.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Order] WHERE OrderID= SCOPE_IDENTITY()")
        ' The text is sent as a plain SQL string command, not a stored procedure, so its
        ' parameters are matched by name.
        Return myDb.GetSqlStringCommand(sql.ToString)
#End Region
    End Function

    ''' <summary>
    ''' Builds the UPDATE keyed on OldId. Its WHERE also compares ConcurTimeStamp, so a row changed
    ''' by another save since this object read it is not overwritten.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[Order] SET ")
        ' SaveRecordUpdateSQLGet supplies the SET list. Any placeholder it names must have a
        ' parameter added later in SaveRecordDbCommandCreateAddParameters.
        sql.Append(SaveRecordUpdateSQLGet())
        ' Example: the object loaded OrderID 42 with timestamp A, and another user has since saved
        ' it, making it B. The WHERE then matches no row and nothing is written.
        sql.Append(" WHERE OrderID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs whether or not the UPDATE matched. @ReturnId is always set to @WhereId,
        ' and @ConcurTimeStamp gets the value now stored. In the example above it comes back as B,
        ' not A.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[Order] WHERE OrderID=@WhereId")
        Dim dbC As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' @WhereId is added only here because the INSERT text has no WHERE clause. OldId is the
        ' key the row is matched on.
        myDb.AddInParameter(dbC, "WhereId", DbType.Int32, OldId)
        Return dbC
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
#Region " Set InsertParameters "
        ' These input parameters are added for both INSERT and UPDATE, so the SET list from
        ' SaveRecordUpdateSQLGet may refer to any of them by name.
        myDb.AddInParameter(myDbCommand, "CustomerID", DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, "OrderTypeID", DbType.Int32, OrderTypeId)
        myDb.AddInParameter(myDbCommand, "OrderNumber", DbType.String, OrderNumber)
        myDb.AddInParameter(myDbCommand, "PONumber", DbType.String, PoNumber)
        myDb.AddInParameter(myDbCommand, "VersionNo", DbType.Int32, VersionNo)
        myDb.AddInParameter(myDbCommand, "OrderStatusID", DbType.Int32, OrderStatusId)
        ' Date properties are passed as DbType.DateTime using the values the properties hold.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "OrderDate", DbType.DateTime, OrderDate)
        myDb.AddInParameter(myDbCommand, "RequiredDate", DbType.DateTime, RequiredDate)
        myDb.AddInParameter(myDbCommand, "Comment", DbType.String, Comment)
        ' Amount, ExchangeRate, TemperatureSetting and HumiditySetting are sent as Decimal.
        ' VentSetting is sent as Int32.
        myDb.AddInParameter(myDbCommand, "Amount", DbType.Decimal, Amount)
        myDb.AddInParameter(myDbCommand, "Priced", DbType.Boolean, Priced)
        myDb.AddInParameter(myDbCommand, "DespatchDocComment", DbType.String, DespatchDocComment)
        myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "PromotionId", DbType.Int32, PromotionId)
        myDb.AddInParameter(myDbCommand, "GardeLinRequestId", DbType.Int32, GardeLinRequestId)
        myDb.AddInParameter(myDbCommand, "MarketId", DbType.Int32, MarketId)
        myDb.AddInParameter(myDbCommand, "MarketerId", DbType.Int32, MarketerId)
        myDb.AddInParameter(myDbCommand, "PaymentTerms", DbType.String, Me.PaymentTerms)
        myDb.AddInParameter(myDbCommand, "DeliveryDocketNumber", DbType.String, DeliveryDocketNumber)
        myDb.AddInParameter(myDbCommand, "Trade", DbType.Boolean, Trade)
        myDb.AddInParameter(myDbCommand, "AutoTransfer", DbType.Boolean, AutoTransfer)
        myDb.AddInParameter(myDbCommand, "ExportPermitNumber", DbType.String, ExportPermitNumber)
        myDb.AddInParameter(myDbCommand, "CustomOrderNumber", DbType.String, CustomOrderNumber)
        myDb.AddInParameter(myDbCommand, "CurrencyId", DbType.Int32, CurrencyId)
        myDb.AddInParameter(myDbCommand, "ExchangeRate", DbType.Decimal, ExchangeRate)
        myDb.AddInParameter(myDbCommand, "WebPortalUserId", DbType.Int32, WebPortalUserId)
        myDb.AddInParameter(myDbCommand, "PortId", DbType.Int32, PortId)
        myDb.AddInParameter(myDbCommand, "ShipmentTypeId", DbType.Int32, ShipmentTypeId)
        myDb.AddInParameter(myDbCommand, "ImportedFromFile", DbType.Boolean, ImportedFromFile)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ImportFileName)
        myDb.AddInParameter(myDbCommand, "LoadPortId", DbType.Int32, LoadPortId)
        myDb.AddInParameter(myDbCommand, "ShippingCompanyId", DbType.Int32, ShippingCompanyId)
        myDb.AddInParameter(myDbCommand, "VesselId", DbType.Int32, VesselId)
        myDb.AddInParameter(myDbCommand, "Voyage", DbType.String, Voyage)
        myDb.AddInParameter(myDbCommand, "GardeLinConnectionId", DbType.Int32, GardeLinConnectionId)
        myDb.AddInParameter(myDbCommand, "BookingRefNo", DbType.String, BookingRefNo)
        myDb.AddInParameter(myDbCommand, "InspectionDate", DbType.DateTime, InspectionDate)
        myDb.AddInParameter(myDbCommand, "OrderInspected", DbType.Boolean, OrderInspected)
        myDb.AddInParameter(myDbCommand, "ContainerTypeId", DbType.Int32, ContainerTypeId)
        myDb.AddInParameter(myDbCommand, "ContainerReleaseNo", DbType.String, ContainerReleaseNo)
        myDb.AddInParameter(myDbCommand, "CutOff", DbType.DateTime, CutOff)
        myDb.AddInParameter(myDbCommand, "DocumentCutOff", DbType.DateTime, DocumentCutOff)
        myDb.AddInParameter(myDbCommand, "TemperatureSetting", DbType.Decimal, TemperatureSetting)
        myDb.AddInParameter(myDbCommand, "VentSetting", DbType.Int32, VentSetting)
        myDb.AddInParameter(myDbCommand, "HumiditySetting", DbType.Decimal, HumiditySetting)
        myDb.AddInParameter(myDbCommand, "WaybillNumber", DbType.String, WaybillNumber)
        myDb.AddInParameter(myDbCommand, "PaymentMethodId", DbType.Int32, PaymentMethodId)
        myDb.AddInParameter(myDbCommand, "FeederShipmentBookingRefNo", DbType.String, FeederShipmentBookingRefNo)
        myDb.AddInParameter(myDbCommand, "FeederShipmentShippingCompany", DbType.String, FeederShipmentShippingCompany)
        myDb.AddInParameter(myDbCommand, "FeederShipmentVesselName", DbType.String, FeederShipmentVesselName)
        myDb.AddInParameter(myDbCommand, "FeederShipmentVoyage", DbType.String, FeederShipmentVoyage)
        myDb.AddInParameter(myDbCommand, "TraderId", DbType.Int32, TraderId)
        myDb.AddInParameter(myDbCommand, "NotificationEnabled", DbType.Boolean, NotificationEnabled)
        myDb.AddInParameter(myDbCommand, "NotificationText", DbType.String, NotificationText)
        myDb.AddInParameter(myDbCommand, "ContainerDepot", DbType.String, ContainerDepot)
        myDb.AddInParameter(myDbCommand, "OnlyShowOrderProducts", DbType.Boolean, OnlyShowOrderProducts)
        myDb.AddInParameter(myDbCommand, "CutsComplete", DbType.Boolean, CutsComplete)
        myDb.AddInParameter(myDbCommand, "WholesComplete", DbType.Boolean, WholesComplete)
        myDb.AddInParameter(myDbCommand, "EditStatus", DbType.Int32, EditStatus)
        myDb.AddInParameter(myDbCommand, "SupplierModuleId", DbType.Int32, SupplierModuleId)
        ' The timestamp is added through SqlClient because it needs SqlDbType.Binary with a fixed
        ' size of 14 bytes. DirectCast requires the command to be a SqlCommand and throws
        ' InvalidCastException for any other provider.
        Dim concurTimeStampParam As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            ' A new row has no timestamp yet, so the parameter is output only and is filled by the
            ' SELECT after the INSERT.
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            ' On update one parameter does two jobs. Its input value feeds the WHERE comparison,
            ' and the SELECT after the UPDATE overwrites it with the stored timestamp.
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If
        ' Both the INSERT and UPDATE batches assign @ReturnId. The size of 4 matches the four
        ' bytes of an Int32 key.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
#End Region

    End Sub


#Region " Get Record "

#End Region

#Region " List Records "

#End Region
#Region "Display Methods"
#End Region
#Region " Filter Arguments "
#End Region
#Region " Filter Methods "
#End Region
#Region " Is Timestamp current "
    ''' <summary>
    ''' Checks whether this object's ConcurTimeStamp still matches the stored row. It builds a
    ''' filter on Id equal to OldId and ConcurTimeStamp equal to the held value, then defers to the
    ''' overload that takes filter arguments.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
#Region " Check Concurrency "
        If ("ConcurTimeStamp".Length = 0) Then
            Return True
        Else
            Dim filterArguments As New FilterArguments
            With filterArguments
                ' Starting from cleared parameters means only these two conditions take part in
                ' the check.
                .ClearFilterParameters()
                .Id("=") = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With
            Return Me.IsTimeStampCurrent(filterArguments)
        End If
#End Region
    End Function
#End Region
#Region " Delete Record "
    ''' <summary>
    ''' Deletes the Order whose key is value, and optionally broadcasts a Delete event. Every
    ''' failure is reported through the returned IMethodResult, never as a thrown exception; a
    ''' SqlException with number 547 gets the foreign-key message.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
#Region " Delete Order Record "
        ' value.Equals(0) is true only for a boxed Integer zero; a Long 0 or the string "0" does
        ' not equal Int32 0. value must not be Nothing, because Equals is called on it.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where OrderID has not been specified.")
        End If
        Dim result As IMethodResult
#Region " DO NOT ENFORCE Restricted Updating "
        ' For these client types Orders are NOT marked as Deleted, rather DELETED PERMANENTLY
        ' through the data provider.
#Region " Added Special Coding to Delete an Order "
        ' Web clients and web services hand the whole delete to DalvaVanProvider. For them,
        ' OpenRecord, DeleteRecordOK, the child deletes and the audit below are not run here.
        Select Case mSysArgs.ClientType
            ' For these two client types the provider decides how the row is removed. None of the
            ' local checks, child deletes or audit in the Case Else branch run for them.
            Case ISystemArguments.ClientTypeIndex.WebClient, ISystemArguments.ClientTypeIndex.WebService
                result = New MethodResult()
                ' result.ErrorMessage is passed to the provider along with the record, key,
                ' ignoreWarnings and EnforceDelete. Only a True return counts as success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        ' The Delete event is broadcast only after the provider reports success,
                        ' so listeners never hear of a delete that failed.
                        Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    ' A provider refusal is reported as DeleteFailed rather than Fail.
                    result.Result = IMethodResult.MethodResultStatus.DeleteFailed
                End If
                Return result
#End Region
#End Region
            Case Else
                Try

                    ' The record is opened on this same instance, and the DeletedDate test that
                    ' follows reads this instance after OpenRecord.
                    result = Me.OpenRecord(value)
                    ' When the open succeeds, DeletedDate is earlier than the server date and
                    ' EnforceDelete is off, Success is returned without deleting anything. The
                    ' server date is read through mDbTransaction, so it comes from the database
                    ' clock, not the local one.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    ElseIf (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                        ' A failed open is returned as is, so an unknown key reports OpenRecord's
                        ' own result.
                        Return result
                    Else
                        ' Added a DeleteOK method to the code so that
                        ' within that method...
                        ' you can prevent the deletion of records or
                        ' prevent the deletion of related records
                        result = DeleteRecordOK(value, True)
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            Return result
                        End If
                        ' The Delete is not stopped/blocked then delete child records
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        ' A failure here leaves the Order row in place. Any child deletes already
                        ' done are still inside mDbTransaction.
                        If (result.Result <> IMethodResult.MethodResultStatus.Success) Then
                            Return result
                        End If
                        ' Then delete the specified record
                        Dim filterArguments As New BusinessObjects.Order.FilterArguments
                        With filterArguments
                            .ClearFilterParameters()
                            .Id("=") = value
                        End With
                        ' The Using block disposes the delete command even when ExecuteNonQuery
                        ' throws.
                        Using myDbcom As DbCommand = Me.CreateDeleteDbCommand(filterArguments)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, myDbcom)
                        End Using
                        ' RecordIsDeleted and the audit are set only after the delete statement
                        ' has run without an exception.
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    End If
                Catch ex As Exception

                    ' SQL Server error 547 is a constraint conflict. It gets the foreign-key
                    ' message from CoreApplication in place of the raw text.
                    If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    ' Any other exception, including one from OpenRecord, DeleteRecordOK or
                    ' DeleteChildren, is wrapped with this prefix and the original exception.
                    Return New MethodResult("Error Deleting 'Order' Record: " & ex.Message, ex)
                End Try
        End Select
#End Region
    End Function

    ''' <summary>
    ''' Hands the list of keys to the base overload, together with a fresh Order built from mSysArgs
    ''' as the worker instance, so this object's loaded state is not used for the batch.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New Order(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Passes a FilterArguments with no conditions set to the filtered delete, with no event
    ''' broadcast and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArguments As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArguments, False, False)
    End Function


    ''' <summary>
    ''' Supplies the starting filter for the DeleteRecordsBy...Id methods below. Its parameters are
    ''' cleared explicitly only when EnforceDelete is set.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArguments As New FilterArguments
        If EnforceDelete Then
            filterArguments.ClearFilterParameters()
        End If
        Return filterArguments
    End Function

#Region " Delete multiple Orders using the passed Id "
    ''' <summary>
    ''' Each method in this region follows one pattern: take the starting filter, add a single
    ''' equality condition on one foreign-key column, then run the shared filtered delete with the
    ''' caller's broadcast and warning flags.
    ''' </summary>
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        ' Example: DeleteRecordsByCustomerId(7, True, False) targets the Orders whose CustomerId
        ' equals 7, and broadcasts events for the delete.
        filterArguments.CustomerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByOrderTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        ' Keys are passed as Integer, so a caller holding another numeric type must convert it
        ' before the call.
        filterArguments.OrderTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByOrderStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.OrderStatusId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.FacilityId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPromotionId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.PromotionId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByMarketId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        ' Only one condition is set per call. Filtering on two columns at once needs a
        ' FilterArguments built by hand and passed to DeleteRecordsByFilterArguments.
        filterArguments.MarketId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByMarketerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.MarketerId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCurrencyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.CurrencyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByWebPortalUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.WebPortalUserId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPortId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.PortId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByShipmentTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.ShipmentTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByLoadPortId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        ' LoadPortId is filtered separately from PortId. The two columns are independent keys on
        ' the Order row.
        filterArguments.LoadPortId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByShippingCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.ShippingCompanyId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByVesselId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.VesselId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByContainerTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.ContainerTypeId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByPaymentMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.PaymentMethodId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByTraderId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.TraderId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function

    'FK_Order_SupplierModuleId
    Public Function DeleteRecordsBySupplierModuleId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' SupplierModuleId uses the same starting filter and the same path as the other keys
        ' above.
        Dim filterArguments As FilterArguments = GetDeleteFilterArguments()
        filterArguments.SupplierModuleId("=") = value
        Return DeleteRecordsByFilterArguments(filterArguments, bBroadCastEvents, bIgnoreWarnings)
    End Function
#End Region

#End Region
#Region " REactivate Record "
    ''' <summary>
    ''' Reactivates the deleted Order with key value. Failures are thrown as ApplicationException,
    ''' not returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
#Region " ReActivate Order Record "
        If "DeletedDate".Length = 0 Then Exit Sub
        ' A separate Order instance is used, sharing mSysArgs and the current transaction, so this
        ' object's own fields are left as they were.
        Dim myDataRecord As New BusinessObjects.Order(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = myDataRecord.OpenRecord(value)
        ' The open has to succeed before DeletedDate can be read. A missing record stops the
        ' reactivation before any change is made.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ' The cutoff is one minute before the stored deletion time. For example, a record deleted
        ' at 10:30 gives a cutoff of 10:29, which is handed to ReActivateChildRecords.
        Dim dDel As Date = myDataRecord.DeletedDate.AddMinutes(-1)
        ' The cutoff is captured above before DeletedDate is overwritten here, since the stored
        ' time is lost once the field is set to EmptyDateValue.
        myDataRecord.DeletedDate = EmptyDateValue
        ' The parent is saved before any child is reactivated. A failed save throws, and the
        ' children are left untouched.
        result = myDataRecord.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, dDel)
#End Region
    End Sub
#End Region
#Region " Return IQueryable Orders "
    ''' <summary>
    ''' Returns the query over Orders with a new, empty FilterArguments, handing the work to the
    ''' overload that takes filter arguments.
    ''' </summary>
    Public Function Orders() As IQueryable(Of Order)
        Return Orders(New Order.FilterArguments)
    End Function
#End Region
#Region " View Order "

#End Region
End Class
