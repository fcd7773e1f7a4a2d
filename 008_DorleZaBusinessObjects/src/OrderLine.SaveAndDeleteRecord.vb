' Saves and removes OrderLine rows, choosing at each entry point between a remote path that hands
' the object to mSysArgs.DalvaVanProvider for RadWebCE and RadWebFull clients and a local path
' that builds its own SQL. Locally, SaveRecord validates, checks the parent order and optional
' pricing, then runs an INSERT or UPDATE that SaveRecordDbCommandCreate builds and fills through
' SaveRecordDbCommandCreateAddParameters. ConcurTimeStamp and OldId carry optimistic-concurrency
' state from one save to the next: an update matches on both, and a successful save refreshes
' both. DeleteRecord opens the line, asks DeleteRecordOK whether other record types still use it,
' removes children through DeleteChildren and only then deletes the row. Instance flags such as
' mbIsNew and EnforceDelete are read across these methods, so their values at call time decide
' which statement or checks run.
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap

Partial Public Class OrderLine
    Inherits Torvovia.Core.BaseBusinessClass
    Implements IAllocationOrderLine

#Region "Properties"
    Public Const DISPLAY_FIELDNAME As String = "LineNumber"
#End Region

#Region "New"
    ''' <summary>
    ''' Initialises the given data row with the default values of a new record.
    ''' </summary>
    ''' <param name="dataRow"></param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A fresh OrderLine on the same system arguments and transaction supplies an empty row
        ' from its own table, which serves as the template of default values for a new record.
        Dim RowToInit As System.Data.DataRow = New OrderLine(mSysArgs, mDbTransaction).mDataTable.NewRow
        ' The base overload receives the target row, the template row and the full field list, so
        ' every entry in FieldNames is initialised from the template.
        InitDataRow(dataRow, RowToInit, FieldNames.ToArray)
    End Sub

#End Region

#Region "Get Id By Unique Field"
    ''' <summary>
    ''' Delegates to the generic base lookup, fixing the returned id type to Integer for this table.
    ''' </summary>
    Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
#End Region

#Region "Get List of Field Names"
    ''' <summary>
    ''' Returns a new array built from FieldNames, so callers cannot change the shared list through
    ''' the result.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
#End Region

#Region "Open Record By Id"
    ''' <summary>
    ''' Opens the record with the given id
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Returns MethodResult indicating success/failure of the open operation.</returns>
    Public Overrides Function [OpenRecord](ByVal value As Object) As IMethodResult
        ' do our own checks for Id field in datarow
        If CInt(value) = 0 Then
            ' An id of 0 is treated as "not specified" and rejected before any query is built; a
            ' value that CInt cannot convert throws here instead.
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound,
                                    "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' Filters on the single row whose Id equals the requested value, so at most one order
            ' line is opened.
            .Id("=") = CInt(value)
        End With

        ' Routed through the overridable filter method, so any change made there also applies to
        ' opens by id.
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

#Region "Open Record Based On Filter Criteria"
    ''' <summary>
    ''' Opens the record based on filter criteria
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns>Returns MethodResult indicating success/failure of the open operation.</returns>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        ' Adds nothing to the base behaviour; it is kept as the single point where filtered opens
        ' for this class would be customised.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region


    ''' <summary>
    ''' Saves the record back to the database
    ''' </summary>
    ''' <returns>Returns MethodResult indicating success/failure of the save operation.</returns>
    Public Overrides Function SaveRecord() As IMethodResult
        ' The parameterless save goes straight to the base class; whether that reaches the
        ' overload below is decided there.
        Return MyBase.SaveRecord()
    End Function


#Region "Save Record"
    ''' <summary>
    ''' Saves the record back to the database
    ''' </summary>
    ''' <param name="broadCastEvents"></param>
    ''' <returns>Returns MethodResult indicating success/failure of the save operation.</returns>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'pre-save stuff
        Dim rVal As IMethodResult = New MethodResult
        ' Chosen before any save so the audit entry and broadcast describe the state the record
        ' had when the save began, even though mbIsNew is cleared on success.
        Dim saveAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            saveAction = IObjectEvents.zalbeRexAction.add
        Else
            saveAction = IObjectEvents.zalbeRexAction.edit
        End If

        ' Collects results from both ValidateRecord and ValidateRecordUsingDatabase; any entry at
        ' all stops the save.
        Dim myErrors As List(Of IValidateRecordResult)


        ' Remote clients save through DalvaVanProvider. The local validation, deleted-order
        ' check and pricing update are not run on this path. Any false result is reported as
        ' DBError, with the provider's text in ErrorMessage.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebCE, ISystemArguments.ClientTypeIndex.RadWebFull
                Dim b As Boolean
                'does it exist yet ?
                Dim oMethodResult As New MethodResult
                b = mSysArgs.DalvaVanProvider.SaveRecordData(Me, oMethodResult.ErrorMessage)
                If b Then
                    If broadCastEvents Then
                        ' Events go out only after the provider reports success, using the same
                        ' add or edit action as the local path.
                        Broadcast(saveAction, ID)
                    End If
                    oMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMethodResult.Result = IMethodResult.MethodResultStatus.DBError
                End If

                Return oMethodResult
            Case Else
                'does it exist yet ?
                ReOpenRequired = False
                ' Field-level checks run first, then database checks append to the same list, so
                ' one call reports every problem together.
                myErrors = ValidateRecord()
                ValidateRecordUsingDatabase(myErrors)

                If myErrors.Count > 0 Then
                    ' Validation errors take precedence over the "no changes" shortcut, so an
                    ' unchanged but invalid record still fails.
                    Return New MethodResult(myErrors)
                ElseIf Not HasChanges Then
                    ' With nothing changed, Success is returned without touching the database, the
                    ' audit trail or events.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    'record has changed
                    GetListOfChangedFields()

                    If ReopenOrderOnSave Then
                        ' Drops the cached parent order before Order is read below, so the deleted
                        ' check can use a freshly loaded order.
                        _order = Nothing
                    End If

                    ' A parent order with any DeletedDate other than Constants.EmptyDateValue
                    ' blocks the save, reported as NoRecordFound.
                    If Order.DeletedDate <> Constants.EmptyDateValue Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, "Order had been deleted, cannot save Orderline.")
                    End If

                    If Registry.AppReg(mSysArgs, mDbTransaction).EnablePricingOnFinalisedDespatches Then
                        ' Pricing runs before the SQL command, so a pricing failure returns its
                        ' own result and no row is written.
                        rVal = UpdateSalesInvoicePrices()
                        If rVal.Result <> IMethodResult.MethodResultStatus.Success Then Return rVal
                    End If

                    Try
                        ' The same method builds both statements; parameter direction for
                        ' ConcurTimeStamp depends on the insert flag passed here.
                        Dim sqlCmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' Zero affected rows means the UPDATE's WHERE on OrderLineID and
                        ' ConcurTimeStamp matched nothing, for example when another session saved
                        ' the line after it was read, so the record is flagged for reopening.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If

                        ' For an insert, the identity captured by SCOPE_IDENTITY() in the batch
                        ' comes back through ReturnId and becomes the row's key.
                        If mbIsNew Then mDataRow("OrderLineID") = CInt(mDb.GetParameterValue(sqlCmd, "ReturnId"))

                        ' Stores the timestamp the database now holds, so the next update's WHERE
                        ' clause compares against the current value rather than the one read
                        ' originally.
                        If ConcurTimeStampParameterName.Length > 0 Then mDataRow(ConcurTimeStampParameterName) = mDb.GetParameterValue(sqlCmd, ConcurTimeStampParameterName)

                        'Audit Trail
                        SaveRecordAudit(saveAction)

                        ' Marks the saved values as the row's originals in ADO.NET change
                        ' tracking; it follows the audit call so the audit still sees the pending
                        ' changes.
                        mDataRow.AcceptChanges()

                        If broadCastEvents Then
                            Broadcast(saveAction, ID)
                        End If
                        ' Later updates use OldId as @WhereId, so it must follow the id that is
                        ' now in the database.
                        OldId = ID
                        ' Once saved, the next call to SaveRecordDbCommandCreate builds an UPDATE
                        ' instead of an INSERT.
                        mbIsNew = False
                        rVal.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception from building or running the command, auditing or
                        ' broadcasting becomes a failed result, so callers never see it thrown.
                        rVal = New MethodResult("Error Saving Order Line", ex)
                    End Try
                    Return rVal
                End If
        End Select
    End Function
#End Region

#Region "Save Checked List Data"
    ''' <summary>
    ''' Remote clients pass the whole change to DalvaVanProvider. Locally, checked values are
    ''' handled before unchecked ones.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Dim filterArgs As FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebCE, ISystemArguments.ClientTypeIndex.RadWebFull
                Dim myResult = New MethodResult()
                ' The provider receives the whole checked and unchecked sets at once and reports a
                ' single pass or fail, mapped to Success or DBError.
                Dim b As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, myResult.ErrorMessage)
                If b Then
                    myResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.DBError
                End If

                Return myResult
            Case Else
                Dim bls As Integer = CInt(parentId)

                filterArgs = New FilterArguments()
                With filterArgs
                    ' Each checked value is looked up by record Id; when none exists, a new
                    ' default record is added and saved without broadcasting.
                    For iIndex = 0 To checkedValues.Length - 1
                        Dim fieldId As Integer = CInt(checkedValues(iIndex))

                        .ClearFilterParameters()
                        .Id("=") = fieldId

                        'create link if it doesn't exist
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim myResult As IMethodResult = SaveRecord(False)
                            ' The first failed save stops the loop and is returned; records
                            ' already saved in earlier iterations are not undone by this method.
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        End If
                    Next

                    'delete any that are no-longer needed
                    For iIndex = 0 To unCheckedValues.Length - 1
                        ' Unchecked values are handled only after every checked value, so a value
                        ' in both arrays ends up deleted.
                        Dim fieldId As Integer = CInt(unCheckedValues(iIndex))

                        .ClearFilterParameters()
                        .Id("=") = fieldId

                        'delete link if it exists
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and left True after the method
                            ' returns, so later DeleteRecord or DeleteChildren calls on the same
                            ' object run with it on.
                            Me.EnforceDelete = True

                            Dim myResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        End If
                    Next
                End With

                ' Empty checked and unchecked arrays fall through to here and report Success
                ' without touching the database.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function
#End Region

#Region "HasChanges"
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            ' Passes straight through to the base property; SaveRecord relies on it to skip
            ' unchanged records.
            Return MyBase.HasChanges
        End Get
    End Property
#End Region

#Region "Save Record - Create the Db command"

    ''' <summary>
    ''' Creates the appropriate DbCommand for the save method.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="bIsInsert">Indicates whether the DbCommand is for an Insert or Update</param>
    ''' <returns>Returns a DbCommand</returns>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                           ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim dbCmd As System.Data.Common.DbCommand
        ' The statement follows mbIsNew rather than bIsInsert, while the parameter helper below
        ' follows bIsInsert, so callers pass mbIsNew as the flag.
        If mbIsNew Then
            dbCmd = CreateInsertDbCommand(myDb)
        Else
            dbCmd = CreateUpdateDbCommand(myDb)
        End If
        ' Parameters are added after the statement text exists; the UPDATE already holds @WhereId,
        ' and the shared parameters are appended to it.
        SaveRecordDbCommandCreateAddParameters(myDb, dbCmd, bIsInsert)
        Return dbCmd
    End Function

#End Region


#Region "Save Record - Insert DB Command"
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder

        ' Column names and VALUES placeholders are listed in the same order, so a column added to
        ' one list must be added at the same position in the other.
        sSql.Append("INSERT INTO [dbo].[OrderLine](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", OrderID")
        sSql.Append(", ProductID")
        sSql.Append(", Quantity")
        sSql.Append(", OrderUnitTypeID")
        sSql.Append(", PricePerUnit")
        sSql.Append(", DeletedDate")
        sSql.Append(", Amount")
        sSql.Append(", DespatchId")
        sSql.Append(", GSTApplicable")
        sSql.Append(", IndicativePricePerUnit")
        sSql.Append(", SupplierId")
        sSql.Append(", PackDate")
        sSql.Append(", RequestLineId")
        sSql.Append(", SubCustomerId")
        sSql.Append(", OrderedProductOrderLineId")
        sSql.Append(", IsOrderedProduct")
        sSql.Append(", Comments")
        sSql.Append(", FacilityId")
        sSql.Append(", ExternalLineId")
        sSql.Append(", POLineQuantity")
        sSql.Append(") VALUES(")
        'DISPLAY_FIELDNAME
        sSql.Append(" @LineNumber")
        'OrderID
        sSql.Append(", @OrderID")
        'ProductID
        sSql.Append(", @ProductID")
        'Quantity
        sSql.Append(", @Quantity")
        'OrderUnitTypeID
        sSql.Append(", @OrderUnitTypeID")
        'PricePerUnit
        sSql.Append(", @PricePerUnit")
        'DeletedDate
        sSql.Append(", @DeletedDate")
        'Amount
        sSql.Append(", @Amount")
        'DespatchId
        sSql.Append(", @DespatchId")
        'GSTApplicable
        sSql.Append(", @GSTApplicable")
        'IndicativePricePerUnit
        sSql.Append(", @IndicativePricePerUnit")
        'SupplierId
        sSql.Append(", @SupplierId")
        'PackDate
        sSql.Append(", @PackDate")
        'RequestLineId
        sSql.Append(", @RequestLineId")
        'SubCustomerId
        sSql.Append(", @SubCustomerId")
        'OrderedProductOrderLineId
        sSql.Append(", @OrderedProductOrderLineId")
        'IsOrderedProduct
        sSql.Append(", @IsOrderedProduct")
        'Comments
        sSql.Append(", @Comments")
        'FacilityId
        sSql.Append(", @FacilityId")
        'ExternalLineId
        sSql.Append(", @ExternalLineId")
        'POLineQuantity
        sSql.Append(", @POLineQuantity")
        ' The trailing SELECT runs in the same batch and returns the new identity and the
        ' database-set ConcurTimeStamp through the output parameters.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderLine] WHERE OrderLineID= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function
#End Region


#Region "Save Record - Update DB Command"
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As New System.Text.StringBuilder

        sSql.Append("UPDATE [dbo].[OrderLine] SET ")
        ' The SET clause comes from the base class; the parameters it refers to are the ones added
        ' in SaveRecordDbCommandCreateAddParameters.
        sSql.Append(SaveRecordUpdateSQLGet)             'do not delete

        ' Matching on both id and timestamp is the concurrency check: a stale timestamp updates
        ' zero rows, which SaveRecord turns into ConcurrencyError.
        sSql.Append(" WHERE OrderLineID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads back the timestamp produced by this update so the output parameter carries the new
        ' value to SaveRecord.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OrderLine] WHERE OrderLineID=@WhereId")

        Dim dbCommand As System.Data.Common.DbCommand
        dbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        ' OldId rather than ID targets the row as it was last saved or opened, so an update still
        ' finds the row if ID was changed in memory.
        myDb.AddInParameter(dbCommand, "WhereId", DbType.Int32, OldId)

        Return dbCommand
    End Function
#End Region


    ''' <summary>
    ''' Adds the parameters to the dbCommand object for the save method.
    ''' </summary>
    ''' <param name="myDb"></param>
    ''' <param name="myDbCommand"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
            ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        'DataMember
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, LineNumber)

        'DataMember
        myDb.AddInParameter(myDbCommand, "OrderID", System.Data.DbType.Int32, OrderId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "ProductID", System.Data.DbType.Int32, ProductId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "Quantity", System.Data.DbType.Decimal, Quantity)

        'DataMember
        myDb.AddInParameter(myDbCommand, "OrderUnitTypeID", System.Data.DbType.Int32, OrderUnitTypeId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "PricePerUnit", System.Data.DbType.Decimal, PricePerUnit)

        'DataMember
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)

        'DataMember
        myDb.AddInParameter(myDbCommand, "Amount", System.Data.DbType.Decimal, Amount)

        'DataMember
        myDb.AddInParameter(myDbCommand, "DespatchId", System.Data.DbType.Int32, DespatchId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "GSTApplicable", System.Data.DbType.Boolean, GstApplicable)

        'DataMember
        myDb.AddInParameter(myDbCommand, "IndicativePricePerUnit", System.Data.DbType.Decimal, IndicativePricePerUnit)

        'DataMember
        myDb.AddInParameter(myDbCommand, "SupplierId", System.Data.DbType.Int32, SupplierId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "PackDate", System.Data.DbType.DateTime, PackDate)

        'DataMember
        myDb.AddInParameter(myDbCommand, "RequestLineId", System.Data.DbType.Int32, RequestLineId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "SubCustomerId", System.Data.DbType.Int32, SubCustomerId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "OrderedProductOrderLineId", System.Data.DbType.Int32, OrderedProductOrderLineId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "IsOrderedProduct", System.Data.DbType.Boolean, IsOrderedProduct)

        'DataMember
        myDb.AddInParameter(myDbCommand, "Comments", System.Data.DbType.String, Comments)

        'DataMember
        myDb.AddInParameter(myDbCommand, "FacilityId", System.Data.DbType.Int32, FacilityId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "ExternalLineId", System.Data.DbType.Int32, ExternalLineId)

        'DataMember
        myDb.AddInParameter(myDbCommand, "POLineQuantity", System.Data.DbType.Decimal, PoLineQuantity)

        'DataMemberConcurTimeStamp 
        Dim oParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' This cast to SqlCommand means the command must come from the SQL Server client, or it
        ' throws InvalidCastException.
        With oParam
            If bIsInsert Then
                ' On insert there is no prior timestamp to send, so the parameter only receives
                ' the database value from the trailing SELECT.
                .Direction = ParameterDirection.Output
            Else
                .Direction = ParameterDirection.InputOutput
                ' On update the current timestamp goes in for the WHERE comparison, and the
                ' refreshed one comes back out through the same parameter.
                .Value = ConcurTimeStamp
            End If
        End With

        'return Id value
        myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End Sub


    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Reports a stale timestamp as a validation error, so concurrency conflicts can stop a
        ' save before SQL runs, in addition to the zero-row check in SaveRecord.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
        If Registry.AppReg(mSysArgs, mDbTransaction).EnableOrderlineDespatching Then

            Dim filterArgs = New FilterArguments
            Dim total As Integer
            With filterArgs
                ' Excluding the line's own id lets an unchanged line pass; a new line with ID 0 is
                ' compared against every saved line.
                .Id("<>") = CInt(ID)
                .ProductId("=") = ProductId
                ' With sub-customers enabled, duplicates are counted only within the same
                ' sub-customer, so one product may appear once per sub-customer on an order.
                If Registry.AppReg(mSysArgs, mDbTransaction).UseSubCustomer Then .SubCustomerId("=") = SubCustomerId
                .OrderId("=") = OrderId

                Using sqlCmd As Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(OrderLineID) AS Tally FROM [dbo].[OrderLine] ")
                    total = Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, sqlCmd, 0)
                End Using

            End With

            If total > 0 Then errors.Add(New Torvovia.Core.ValidateRecordResult("OrderLineID", "Product order line already exists for the order."))
        End If
        ' Sub products must use MixCount, and any other relation type may not; a product switched
        ' between types needs its unit type changed in the same save.
        Select Case FetchOrderLineProductRelationType(ProductId)
            Case ProductRelationType.ProductRelationTypeIndex.SubProduct
                If OrderUnitTypeId <> OrderUnitType.OrderUnitTypeIndex.MixCount Then
                    errors.Add(New Torvovia.Core.ValidateRecordResult("OrderUnitTypeID", "Order Unit Type must be set to Mix Count for sub products."))
                End If
            Case Else
                If OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.MixCount Then
                    errors.Add(New Torvovia.Core.ValidateRecordResult("OrderUnitTypeID", "Only sub products can be set to Mix Count."))
                End If
        End Select

    End Sub
#Region "Is Time Stamp Current"
    ''' <summary>Is Time Stamp Current function checks whether the record's concurrency field has not changed.</summary>
    ''' <returns>Returns a Boolean value indicating whether the record's concurrency field has not changed.</returns>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' An empty timestamp parameter name turns the check off, so the record is always treated
        ' as current.
        If ConcurTimeStampParameterName.Length = 0 Then Return True

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' Checks the row by OldId, the id last saved or opened, together with the timestamp
            ' held in memory; the base overload decides from that filter.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function
#End Region

#Region "DeleteRecord"
    ''' <summary>
    ''' Deletes this record based on the Id specified using a hierarchy Id's that can be determined from progressive ObjectTypes and a id criteria
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings">Indicates whether to ignore warnings.</param>
    ''' <returns>Returns MethodResult indicating success/failure of the save operation.</returns>
    ''' <remarks>After the delete has completed the record is reset back to a New record.</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        '' do our own checks for Id field in datarow
        If value.Equals(0) Then
            ' Only a value equal to Integer 0 is rejected here; other values go on to OpenRecord,
            ' which applies its own CInt check.
            Return New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound, "Unable to delete " & ClassNameAsWords & " & record where OrderLineID has not been specified.")
        End If

        'create the DbCommand object and save the record
        Select Case mSysArgs.ClientType
            ' Remote clients delete through DalvaVanProvider, passing EnforceDelete on. Any
            ' false result is reported as DBError.
            Case ISystemArguments.ClientTypeIndex.RadWebCE, ISystemArguments.ClientTypeIndex.RadWebFull
                Dim b As Boolean
                Dim oMethodResult As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings and does its own checks,
                ' so DeleteRecordOK and DeleteChildren are not called on this path.
                b = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, oMethodResult.ErrorMessage)
                If b Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    oMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oMethodResult.Result = IMethodResult.MethodResultStatus.DBError
                End If

                Return oMethodResult
            Case Else
                Try
                    'check the record is valid
                    Dim rVal As IMethodResult = OpenRecord(value)
                    ' If the opened line has a DeletedDate earlier than the server's date and
                    ' EnforceDelete is off, Success is returned and nothing is deleted.
                    If rVal.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If rVal.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rVal
                    End If

                    ' Dependency checks always run with warnings ignored, so only blocking errors
                    ' stop the delete here.
                    rVal = DeleteRecordOK(value, True)
                    If rVal.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rVal
                    End If

                    ' Children are removed before the line itself, so their references are gone by
                    ' the time the DELETE runs.
                    rVal = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If rVal.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return rVal
                    End If

                    'Create filter args to delete by id
                    Dim filterArgs As New FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        Using sqlCmd As Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            ' The affected-row count is not checked; success of this step only
                            ' means no exception was thrown.
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd)
                        End Using
                    End With

                    'set the RecordIsDeleted flag to true
                    RecordIsDeleted = True

                    'Audit Trail
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server error 547 is turned into a message from
                    ' CoreApplication.CreateForeignKeyConstraintErrorMessage; every other
                    ' exception gets a generic message with its text.
                    If TypeOf ex Is SqlClient.SqlException _
                        AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Order Line' Record: " & ex.Message, ex)
                    End If
                End Try
        End Select
    End Function
#End Region

    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        ' Starting as NoRecordFound means any path that returns rVal without setting Success
        ' reports failure with that status.
        Dim rVal As New MethodResult(IMethodResult.MethodResultStatus.NoRecordFound)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebCE, ISystemArguments.ClientTypeIndex.RadWebFull
                ' The provider fills the error and warning messages; a false result is reported as
                ' NoRecordFound here, not DBError.
                Dim b As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rVal.ErrorMessage, rVal.WarningMessage, ignoreWarnings)
                If b Then
                    rVal.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rVal.Result = IMethodResult.MethodResultStatus.NoRecordFound
                End If
                Return rVal
            Case Else
                Dim name As String = ClassNameAsWords

                Dim count As Integer
                Dim creditNoteLine As New CreditNoteLine(mSysArgs, mDbTransaction)
                count = creditNoteLine.RecordCountByOrderLineId(CInt(value), Date.Now)
                If count > 0 Then
                    ' Each referencing type adds its own line to ErrorMessage, so one call lists
                    ' every blocking reference, for example two credit note lines and one sales
                    ' invoice line give two lines.
                    rVal.ErrorMessage &= name & " is currently assigned to " & count & " " & creditNoteLine.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim despatchAllocatePack As New DespatchAllocatePack(mSysArgs, mDbTransaction)
                count = despatchAllocatePack.RecordCountByDespatchedOrderLineId(CInt(value), Date.Now)
                If count > 0 Then
                    rVal.ErrorMessage &= name & " is currently assigned to " & count & " " & despatchAllocatePack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim despatchPack As New DespatchPack(mSysArgs, mDbTransaction)
                count = despatchPack.RecordCountByDispatchedOrderLineId(CInt(value), Date.Now)
                If count > 0 Then
                    rVal.ErrorMessage &= name & " is currently assigned to " & count & " " & despatchPack.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim growerReturn As New GrowerReturn(mSysArgs, mDbTransaction)
                count = growerReturn.RecordCountByOrderLineId(CInt(value), Date.Now)
                If count > 0 Then
                    rVal.ErrorMessage &= name & " is currently assigned to " & count & " " & growerReturn.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim salesInvoiceFileLine As New SalesInvoiceFileLine(mSysArgs, mDbTransaction)
                count = salesInvoiceFileLine.RecordCountByOrderLineId(CInt(value), Date.Now)
                If count > 0 Then
                    rVal.ErrorMessage &= name & " is currently assigned to " & count & " " & salesInvoiceFileLine.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                Dim salesInvoiceLine As New SalesInvoiceLine(mSysArgs, mDbTransaction)
                count = salesInvoiceLine.RecordCountByOrderLineId(CInt(value), Date.Now)
                If count > 0 Then
                    rVal.ErrorMessage &= name & " is currently assigned to " & count & " " & salesInvoiceLine.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                End If

                ' Len returns 0 for a Nothing string, so an ErrorMessage never appended to counts
                ' as empty and the error branch is skipped.
                If Len(rVal.ErrorMessage) > 0 Then
                    Return rVal
                ElseIf ignoreWarnings Then
                    ' With ignoreWarnings set and no errors, a new Success result is returned,
                    ' dropping any warning text held in rVal.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(rVal.WarningMessage) > 0 Then
                    Return rVal
                Else
                    rVal.Result = IMethodResult.MethodResultStatus.Success
                    Return rVal
                End If
        End Select
    End Function

#Region "DeleteRecordsByIds"
    ''' <summary>
    ''' Deletes all records with id's that are contained in the list passed.
    ''' </summary>
    ''' <param name="ids">Array of Id values.</param>
    ''' <param name="broadCastEvents">Indicates whether to broadcast any events on successful delete</param>
    ''' <param name="allowEnforcedDelete">Allow (unrecommended) deleting of historical data intended to be protected</param>
    ''' <returns>Returns MethodResult indicating success/failure of the save operation.</returns>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a new OrderLine built only from mSysArgs, without
        ' mDbTransaction, along with all the flags unchanged.
        Return DeleteRecordsByIds(New OrderLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
#End Region



#Region "DeleteAllRecords"
    ''' <summary>
    ''' Deletes all records for this object type. Note, that the underlying table for this object should be used with care!
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        'Create filter args to delete id
        Dim filterArgs As New FilterArguments()

        'delete this record
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
#End Region

#Region "DeleteChildren"
    ''' <summary>
    '''<see cref="Torvovia.Core.BaseBusinessClass.DeleteChildren">Click for more details</see>
    ''' </summary>
    ''' <param name="value"></param>
    ''' <param name="broadCastEvents"></param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Child deletes run in a fixed order and stop at the first failure; children already
        ' removed are not restored by this method.
        Try

            Dim packJob As New PackJob(mSysArgs, mDbTransaction)
            ' Each child object receives this line's EnforceDelete, so a forced delete of the line
            ' also forces deletion of its pack jobs.
            packJob.EnforceDelete = Me.EnforceDelete
            Dim myResult As IMethodResult = packJob.DeleteRecordsByOrderLineId(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            Dim productionPlanToOrderLine As New ProductionPlanToOrderLine(mSysArgs, mDbTransaction)
            ' The production plan links are removed with the same EnforceDelete setting as the
            ' line being deleted.
            productionPlanToOrderLine.EnforceDelete = Me.EnforceDelete
            myResult = productionPlanToOrderLine.DeleteRecordsByOrderLineId(CInt(value), broadCastEvents, ignoreWarnings)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Return myResult
            End If

            If Registry.AppReg(mSysArgs, mDbTransaction).UseTouchOrders Then
                Dim p3 As New PackJob(mSysArgs, mDbTransaction)
                ' This extra PackJob pass runs only when touch orders are enabled and uses a new
                ' object whose EnforceDelete is not copied from this line.
                Dim myResult0 As IMethodResult = p3.DeleteRecordsByOrderLineId(CInt(value), broadCastEvents, ignoreWarnings)
                If myResult0.Result <> IMethodResult.MethodResultStatus.Success Then
                    Return myResult0
                End If
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            ' An exception from any child delete is returned as a failed result rather than
            ' thrown, so DeleteRecord stops before deleting the line itself.
            Return New MethodResult("Error deleting child records for Order Line", ex)
        End Try
    End Function
#End Region
End Class
