' Keeps one ProductBreakdown row, a product linked to a sub product with a quantity, in the
' inherited mDataRow. AddNew, OpenRecord or the RecordData setter fill that row, and the typed
' properties edit it. SaveRecord then validates, checks the row-version bytes, runs an INSERT or
' UPDATE built here, and copies the new id and row version back. For WCF or WebApi clients, saves,
' deletes, ListAsDataTable, FetchDataSet and the generic operations go to
' mSysArgs.DalvaVanProvider instead. The nested FilterArguments carries WHERE conditions, and
' FieldNames holds the column names that all queries share. mbIsNew, OldId and EnforceDelete
' persist between calls and steer later saves and deletes.
Option Explicit On

<System.Runtime.Serialization.DataContract()> _
Public Class ProductBreakdown
   Inherits Torvovia.Core.BaseBusinessClass

   ''' <summary>
   ''' NewCommon copies this caption into ClassNameAsWords, which is how it reaches the error texts
   ''' built by the Product lookups and by DeleteRecord.
   ''' </summary>
   Public Const ClassNameToText As String = "Product Breakdown"
   Public Const TABLE_NAME As String = "[dbo].[ProductBreakdown]"
   Public SkipDbUniquesness As Boolean
   ''' <summary>
   ''' Added by ValidateRecordUsingDatabase against the ConcurTimeStamp field when
   ''' IsTimeStampCurrent reports a stale row version.
   ''' </summary>
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
   ''' <summary>
   ''' Default select used by ListAsDataTable, which appends the WHERE text built from the filter
   ''' arguments before LIST_SQL_ORDER_BY; ProductId comes back under the column name Product.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT ProductBreakdownId, ProductId As [Product] FROM [dbo].[ProductBreakdown]"
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductId"

   ''' <summary>
   ''' Hands base-class code the nested FilterArguments, so filters it builds are bound to this
   ''' table and start with the default DeletedDate parameter that the nested constructor adds.
   ''' </summary>
   Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments

       Return New FilterArguments
   End Function

   ''' <summary>
   ''' Maps a property name to the column that filter expressions must use. The property ProductId
   ''' matches through DISPLAY_FIELDNAME, whose value is "ProductId", and "ID" maps to the primary
   ''' key through FieldNames.Id. For example, a member named Quantity yields "Quantity". Any name
   ''' not listed, such as Product or SubProduct, throws NotSupportedException, so any new
   ''' filterable property needs its own Case here.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
       Dim sFieldName As String
       Select Case m.Name
           Case "ID"
               sFieldName = FieldNames.Id
           Case DISPLAY_FIELDNAME
               sFieldName = FieldNames.ProductId
           Case "SubProductId"
               sFieldName = FieldNames.SubProductId 
           Case "Quantity"
               sFieldName = FieldNames.Quantity 
           Case "DeletedDate"
               sFieldName = FieldNames.DeletedDate
           Case "CreatedDateTime"
               sFieldName = FieldNames.CreatedDateTime 
           Case "ConcurTimeStamp"
               sFieldName = FieldNames.ConcurTimeStamp
           Case Else
               Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
       End Select
       Return sFieldName
   End Function

#Region "Implement Base Class MustOverride Properties Methods"
   ''' <summary>
   ''' Returns False; the meaning of this flag is left to whatever reads it.
   ''' </summary>
   Public Overrides ReadOnly Property GenericUIEnabled As Boolean
       Get
           Return False
       End Get
   End Property

   Public Overrides Function ToString() As String
       ' Same text as UniqueDescription, so a record with ProductId 12 prints as "12".
       Return Me.UniqueDescription
   End Function

   Public Overrides ReadOnly Property UniqueDescription As String
       Get
           ' The builder starts empty, so the separator branch is skipped and the result is only
           ' the ProductId number as text.
           Dim sReturn As New System.Text.StringBuilder
           If sReturn.Length > 0 Then
               sReturn.Append(", ")
           End If
           sReturn.Append(Me.ProductId.ToString)
           Return sReturn.ToString
       End Get
   End Property

   Public Overrides ReadOnly Property FindMember As String
       Get
           ' An empty string is returned for the find member.
           Return ""
       End Get
   End Property

   Public Overrides ReadOnly Property PrimaryKeyFieldName As String
       Get
           ' Both the key and the value member point at the identity column, ProductBreakdownId.
           Return FieldNames.ProductBreakdownId
       End Get
   End Property

   Public Overrides ReadOnly Property ValueMember As String
       Get
           Return FieldNames.ProductBreakdownId
       End Get
   End Property

   Public Overrides ReadOnly Property DisplayMember As String
       Get
           ' Lists and combos show the ProductId column as the display text.
           Return FieldNames.ProductId
       End Get
   End Property

   Public Overrides ReadOnly Property TableName As String
       Get
           Return TABLE_NAME
       End Get
   End Property

   Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
       Get
           Return MyBase.ObjectHasBeenUpdated
       End Get
   End Property

   Public Overrides Property ID() As Object
       Get
           ' A new or cleared row holds DBNull in the key column, and this getter reports that as
           ' 0, which is the value OpenRecord and DeleteRecord treat as "no id".
           If IsDBNull(mDataRow.Item(FieldNames.ProductBreakdownId)) Then
               Return 0
           Else
               Return mDataRow.Item(FieldNames.ProductBreakdownId)
           End If
       End Get
       Set(ByVal Value As Object)
           ' Nothing and DBNull both store DBNull, so reading ID straight afterwards returns 0.
           If Value Is Nothing OrElse IsDBNull(Value) Then
               mDataRow.Item(FieldNames.ProductBreakdownId) = System.DBNull.Value
           Else
               mDataRow.Item(FieldNames.ProductBreakdownId) = Value
           End If
       End Set
   End Property

#End Region

#Region "Properties"
   ''' <summary>
   ''' Also used as the Case label in GetPropertysFieldName, so the ProductId property and its
   ''' filter mapping always refer to the same column.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME As String = FieldNames.ProductId

   <System.ComponentModel.DisplayName("Product")> _
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ProductId)> _
   <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Product is required")> _
   <System.ComponentModel.DataAnnotations.UIHint("DDLProducts")> _
   <Torvovia.Interfaces.RadListFilter(True, 0)> _
   Public Property ProductId As Integer
       Get
           ' CInt on a DBNull cell throws InvalidCastException, so this getter depends on the
           ' column default of -1 or on a loaded value being present.
           Return CInt(mDataRow.Item(DISPLAY_FIELDNAME))
       End Get
       Set(ByVal Value As Integer)
           mDataRow.Item(DISPLAY_FIELDNAME) = Value
       End Set
   End Property

   ''' <summary>
   ''' Cache for the Product property; it is reused for as long as its ID matches ProductId.
   ''' </summary>
   Private _product As Product
   Public ReadOnly Property Product As Product
       Get
           ' The first read creates a blank Product on the same system arguments and transaction,
           ' so the lookup below shares this object's database work.
           If _product Is Nothing Then
               _product = New Product(mSysArgs, mDbTransaction)
               _product.AddNew()
           End If
           With _product
               ' Reloads only when the cached product's ID differs from ProductId. For example,
               ' with ProductId 7 and a cached ID of 0, OpenRecord(7) runs. A ProductId of -1, the
               ' column default, gives a blank product and no database read.
               If CInt(.ID) <> ProductId Then
                   If ProductId = -1 Then
                       .AddNew()
                   Else
                       Dim oReturn = .OpenRecord(ProductId)
                       If oReturn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                           ' The cache is cleared before throwing, so the next read starts again
                           ' from a new blank Product.
                           _product = Nothing
                           Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oReturn.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _product
       End Get
   End Property

   <System.ComponentModel.DisplayName("Sub Product")> _
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.SubProductId)> _
   <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Sub Product is required")> _
   <System.ComponentModel.DataAnnotations.UIHint("DDLProducts")> _
   <Torvovia.Interfaces.RadListFilter(True, 0)> _
   Public Property SubProductId As Integer
       Get
           Return CInt(mDataRow.Item(FieldNames.SubProductId))
       End Get
       Set(ByVal Value As Integer)
           mDataRow.Item(FieldNames.SubProductId) = Value
       End Set
   End Property

   ''' <summary>
   ''' Cache for SubProduct, kept in step with SubProductId by the same rules as the Product cache.
   ''' </summary>
   Private _subProduct As Product
   Public ReadOnly Property SubProduct As Product
       Get
           If _subProduct Is Nothing Then
               _subProduct = New Product(mSysArgs, mDbTransaction)
               _subProduct.AddNew()
           End If
           With _subProduct
               ' Same reload rule as Product: it reads only on a mismatch, and -1 yields a blank
               ' product. A failed open clears the cache and throws ApplicationException.
               If CInt(.ID) <> SubProductId Then
                   If SubProductId = -1 Then
                       .AddNew()
                   Else
                       Dim oReturn = .OpenRecord(SubProductId)
                       If oReturn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                           _subProduct = Nothing
                           Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & oReturn.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _subProduct
       End Get
   End Property

   <System.ComponentModel.DisplayName("Quantity")> _
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.Quantity)> _
   <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Quantity is required")> _
   Public Property Quantity As Integer
       Get
           Return CInt(mDataRow.Item(FieldNames.Quantity))
       End Get
       Set(ByVal Value As Integer)
           mDataRow.Item(FieldNames.Quantity) = Value
       End Set
   End Property

   <System.ComponentModel.DisplayName("Deleted Date")> _
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)> _
   <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public Property DeletedDate As Date
       Get
           Return CDate(mDataRow.Item(FieldNames.DeletedDate))
       End Get
       Set(ByVal Value As Date)
           ' Date.MinValue, the value a Date holds when it is Nothing, is stored as
           ' EmptyDateValue, so both mean "not deleted".
           If Value = Date.MinValue Then
               Value = Torvovia.Interfaces.Constants.EmptyDateValue
           End If
           ' Any other date marks the in-memory record as deleted. Assigning EmptyDateValue, as
           ' ReActivateRecord does, clears that flag again.
           Me.RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
           mDataRow.Item(FieldNames.DeletedDate) = Value
       End Set
   End Property

   <System.ComponentModel.DisplayName("Created Date Time")> _
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)> _
       <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
   Public ReadOnly Property CreatedDateTime As Date
       Get
           ' A DBNull cell is returned as Nothing, which for a Date is Date.MinValue.
           If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
               Return Nothing
           Else
               Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
           End If
       End Get
   End Property

   <System.ComponentModel.DisplayName("Concur Time Stamp")> _
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)> _
   <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")> _
   Public Overrides Property ConcurTimeStamp() As Byte()
       Get
           ' The row-version bytes come back from each save and are compared in the UPDATE WHERE
           ' clause and in IsTimeStampCurrent, so this value must hold what the database last
           ' returned.
           If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
               Return Nothing
           Else
               Return DirectCast(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
           End If
       End Get
       Set(ByVal Value As Byte())
           mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
       End Set
   End Property
#End Region

#Region "Public Overridable Methods"

   Public Overrides Sub AddNew()
       ' OldId 0 together with mbIsNew makes the next SaveRecord build an INSERT rather than an
       ' UPDATE.
       mbIsNew = True
       Me.OldId = 0
       Me.RecordIsDeleted = False
       mDataRow = CreateDataRow()
       ' The creation time comes from the local clock. CreatedDateTime is not among the INSERT
       ' columns, so this value is only held in the in-memory row.
       mDataRow.Item(FieldNames.CreatedDateTime) = Now()
       ' Starts the record as not deleted, the same value the DeletedDate column defaults to.
       mDataRow.Item(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
   End Sub

   ''' <summary>
   ''' Keeps every field value but zeroes the key and marks the record new, so the next save inserts
   ''' a copy. On insert the timestamp parameter is output only, so the copied row version is not
   ''' sent.
   ''' </summary>
   Public Overrides Sub Clone()
       mbIsNew = True
       Me.OldId = 0
       mDataRow.Item("ProductBreakdownId") = 0
   End Sub

   Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
       Return MyBase.RecordExists(filterArgs)
   End Function

   Public Overrides Function RecordExists(value As Object) As Boolean
       ' A DBNull id cannot match a row, so False is returned without a query; other values go
       ' through CInt, which throws for text that is not numeric.
       If IsDBNull(value) Then Return False
       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           .Id("=") = CInt(value)
       End With
       Return RecordExists(filterArgs)
   End Function

   Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
       ' A throwaway instance supplies a blank row from a freshly built table, so the base
       ' overload gets this table's column defaults (0, -1, EmptyDateValue) alongside the caller's
       ' row and the column list.
       Dim dummy As New ProductBreakdown(mSysArgs, mDbTransaction)
       Dim newDataRow As System.Data.DataRow = dummy.mDataTable.NewRow
       Me.InitDataRow(dataRow, newDataRow, FieldNames.ToArray)
   End Sub

   Public Overloads Function GetIdByCode(value As String) As Integer
       ' Asks the base class for the id by code and requests it as Integer.
       Return MyBase.GetIdByCode(Of Integer)(value)
   End Function

   Public Overrides Function GetFieldNames() As String()
       Return FieldNames.ToArray
   End Function

   Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
       ' CInt(Nothing) is also 0 in Visual Basic, so a missing id gets InvalidParameters without
       ' touching the database. DeleteRecord relies on this for zero ids that are not boxed
       ' Integers.
       If CInt(value) = 0 Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidParameters, "Unable to open record where Id has not been specified.")
       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           .Id("=") = CInt(value)
       End With
       Return Me.OpenRecordByFilterArguments(filterArgs)
   End Function

   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
       Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function

   Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
       Return MyBase.SaveRecord()
   End Function

   Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
       Dim oReturn As New Torvovia.Core.MethodResult
       ' The action is fixed before saving because mbIsNew is cleared after a successful insert.
       ' Broadcast and the audit must still report Insert.
       Dim action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction = IIf(mbIsNew, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update)
       ' WCF and WebApi clients let the provider validate and persist, and only the broadcast
       ' happens here. Every other client type runs the local validate, execute and read-back
       ' sequence.
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oReturn.ErrorMessage) Then
                   If broadCastEvents Then Broadcast(action, Me.ID)
                   oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
               Else
                   oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataError
               End If
               Return oReturn

           Case Else
               ' Cleared on entry and set again only on a concurrency violation, so after each
               ' call it describes that save alone.
               Me.ReOpenRequired = False
               Dim listValidateFieldErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)
               ' Step 1 - Validate the record
               listValidateFieldErrors = Me.ValidateRecord()

               ' Step 2 - Validate the record using the database
               Me.ValidateRecordUsingDatabase(listValidateFieldErrors)
               ' Validation errors stop the save before any SQL runs. A stale row version counts
               ' as one of these errors even when nothing has changed.
               If listValidateFieldErrors.Count > 0 Then
                   Return New Torvovia.Core.MethodResult(listValidateFieldErrors)
               Else
                   ' An unchanged, valid record reports OK with no database round trip, and
                   ' mbIsNew and OldId are left as they were.
                   If Not Me.HasChanges Then
                       Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                   End If

                   ' Step 3 - Execute the update statement.
                   Try
                       ' mbIsNew is passed as the insert flag, so the command text and the
                       ' parameter directions agree.
                       Dim dbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                       ' The UPDATE matches on both id and row version, so a row changed or
                       ' removed elsewhere affects zero rows. ReOpenRequired then tells the caller
                       ' to reload before retrying.
                       If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then ' Concurrency Violation
                           Me.ReOpenRequired = True
                           Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ConcurrencyViolation)
                       End If
                       ' Save the return id if the parameter name was defined.
                       If mbIsNew Then mDataRow.Item(FieldNames.ProductBreakdownId) = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                       ' The literal is never empty, so after every successful save the row
                       ' version is copied from the output parameter; the next UPDATE and
                       ' IsTimeStampCurrent depend on that copy.
                       If "ConcurTimeStamp".Length > 0 Then mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                       Me.SaveRecordAudit(action)
                       ' AcceptChanges runs only after the audit, so the audit still sees the
                       ' row's pending edits.
                       mDataRow.AcceptChanges()
                       If broadCastEvents Then Broadcast(action, Me.ID)
                       ' OldId must take the saved id before the next save, because
                       ' CreateUpdateDbCommand uses OldId for @WhereId.
                       Me.OldId = Me.ID
                       mbIsNew = False
                       oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK

                   Catch ex As System.Exception
                       ' Any exception during execute, read-back, audit or broadcast ends up here.
                       ' Steps that completed before the failure, such as the audit, are not
                       ' rolled back by this method.
                       oReturn = New Torvovia.Core.MethodResult("Error Saving Product Breakdown", ex)
                   End Try
                   Return oReturn
               End If
       End Select
   End Function

   ''' <summary>
   ''' Synchronises the links between one parent product (parentId) and the sub products in two
   ''' lists. Each checked id gets a link row if none exists, and each unchecked id has its existing
   ''' rows deleted. The first failing save or delete is returned at once, and rows already written
   ''' stay as they are.
   ''' </summary>
   Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               Dim oReturn As New Torvovia.Core.MethodResult
               If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oReturn.ErrorMessage) Then
                   oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
               Else
                   oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataError
               End If
               Return oReturn
           Case Else
               ' CInt converts the parent id once, so every filter below compares ProductId with
               ' the same integer.
               Dim filterParentId = CInt(parentId)
               Dim filterArgs As New FilterArguments
               With filterArgs
                   Dim myCheckedValue As Integer, x As Integer
                   For x = 0 To checkedValues.Length - 1
                       myCheckedValue = CInt(checkedValues(x)) ' do not want to perform anything in the with block which relates to the argument values passed in
                       ' The same filter object is reused in each pass, so it is cleared before
                       ' the pair of conditions for that sub product is set.
                       .ClearFilterParameters()
                       .ProductId("=") = filterParentId
                       .SubProductId("=") = myCheckedValue
                       If Not Me.RecordExists(filterArgs) Then
                           ' Record is Not in database, so we need to add it.
                           Me.AddNew()
                           Me.ProductId = filterParentId
                           Me.SubProductId = myCheckedValue
                           ' Saved without broadcasting; the method reports only its overall
                           ' result.
                           Dim oResult = Me.SaveRecord(False)
                           If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return oResult
                       End If
                   Next
                   Dim myUnCheckedValue As Integer
                   For x = 0 To unCheckedValues.Length - 1
                       myUnCheckedValue = CInt(unCheckedValues(x)) ' do not want to perform anything in the with block which relates to the argument values passed in
                       .ClearFilterParameters()
                       .ProductId("=") = filterParentId
                       .SubProductId("=") = myUnCheckedValue
                       If Me.RecordExists(filterArgs) Then
                           ' EnforceDelete is set before the delete and stays set on this instance
                           ' for later deletes too.
                           EnforceDelete = True
                           Dim oResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                           If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return oResult
                       End If
                   Next
               End With
               Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
       End Select
   End Function

   Public Overrides ReadOnly Property HasChanges As Boolean
       Get
           Return MyBase.HasChanges
       End Get
   End Property

#End Region

#Region "Database Communication methods"

   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
       Dim myDbCommand As System.Data.Common.DbCommand
       ' The choice between INSERT and UPDATE follows mbIsNew. The bIsInsert argument only decides
       ' the timestamp parameter's direction further down.
       If mbIsNew Then myDbCommand = Me.CreateInsertDbCommand(myDb) Else myDbCommand = Me.CreateUpdateDbCommand(myDb)
       ' Parameters are added after the command text is built, with names matching the @
       ' placeholders in that text.
       Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
       Return myDbCommand
   End Function

   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
       Dim oStringBuilder As New System.Text.StringBuilder
       ' Produces text like "INSERT INTO [dbo].[ProductBreakdown](ProductId, SubProductId,
       ' Quantity, DeletedDate) VALUES( @ProductId, ...)". The key and CreatedDateTime are not
       ' supplied, and the key is read back through SCOPE_IDENTITY.
       oStringBuilder.Append("INSERT INTO [dbo].[ProductBreakdown](")
       oStringBuilder.Append(FieldNames.ProductId)
       oStringBuilder.Append(", ")
       oStringBuilder.Append(FieldNames.SubProductId)
       oStringBuilder.Append(", ")
       oStringBuilder.Append(FieldNames.Quantity)
       oStringBuilder.Append(", ")
       oStringBuilder.Append(FieldNames.DeletedDate)
       oStringBuilder.Append(") VALUES(")
       oStringBuilder.Append(" @" & FieldNames.ProductId)
       oStringBuilder.Append(", @" & FieldNames.SubProductId)
       oStringBuilder.Append(", @" & FieldNames.Quantity)
       oStringBuilder.Append(", @" & FieldNames.DeletedDate)
       ' The second statement reads the new key and that row's fresh row version into the output
       ' parameters @ReturnId and @ConcurTimeStamp, which SaveRecord copies into mDataRow.
       oStringBuilder.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductBreakdown] WHERE ProductBreakdownId= SCOPE_IDENTITY()")
       Return myDb.GetSqlStringCommand(oStringBuilder.ToString)
   End Function

   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
       Dim oStringBuilder As New System.Text.StringBuilder
       oStringBuilder.Append("UPDATE [dbo].[ProductBreakdown] SET ")
       ' The SET list comes from SaveRecordUpdateSQLGet; its parameter names have to match those
       ' added in SaveRecordDbCommandCreateAddParameters.
       oStringBuilder.Append(Me.SaveRecordUpdateSQLGet())
       ' Row version in the WHERE clause gives optimistic concurrency. If the database holds
       ' different bytes, no row is updated and SaveRecord returns ConcurrencyViolation.
       oStringBuilder.Append(" WHERE ProductBreakdownId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
       ' @ReturnId echoes the id, and the fresh row version is read back, so the insert and update
       ' paths fill the same output parameters.
       oStringBuilder.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProductBreakdown] WHERE ProductBreakdownId=@WhereId")
       Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(oStringBuilder.ToString)
       ' @WhereId uses OldId, the id the record was loaded or last saved under, rather than the
       ' current ID value.
       myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)
       Return myDbCommand
   End Function

   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

       myDb.AddInParameter(myDbCommand, FieldNames.ProductId, System.Data.DbType.Int32, ProductId)
       myDb.AddInParameter(myDbCommand, FieldNames.SubProductId, System.Data.DbType.Int32, SubProductId)
       myDb.AddInParameter(myDbCommand, FieldNames.Quantity, System.Data.DbType.Int32, Quantity)
       myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, System.Data.DbType.DateTime, DeletedDate)
       ' The DirectCast to SqlCommand means this only works with the SQL Server client; any other
       ' command type throws InvalidCastException. The parameter is a 14-byte binary.
       Dim ConcurTimeStampParm As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
       If bIsInsert Then
           ' On insert the database supplies the row version, so nothing is sent. On update the
           ' current bytes go in for the WHERE comparison and the new ones come back in the same
           ' parameter.
           ConcurTimeStampParm.Direction = System.Data.ParameterDirection.Output
       Else
           ConcurTimeStampParm.Direction = System.Data.ParameterDirection.InputOutput
           ConcurTimeStampParm.Value = Me.ConcurTimeStamp
       End If
       ' Filled by the SELECT after either statement and read by SaveRecord only when the record
       ' was new.
       myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
   End Sub
#End Region

#Region "Data Validation Methods"

   ''' <summary>
   ''' Zero, or the -1 column default for the ids, is treated as unspecified. Any other value
   ''' passes these checks.
   ''' </summary>
   Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
       Dim listFieldErrors As New List(Of Torvovia.Interfaces.IValidateRecordResult)
       ' For example, a new row whose ProductId is still the -1 default fails here, as does one
       ' explicitly set to 0.
       If Me.ProductId = 0 OrElse Me.ProductId = -1 Then
           listFieldErrors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ProductId, "Product must be specified."))
       End If
       If Me.SubProductId = 0 OrElse Me.SubProductId = -1 Then
           listFieldErrors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.SubProductId, "Sub Product must be specified."))
       End If
       ' Only zero is rejected, so a negative quantity such as -3 passes these checks.
       If Me.Quantity = 0 Then
           listFieldErrors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.Quantity, "Quantity must be specified."))
       End If
       Return listFieldErrors
   End Function
   ''' <summary>
   ''' Overridable hook that SaveRecord calls after ValidateRecord. Here it adds one error, keyed to
   ''' ConcurTimeStamp, when the stored row version no longer matches.
   ''' </summary>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult))
       If Me.IsTimeStampCurrent = False Then errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
   End Sub

Public Overrides Function IsTimeStampCurrent() As Boolean
       ' The literal is never empty, so the check always goes on to the database comparison below.
       If "ConcurTimeStamp".Length = 0 Then Return True
       Dim filterArgs As New FilterArguments
	With filterArgs
           .ClearFilterParameters()
           ' Matches the row by OldId and the in-memory row version, and the base overload decides
           ' from that filter whether the row is current.
           .Id("=") = CInt(Me.OldId)
           .ConcurTimeStamp("=") = Me.ConcurTimeStamp
	End With
	Return Me.IsTimeStampCurrent(filterArgs)
End Function

#End Region

#Region "Delete Methods"

   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
       ' Only a boxed Integer 0 equals 0 here. A zero of another type, such as Long, passes this
       ' check, and locally OpenRecord's CInt test then returns InvalidParameters. Nothing throws
       ' NullReferenceException at this call.
       If value.Equals(0) Then
           Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidParameters, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductBreakdownId has not been specified.")
       End If
       Dim methodResult As Torvovia.Interfaces.IMethodResult
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               methodResult = New Torvovia.Core.MethodResult
               ' The provider receives EnforceDelete and ignoreWarnings and does the checks
               ' itself; only the broadcast runs here.
               If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                   If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                   methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
               Else
                   methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.DataError
               End If
               Return methodResult
           Case Else
               Try
                   methodResult = Me.OpenRecord(value)
                   ' An opened record whose DeletedDate is already earlier than the server date is
                   ' reported as deleted with no further work, unless EnforceDelete was set
                   ' beforehand.
                   If methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK AndAlso (Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (Not Me.EnforceDelete) Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
                   ' Past this point the delete is enforced, and the flag stays set on the
                   ' instance, so GetDeleteFilterArguments and later calls see it.
                   Me.EnforceDelete = True
                   ' A failed open is checked only after the early exit above, so a missing id
                   ' returns the OpenRecord result, such as InvalidParameters for zero.
                   If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return methodResult
                   ' Warnings are always ignored here, whatever the caller passed for
                   ' ignoreWarnings.
                   methodResult = Me.DeleteRecordOK(value, True)
                   If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return methodResult

                   ' Delete any child records for this ProductBreakdown.
                   methodResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                   If methodResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Return methodResult

                   Dim filterArgs As New FilterArguments
                   With filterArgs
                       .ClearFilterParameters()
                       .Id("=") = CInt(value)
                   End With
                   ' The delete command is built by the base class from a filter holding only the
                   ' id condition; the rows it affects are not checked.
                   Using dbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                       Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                   End Using
                   ' The record is marked deleted and the audit written only after the command has
                   ' run without throwing.
                   Me.RecordIsDeleted = True
                   Me.DeleteRecordAudit()
                   If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
                   Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
               Catch ex As System.Exception
                   If TypeOf ex Is System.Data.SqlClient.SqlException Then
                       Dim sqlEx = DirectCast(ex, System.Data.SqlClient.SqlException)
                       ' SQL Server error number 547 is turned into the framework's foreign-key
                       ' message; every other failure gets the generic text with the exception
                       ' attached.
                       If sqlEx.Number = 547 Then
                           Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                       End If
                   End If
                   Return New Torvovia.Core.MethodResult("Error Deleting 'Product Breakdown' Record: " & ex.Message, ex)
               End Try
       End Select
   End Function

   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
       Dim oReturn As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidParameters)
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               ' The provider fills the error and warning messages and decides the outcome; a
               ' refusal is reported as InvalidParameters.
               If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oReturn.ErrorMessage, oReturn.WarningMessage, ignoreWarnings) Then
                   oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
               Else
                   oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.InvalidParameters
               End If
               Return oReturn
           Case Else
               Dim ClassName = Me.ClassNameAsWords
               ' Locally nothing fills these messages before the checks, so the result depends on
               ' what the MethodResult constructor leaves in them. With ignoreWarnings the method
               ' returns a fresh OK straight away.
               If Len(oReturn.ErrorMessage) > 0 Then
                   Return oReturn
               ElseIf ignoreWarnings Then
                   Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
               ElseIf Len(oReturn.WarningMessage) > 0 Then
                   Return oReturn
               Else
                   oReturn.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                   Return oReturn
               End If
       End Select
   End Function

   Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
       ' Hands the base routine a new instance built from the system arguments alone, without this
       ' object's transaction.
       Return DeleteRecordsByIds(New ProductBreakdown(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

   Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
       Dim filterArgs As New FilterArguments
       ' Uses a filter holding only its constructor's default DeletedDate parameter, with no
       ' broadcast and warnings not ignored.
       Return Me.DeleteRecordsByFilterArguments(filterArgs, False, False)
   End Function

   Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
       Try
           ' No child tables are handled for this class, so the result is always OK.
           Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK)
       Catch ex As System.Exception
           Return New Torvovia.Core.MethodResult("Error deleting child records for Product Breakdown", ex)
       End Try
   End Function

   Private Function GetDeleteFilterArguments() As FilterArguments
       Dim filterArgs As New FilterArguments
       ' When EnforceDelete is set, ClearFilterParameters runs over the default DeletedDate
       ' parameter the constructor added, before the caller adds its own condition.
       If EnforceDelete Then filterArgs.ClearFilterParameters()
       Return filterArgs
   End Function

   Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
       Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
       ' Targets every link row with this ProductId; DeleteRecordsBySubProductId below does the
       ' same for SubProductId.
       filterArgs.ProductId("=") = value
       Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function
   Public Function DeleteRecordsBySubProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
       Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
       filterArgs.SubProductId("=") = value
       Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

   Public Overrides Sub ReActivateRecord(ByVal value As Object)
       ' The column name constant is never empty, so reactivation always runs.
       If Not FieldNames.DeletedDate.Length = 0 Then
           ' A separate instance does the reopen and save, so this object's own row and state are
           ' left untouched.
           Dim oData As New ProductBreakdown(mSysArgs, mDbTransaction)
           Dim oReturn = oData.OpenRecord(value)
           If oReturn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New System.ApplicationException(oReturn.ErrorMessage)
           ' One minute is taken off the old deletion time before it is passed on. For example, a
           ' deletion at 10:30 gives 10:29 to ReActivateChildRecords.
           Dim originalDeletedDate = oData.DeletedDate.AddMinutes(-1)
           ' The DeletedDate setter also clears RecordIsDeleted when given EmptyDateValue.
           oData.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
           oReturn = oData.SaveRecord()
           ' Failures to open or to save are raised as ApplicationException carrying the provider
           ' or database message.
           If oReturn.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then Throw New System.ApplicationException(oReturn.ErrorMessage)
           ReActivateChildRecords(value, originalDeletedDate)
       End If
   End Sub

   ''' <summary>
   ''' No child records to reactivate for this class; the body is empty.
   ''' </summary>
   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As System.DateTime)
   End Sub




#End Region

#Region "List Methods"

   Public Function ProductBreakdowns() As System.Linq.IQueryable(Of ProductBreakdown)
       ' The new filter keeps its default DeletedDate parameter.
       Return ProductBreakdowns(New ProductBreakdown.FilterArguments)
   End Function

   Private Function ProductBreakdowns(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of ProductBreakdown)
       Dim sData As New Generic.List(Of ProductBreakdown)
       Dim myDataTable As System.Data.DataTable
       Dim sSelect As String = FieldNames.OpenRecordSelect
       Dim sOrderBy As String = String.Empty
       ' Uses the full OpenRecordSelect column list with an empty ORDER BY, so rows come back in
       ' whatever order the database returns them.
       Using myDbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
           myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
       End Using
       Dim sDataRow As ProductBreakdown
       For Each myDataRow As System.Data.DataRow In myDataTable.Rows
           sDataRow = New ProductBreakdown(mSysArgs, mDbTransaction)
           ' Each row becomes its own object sharing this instance's system arguments and
           ' transaction, so later saves through those objects join the same transaction.
           sDataRow.OpenRecordByDataRow(myDataRow)
           sData.Add(sDataRow)
       Next
       ' The list is materialised first, so LINQ operators on the result run in memory over an
       ' array and do not query the database.
       Return sData.ToArray.AsQueryable
   End Function

   Public Overrides Function ListAsDataTable() As System.Data.DataTable
       Return Me.ListAsDataTable(New FilterArguments)
   End Function

   Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
           Case Else
               Dim sSelect, sOrderBy, sGroupBy As String
               ' Visual Basic compares a Nothing string as equal to "", so both select the default
               ' SQL; any other value throws.
               Select Case filterArgs.OptionalStringArgument
                   Case ""
                       sSelect = LIST_SQL
                       sOrderBy = LIST_SQL_ORDER_BY
                       sGroupBy = ""
                   Case Else
                       Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
               End Select
               Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
               Using myDbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
                   Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
               End Using
       End Select
   End Function

   Public Overrides Function FetchListForComboControl() As System.Data.DataTable
       Return Me.FetchListForComboControl(New FilterArguments)
   End Function

   Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
       Dim sSelect, sOrderBy, sGroupBy As String
       Select Case filterArgs.OptionalStringArgument
           Case ""
               sGroupBy = ""
               sOrderBy = ""
               ' LEFT OUTER JOIN keeps link rows whose product is missing; their Product column
               ' comes back as NULL.
               sSelect = "SELECT " & _
                   " [dbo].[ProductBreakdown].ProductBreakdownId As [ID], " & _
                   "[dbo].[Product].ProductDescription AS [Product]" & _
                   " FROM [dbo].[ProductBreakdown] " & _
                   " LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ProductBreakdown].ProductId = [dbo].[Product].ProductId"
               ' The empty ORDER BY set above is replaced here, so combo entries always sort by
               ' product description.
               sOrderBy = " ORDER BY dbo.Product.ProductDescription ASC"
           Case Else
               Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
       End Select
       Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
       ' This local branch does not check the client type; the base overload receives the SELECT,
       ' WHERE, ORDER BY and GROUP BY parts.
       Return Me.FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupBy)
   End Function

   Public Overridable Overloads Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
       ' The list of fields to test is empty, and GetMappedFieldNames maps it before the in-table
       ' uniqueness check.
       Dim fields As String() = New String() {}
       Dim testFields As String() = Me.GetMappedFieldNames(fields)
       Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, testFields)
   End Function

   Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
       Dim sOrderBy As String = String.Empty
       ' Passes an empty ORDER BY, so result order is left to the database.
       Return FetchList(filterArgs, sOrderBy)
   End Function

   Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
       ' A missing filter is replaced by a new one, which carries the default DeletedDate
       ' parameter.
       If filterArgs Is Nothing Then filterArgs = New FilterArguments
       Dim sGroupBy As String
       Dim sSelect As String
       Select Case filterArgs.OptionalStringArgument
           Case ""
               ' Product is joined twice, the second time as Product_1 for the sub product's
               ' description. The INNER JOINs drop any link whose product or sub product row is
               ' missing, unlike the combo list.
               sSelect = "SELECT " & _
                   "[dbo].[ProductBreakdown].ProductBreakdownId AS [ID], " & _
                   "[dbo].[Product].ProductId, " & _
                   "[dbo].[Product].ProductDescription AS [Product], " & _
                   "Product_1.ProductDescription AS [Sub Product], " & _
                   "[dbo].[ProductBreakdown].Quantity AS [Quantity], " & _
                   "[dbo].[ProductBreakdown].DeletedDate AS [Deleted Date], " & _
                   "[dbo].[ProductBreakdown].ConcurTimeStamp AS [Concur Time Stamp] " & _
                   "FROM [dbo].[ProductBreakdown]  " & _
                   "INNER JOIN dbo.[Product] ON [dbo].[ProductBreakdown].[ProductId] = dbo.[Product].[ProductId] " & _
                   "INNER JOIN dbo.[Product] AS Product_1 ON [dbo].[ProductBreakdown].[SubProductId] = Product_1.[ProductId]"
               sGroupBy = ""
               ' This assignment replaces the identical text above, so the final SELECT is the one
               ' passed on below.
               sSelect = "SELECT " & _
                   "[dbo].[ProductBreakdown].ProductBreakdownId AS [ID], " & _
                   "[dbo].[Product].ProductId, " & _
                   "[dbo].[Product].ProductDescription AS [Product], " & _
                   "Product_1.ProductDescription AS [Sub Product], " & _
                   "[dbo].[ProductBreakdown].Quantity AS [Quantity], " & _
                   "[dbo].[ProductBreakdown].DeletedDate AS [Deleted Date], " & _
                   "[dbo].[ProductBreakdown].ConcurTimeStamp AS [Concur Time Stamp] " & _
                   "FROM [dbo].[ProductBreakdown]  " & _
                   "INNER JOIN dbo.[Product] ON [dbo].[ProductBreakdown].[ProductId] = dbo.[Product].[ProductId] " & _
                   "INNER JOIN dbo.[Product] AS Product_1 ON [dbo].[ProductBreakdown].[SubProductId] = Product_1.[ProductId]"
           Case Else
               Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
       End Select
       Dim sWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

       Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sGroupBy)
   End Function

   Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
           Case Else
               ' No fetch names are supported locally, so any name throws SystemException naming
               ' the fetch and this type.
               Select Case fetchName
                   Case Else
                       Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
               End Select
       End Select
   End Function

   Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
           Case Else
               ' No method names are supported locally, so the call returns False and explains why
               ' in errmsg.
               Select Case methodName
                   Case Else
                       errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                       Return False
               End Select
       End Select
   End Function

   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
       Select Case mSysArgs.ClientType
           Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WCF, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WebApi
               Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
           Case Else
               ' Same as the string overload: locally every fetch name is rejected with False and
               ' an error message.
               Select Case fetchName
                   Case Else
                       errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                       Return False
               End Select
       End Select
   End Function
   Public Function ListAsProductBreakdowns() As Generic.List(Of ProductBreakdown)
       ' Passes Nothing as the filter, so no FilterArguments and no default DeletedDate condition
       ' are supplied.
       Return ListAsProductBreakdowns(Nothing)
   End Function

   ''' <summary>
   ''' This method returns a list of ProductBreakdown objects. The method has been made private as the filter argments
   ''' must be a FilterArguments returned from the CreateInstanceOfFilterArguments procedure.
   ''' </summary>
   Private Function ListAsProductBreakdowns(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Generic.List(Of ProductBreakdown)
       Dim sData As New Generic.List(Of ProductBreakdown)
       Dim myDataTable As System.Data.DataTable
       Dim sSelect As String = FieldNames.OpenRecordSelect
       Dim sOrderBy As String = String.Empty
       ' Same query and row-to-object loop as ProductBreakdowns, but a List is returned instead of
       ' a queryable array.
       Using myDbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
           myDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
       End Using
       Dim sDataRow As ProductBreakdown
       For Each myDataRow As System.Data.DataRow In myDataTable.Rows
           sDataRow = New ProductBreakdown(mSysArgs, mDbTransaction)
           sDataRow.OpenRecordByDataRow(myDataRow)
           sData.Add(sDataRow)
       Next
       Return sData
   End Function

   Public Function ProductBreakdownsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductBreakdown)
       Dim filterArgs As New ProductBreakdown.FilterArguments
       ' Only rows whose DeletedDate is on or after the given date are returned, so the caller's
       ' date decides which soft-deleted rows are included.
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.ProductId("=") = value
       Return Me.ProductBreakdowns(filterArgs)
   End Function
   Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
       ' Same ProductId and DeletedDate filter as above, sent through ListAsDataTable, which uses
       ' the provider for WCF or WebApi clients.
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.ProductId("=") = value
       Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsProductBreakdownsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Generic.List(Of ProductBreakdown)
       ' Same filter as above, returned as a list of loaded ProductBreakdown objects.
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.ProductId("=") = value
       Return Me.ListAsProductBreakdowns(filterArgs)
   End Function
   Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
       ' Same filter as above, returned in the combo shape of ID and product description.
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.ProductId("=") = value
       Return Me.FetchListForComboControl(filterArgs)
   End Function

   Public Function ProductBreakdownsBySubProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ProductBreakdown)
       ' Same pattern as the ProductId helpers, with the sub product column as the equality
       ' condition.
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.SubProductId("=") = value
       Return Me.ProductBreakdowns(filterArgs)
   End Function
   Public Function ListAsDataTableBySubProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.SubProductId("=") = value
       Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsProductBreakdownsBySubProductId(ByVal value As Integer, ByVal deletedDate As Date) As Generic.List(Of ProductBreakdown)
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.SubProductId("=") = value
       Return Me.ListAsProductBreakdowns(filterArgs)
   End Function
   Public Function FetchListForComboControlBySubProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.SubProductId("=") = value
       Return Me.FetchListForComboControl(filterArgs)
   End Function
   Public Function ProductBreakdownsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of ProductBreakdown)
       ' Filters on DeletedDate alone, keeping rows deleted on or after the given date.
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return Me.ProductBreakdowns(filterArgs)
   End Function
   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsProductBreakdownsByDeletedDate(ByVal value As Date) As Generic.List(Of ProductBreakdown)
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return Me.ListAsProductBreakdowns(filterArgs)
   End Function
   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return Me.FetchListForComboControl(filterArgs)
   End Function


   Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
       ' Counts with the same ProductId and DeletedDate conditions the list helpers use, so counts
       ' and lists agree for the same arguments.
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.ProductId("=") = value
       Return Me.RecordCount(filterArgs)
   End Function

   Public Function RecordCountBySubProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
       ' Counts with the same SubProductId and DeletedDate conditions as the list helpers above.
       Dim filterArgs As New ProductBreakdown.FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.SubProductId("=") = value
       Return Me.RecordCount(filterArgs)
   End Function

   Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
       Dim filterArgs As New ProductBreakdown.FilterArguments
       ' Counts rows whose DeletedDate is on or after the given date.
       filterArgs.DeletedDate(">=") = value
       Return Me.RecordCount(filterArgs)
   End Function

#End Region

#Region "Private methods"
   Public Sub New()
       MyBase.New()
   End Sub
   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
       MyBase.New(sysArgs)
   End Sub

   ''' <summary>
   ''' Takes a transaction but no system arguments, so any setup that needs them is left to the base
   ''' class.
   ''' </summary>
   Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
       MyBase.new(transaction)
   End Sub
   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
       MyBase.New(sysArgs, transaction)
   End Sub

   Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
       ' The base setup runs first, then this class sets its caption and turns on deleted-date
       ' handling.
       MyBase.NewCommon(sysArgs, transaction)
       Me.ClassNameAsWords = ClassNameToText
       Me.UsesDeletedDate = True
   End Sub

   Public Overrides Function GetOpenRecordSelect() As String
       ' Returns the same column list used by OpenRecordSelect and the list loaders.
       Return FieldNames.OpenRecordSelect
   End Function

   Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
       Get
           Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
       End Get
       Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
           ' A row is created first if none exists, so assigning RecordData to a fresh object
           ' works without calling AddNew.
           If mDataRow Is Nothing Then Me.NewData()
           Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
           ' OldId follows the incoming key, so a later UPDATE targets that row.
           OldId = Me.ID
           ' The record counts as new only when the key is 0; CInt throws if the incoming data
           ' leaves the key as DBNull.
           mbIsNew = (CInt(mDataRow.Item(FieldNames.ProductBreakdownId)) = 0)
           ' RecordIsDeleted is derived from the loaded date, matching the rule in the DeletedDate
           ' setter.
           RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
       End Set
   End Property

   Protected Overrides Sub mDataTableInit()

       mDataTable = New System.Data.DataTable()
       With mDataTable
           Dim oDataColumn As System.Data.DataColumn
           oDataColumn = New System.Data.DataColumn(FieldNames.ProductBreakdownId, GetType(System.Int32))
           ' Defaults shape a blank row. The key is 0, which OpenRecord and DeleteRecord refuse.
           ' Both product ids are -1, which ValidateRecord rejects and the Product lookups treat
           ' as blank. Quantity is 0, also rejected.
           oDataColumn.DefaultValue = 0
           .Columns.Add(oDataColumn)

           oDataColumn = New System.Data.DataColumn(FieldNames.ProductId, GetType(System.Int32))
           oDataColumn.DefaultValue = -1
           .Columns.Add(oDataColumn)

           oDataColumn = New System.Data.DataColumn(FieldNames.SubProductId, GetType(System.Int32))
           oDataColumn.DefaultValue = -1
           .Columns.Add(oDataColumn)

           oDataColumn = New System.Data.DataColumn(FieldNames.Quantity, GetType(System.Int32))
           oDataColumn.DefaultValue = 0
           .Columns.Add(oDataColumn)

           oDataColumn = New System.Data.DataColumn(FieldNames.DeletedDate, GetType(Date))
           oDataColumn.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
           .Columns.Add(oDataColumn)

           ' No default, so a new row holds DBNull here until AddNew stamps the current time.
           oDataColumn = New System.Data.DataColumn(FieldNames.CreatedDateTime, GetType(Date))
           .Columns.Add(oDataColumn)

           oDataColumn = New System.Data.DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
           ' A new record has no row version until the first insert returns one.
           oDataColumn.DefaultValue = Nothing
           .Columns.Add(oDataColumn)

       End With

   End Sub

#End Region

#Region "FilterArguments Class"

   ''' <summary>
   ''' Each property writes one WHERE condition for a column of this table, using the operator
   ''' passed as its index, such as "&gt;=". The getters read the stored value back or return the
   ''' type's default: 0, Date.MinValue or Nothing.
   ''' </summary>
   Public Class FilterArguments
       Inherits Torvovia.Core.BaseFilterArguments

#Region "FilterArguments Properties"

       Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' The Id column resolves to ProductBreakdownId, so id filters compare against the
               ' primary key.
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
           End Get
           Set(ByVal Value As Integer)
               SetFilter(TABLE_NAME, FieldNames.Id, System.Data.DbType.Int32, Value, arithOperator)
           End Set
       End Property
       Public Overloads Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
           End Get
           Set(ByVal Value As Integer)
               SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, Value, arithOperator)
           End Set
       End Property
       Public Overloads Property SubProductId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SubProductId, 0)
           End Get
           Set(ByVal Value As Integer)
               SetFilter(TABLE_NAME, FieldNames.SubProductId, System.Data.DbType.Int32, Value, arithOperator)
           End Set
       End Property
       Public Overloads Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
           End Get
           Set(ByVal Value As Integer)
               SetFilter(TABLE_NAME, FieldNames.Quantity, System.Data.DbType.Int32, Value, arithOperator)
           End Set
       End Property
       Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
           End Get
           Set(ByVal Value As Date)
               SetFilter(TABLE_NAME, FieldNames.DeletedDate, System.Data.DbType.DateTime, Value, arithOperator)
           End Set
       End Property
       ''' <summary>
       ''' Sets a from-to range on DeletedDate in a single call.
       ''' </summary>
       Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           MyBase.SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
       End Sub
       Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
           Get
               Return MyBase.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
           End Get
           Set(ByVal Value As Date)
               SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, System.Data.DbType.DateTime, Value, arithOperator)
           End Set
       End Property
       Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
           MyBase.SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
       End Sub
       Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
           Get
               Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, CType(Nothing, Byte()))
           End Get
           Set(ByVal Value As Byte())
               ' Binary comparison is how IsTimeStampCurrent checks the stored row version against
               ' the bytes held in memory.
               SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, System.Data.DbType.Binary, Value, arithOperator)
           End Set
       End Property
#End Region

#Region "FilterArguments Overridden Methods"

	Public Sub New()
		MyBase.New()
		' Every new filter starts with the default DeletedDate parameter, so queries built from a
		' new instance carry it unless it is cleared.
		MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
	End Sub

#End Region

End Class

#End Region

''' <summary>
''' Column-name constants shared by the data table, the SQL text, the parameters and the filters;
''' renaming a column here changes all of them together.
''' </summary>
Public Class FieldNames

       'ProductBreakdown table columns
       Public Const Id As String = FieldNames.ProductBreakdownId
       ''' <summary>
       ''' Id above is an alias of this constant, so both names mean the same column.
       ''' </summary>
       Public Const ProductBreakdownId As String = "ProductBreakdownId"
       Public Const ProductId As String = "ProductId"
       Public Const SubProductId As String = "SubProductId"
       Public Const Quantity As String = "Quantity"
       Public Const DeletedDate As String = "DeletedDate"
       Public Const CreatedDateTime As String = "CreatedDateTime"
       Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

       ' Select SQL for this business object
       Public Const OpenRecordSelect As String = "SELECT  " & _
           FieldNames.ProductBreakdownId & ", " & _
           FieldNames.ProductId & ", " & _
           FieldNames.SubProductId & ", " & _
           FieldNames.Quantity & ", " & _
           FieldNames.DeletedDate & ", " & _
           FieldNames.CreatedDateTime & ", " & _
           FieldNames.ConcurTimeStamp & _
           " FROM " & TABLE_NAME

	''' <summary>
	''' The same seven columns in the same order as OpenRecordSelect and the data table built in
	''' mDataTableInit.
	''' </summary>
	Public Shared Function ToArray() As String()
		Return New String(){ProductBreakdownId, ProductId, SubProductId, Quantity, DeletedDate, CreatedDateTime, ConcurTimeStamp}
       End Function

End Class
End Class
