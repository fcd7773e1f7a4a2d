Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' Business object for one row of the product-to-order-product link table. On Client and
''' WebClient installations most calls go to mSysArgs.DalvaVanProvider and return. Otherwise the
''' object works against SQL Server through the Data Access Application Block. Deletion is
''' tracked through DeletedDate, and updates are guarded by the ConcurTimeStamp column.
''' </summary>
<DataContract()> _
Public Class ProductToOrderProduct
	Inherits BaseBusinessClass

	Public Const DISPLAY_FIELDNAME As String = "ProductId"
	Public Const ClassNameToText As String = "Product To Order Product"

   Public Const TABLE_NAME As String = "[dbo].[ProductToOrderProduct]"
   Public Const ORDERPRODUCTID_FIELD As String = FieldNames.OrderProductId

	'Data Object References
	Private _product As Product
	''' <summary>
	''' The order product is also a Product. It is cached on its own, separately from _product,
	''' so each side keeps its own loaded record.
	''' </summary>
	Private _orderProduct As Product

   ''' <summary>
   ''' Normally the RecordExists method also checks if the record being tested is unique in the database
   ''' In this class we do not need this test.  Set this value to True when creating a new instance of the ProductToOrderProduct class to improve performance. 
   ''' </summary>
   ''' <remarks></remarks>
   Public SkipDbUniquesness As Boolean

#Region "Class Variables"
	'Used in the DeleteRecord method to return the concurrency error message
	Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

	' SQL initial code to get a list of available ProductToOrderProducts for the drop down box
	Private Const LIST_SQL As String = "SELECT ProductToOrderProductId, ProductId As [Product] FROM [dbo].[ProductToOrderProduct]"
	Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductId"
#End Region

	Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
		Return New FilterArguments
	End Function

   ''' <summary>
   ''' Maps a property name to the column name used in filter expressions. Any property not listed
   ''' throws NotSupportedException, so a new filterable property must be added here as well.
   ''' </summary>
   Public Overloads Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
     Dim propertyName As String = m.Name

     Select Case propertyName
       Case "ID"
         Return "ProductToOrderProductId"
       Case DISPLAY_FIELDNAME
         Return DISPLAY_FIELDNAME
       Case "OrderProductId"
         Return "OrderProductId"
       Case "DeletedDate"
         Return "DeletedDate"
       Case "CreatedDateTime"
         Return "CreatedDateTime"
       Case "ConcurTimeStamp"
         Return "ConcurTimeStamp"
       Case Else
         Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
     End Select
   End Function

   Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
     Get
       Return False
     End Get
   End Property

#Region " Public Functions "

   Public Overrides Function ToString() As String
     Return UniqueDescription
   End Function

   ''' <summary>
   ''' The text is just the ProductId number, so a link with ProductId 42 describes itself as "42",
   ''' not as a product description.
   ''' </summary>
   Public Overrides ReadOnly Property UniqueDescription() As String
     Get
       Dim l As New StringBuilder

       If l.Length > 0 Then
         l.Append(", ")
       End If
       l.Append(ProductId.ToString)

       Return l.ToString
     End Get
   End Property

	''' <summary>
	''' Whenever a Generic Object method needs to find the current record item/element it will use the FindMember field name and the ID value (ID property or GetID method)
	''' A filter argument is created using the '=' arithmetic operator. The ID property value is then used as the filter value. The FindMember is also used as the control name identifier to find the generic objects control.
	''' In the looping logic to find an item in a list of Class Names the FindMember field name value is used as the property name to get the FindMember value and this value is compared to the existing instance of the business object.
	''' </summary>
	''' <returns>Nominated Primary Key Field Name</returns>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property FindMember() As String
		Get
       ' Generic lookups match on ProductId here, not on the primary key. Two links for the same
       ' product therefore share a FindMember value.
       Return DISPLAY_FIELDNAME
		End Get
	End Property

	''' <summary>
	''' The PrimaryKeyFieldName is the field name of the primary key field for the data table.  E.g. ProductId
	''' </summary>
	''' <returns>Database Primary Key Field Name</returns>
	''' <remarks></remarks>
   Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
     Get
       Return "ProductToOrderProductId"
     End Get
   End Property


	''' <summary>
	''' Get the Primary Key (ValueMember) field that identifies the unique record to this data object class
	''' </summary>
	''' <returns>String - the primary key ValueMember</returns>
	''' <remarks></remarks>
   Public Overrides ReadOnly Property ValueMember() As String
     Get
       Return "ProductToOrderProductId"
     End Get
   End Property

	''' <summary>
	''' Gets the DisplayMember name for the data object class
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides ReadOnly Property DisplayMember() As String
		Get
			Return DISPLAY_FIELDNAME ' or return a unique description or lookup value
		End Get
	End Property

	Public Overrides ReadOnly Property TableName() As String
		Get
       Return TABLE_NAME
		End Get
	End Property

	Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
		Get
			Return MyBase.ObjectHasBeenUpdated
		End Get
	End Property
#End Region

	''' <summary>
	''' Gets or sets the unique value that identifies this ProductToOrderProduct record.
	''' </summary>
	''' <remarks></remarks>
	Public Overrides Property ID() As Object
		Get
       ' A DBNull key reads as 0. Elsewhere in this class 0 means a record that has not been
       ' saved yet.
       If IsDBNull(mDataRow("ProductToOrderProductId")) Then Return 0
       Return mDataRow("ProductToOrderProductId")
		End Get
		Set(ByVal Value As Object)
       ' Both Nothing and DBNull are stored as DBNull, so the getter above reads them back as 0.
       If Value Is Nothing OrElse IsDBNull(Value) Then
         mDataRow("ProductToOrderProductId") = DBNull.Value
       Else
         mDataRow("ProductToOrderProductId") = Value
       End If
		End Set
	End Property


   <DisplayName("Product")>
	<RadPropertyKey(TABLE_NAME, "ProductId")>
   <Required(ErrorMessage:="Product is required")>
   <UIHint("DDLProducts")>
   <RadListFilter(True, 0)>
   Public Property ProductId() As Integer
     Get
       ' New rows hold -1 here, which is the column default from mDataTableInit, until a product
       ' is chosen.
       Return CInt(mDataRow(DISPLAY_FIELDNAME))
     End Get
     Set(ByVal Value As Integer)

       mDataRow(DISPLAY_FIELDNAME) = Value

     End Set
   End Property

   ''' <summary>
   ''' Loads the referenced Product on demand and caches it. It is reopened only when the cached
   ''' record's ID no longer equals ProductId, so repeated reads cost one database open at most.
   ''' </summary>
   Public ReadOnly Property Product() As Product
     Get
       If _product Is Nothing Then
         _product = New Product(mSysArgs, mDbTransaction)
         _product.AddNew()
       End If
       With _product
         'Open the object if necessary
         If CInt(.ID) <> ProductId Then
           ' -1 is the unset default, so it gives a blank new Product instead of a database read.
           If ProductId = -1 Then
             .AddNew()
           Else
             Dim r As IMethodResult = .OpenRecord(ProductId)
             If r.Result <> IMethodResult.MethodResultStatus.OK Then
               ' The cache is dropped before throwing. The next read then starts from a fresh
               ' instance instead of a half-opened one.
               _product = Nothing
               Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
             End If
           End If
         End If
       End With
       Return _product
     End Get

   End Property

   <DisplayName("Order Product")>
   <RadPropertyKey(TABLE_NAME, "OrderProductId")>
   <Required(ErrorMessage:="Order Product is required")>
   <UIHint("DDLProducts")>
   <RadListFilter(True, 0)>
   Public Property OrderProductId() As Integer
     Get
       Return CInt(mDataRow("OrderProductId"))
     End Get
     Set(ByVal Value As Integer)

       mDataRow("OrderProductId") = Value

     End Set
   End Property

   ''' <summary>
   ''' Same lazy load and caching rule as Product, keyed on OrderProductId.
   ''' </summary>
   Public ReadOnly Property OrderProduct() As Product
     Get
       If _orderProduct Is Nothing Then
         _orderProduct = New Product(mSysArgs, mDbTransaction)
         _orderProduct.AddNew()
       End If
       With _orderProduct
         'Open the object if necessary
         If CInt(.ID) <> OrderProductId Then
           ' -1 means no order product has been chosen yet, so no database read is made.
           If OrderProductId = -1 Then
             .AddNew()
           Else
             Dim r As IMethodResult = .OpenRecord(OrderProductId)
             If r.Result <> IMethodResult.MethodResultStatus.OK Then
               ' The cache is dropped before throwing, so the next read retries with a fresh
               ' instance.
               _orderProduct = Nothing
               Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & r.ErrorMessage)
             End If
           End If
         End If
       End With
       Return _orderProduct
     End Get

   End Property

   <DisplayName("Deleted Date")>
   <RadPropertyKey(TABLE_NAME, "DeletedDate")>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public Property DeletedDate() As Date
     Get
       ' The column default is Constants.EmptyDateValue, so a row built by mDataTableInit never
       ' holds DBNull here.
       Return CDate(mDataRow("DeletedDate"))
     End Get
     Set(ByVal value As Date)
       ' DateTime.MinValue is treated as "not deleted" and stored as EmptyDateValue. Any other
       ' value marks the record deleted, so RecordIsDeleted always follows the stored date.
       If value = DateTime.MinValue Then value = Constants.EmptyDateValue
       RecordIsDeleted = (value <> Constants.EmptyDateValue)
       mDataRow("DeletedDate") = value
     End Set
   End Property

   ''' <summary>
   ''' Record when the record was created
   ''' </summary>
   ''' <remarks></remarks>
   <DisplayName("Created Date Time")>
   <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
   <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   Public ReadOnly Property CreatedDateTime() As Date
     Get
       ' MinValue stands for "not yet read from the database". The INSERT never sends this
       ' column, so the value set in AddNew is not what gets stored.
       If IsDBNull(mDataRow("CreatedDateTime")) Then Return DateTime.MinValue
       Return mDataRow("CreatedDateTime")
     End Get
   End Property

   ''' <summary>
   ''' RowVersion field type is now deprecated.  Therefore we have changed it to Timestamp.
   ''' Keeping the concurTimeStamp variable name to prevent big code changes but internally it now holds a timestamp value rather than rowversion.
   ''' 
   ''' Timestamp is an 8 byte incrementing number based on when a row is inserted or updated. It does not map to a date/time.
   ''' 
   ''' Timestamp is guaranteed to be unique within a database table. Unique number within a database - not globally.
   ''' </summary>
   ''' <remarks></remarks>
   <DisplayName("Concur Time Stamp")>
   <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
   <UIHint("HiddenInput")>
   Public Overrides Property ConcurTimeStamp() As Byte()
     Get
       ' Nothing until the record has been saved or opened. An INSERT fills it from the output
       ' parameter.
       If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
       Return CType(mDataRow("ConcurTimeStamp"), Byte())
     End Get
     Set(ByVal value As Byte())
       mDataRow("ConcurTimeStamp") = value
     End Set
   End Property

#Region " Public Methods "

	''' <summary>
	''' Replaces the whole DataRow, so earlier field values are discarded. OldId 0 and mbIsNew
	''' make the next SaveRecord issue an INSERT.
	''' </summary>
	Public Overrides Sub AddNew()
		' Call procedure common to AddNew and Clone		
		mbIsNew = True
     OldId = 0
		RecordIsDeleted = False

		' Add code here to allocate a dataRow with default values
		mDataRow = CreateDataRow()

		' Add code here to set any calculated fields
     mDataRow("CreatedDateTime") = DateTime.Now

     ' Marks the new record as active. Going through the column directly bypasses the DeletedDate
     ' setter, so RecordIsDeleted is set explicitly above.
     mDataRow("DeletedDate") = Constants.EmptyDateValue

	End Sub

   ''' <summary>
   ''' Keeps every field value but zeroes the key, so the next save inserts a copy. The copied
   ''' ConcurTimeStamp is not sent, because the INSERT treats that parameter as output only.
   ''' </summary>
   Public Overrides Sub Clone()
     mbIsNew = True
     OldId = 0
     mDataRow("ProductToOrderProductId") = 0
   End Sub

	''' <summary>
	''' RecordExists is used to find out if a record with the specified parameter values exists within the database table.
   ''' If a record is found then the filter arguments object will contain the ID field parameter and value for the matching record.
	''' </summary>
	''' <param name="filterArgs">IFilterArguments object representing the parameters to search for</param>
	''' <returns>True or False</returns>
	''' <remarks></remarks>
	Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
		Return MyBase.RecordExists(filterArgs)
	End Function

	''' <summary>
	''' RecordExists is used to find out if a record with the specified value for its primary key value exists within the database table.
	''' </summary>
	''' <param name="value">Value representing the primary key value</param>
	''' <returns>True or False</returns>
	''' <remarks></remarks>
	Public Overrides Function RecordExists(ByVal value As Object) As Boolean

     'Do a field value search
     'Specify the field name and value in the args and call the class RecordExists method(args)
     If IsDBNull(value) Then Return False
     ' DBNull is answered with False before any query is built.
     Dim args As New FilterArguments 'BaseFilterArguments
     With args
       ' Clearing the parameters removes the default DeletedDate filter, so a soft-deleted row
       ' still counts as existing.
       .ClearFilterParameters()
       'It is not necessary to test for a deleted record.
       'Note that when a record is 'deleted' the ID value is also set to zero so there should be no deleted record to open.
       'It is fine to open a record that has a deletedDate value set.
       .Id = CInt(value)
     End With
     Return RecordExists(args)
	End Function

	''' <summary>
	''' A fresh instance supplies an empty template row with this class's columns and defaults.
	''' FieldNames.ToArray limits which columns are handled.
	''' </summary>
	Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
     InitDataRow(dataRow, _
                 (New ProductToOrderProduct(mSysArgs, mDbTransaction)).mDataTable.NewRow, _
                 FieldNames.ToArray)
   End Sub

	''' <summary>
	''' GetIdByCode is used in ForeignKeyValueSet and Excel Import Load routines to lookup a foreign key ID value.
	''' For tables that use a unique value for an ID, the id value is returned.
	''' </summary>
	''' <param name="value">string version of Unique Code</param>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overloads Function GetIdByCode(ByVal value As String) As Integer

		Return MyBase.GetIdByCode(Of Integer)(value)

	End Function

	''' <summary>
	''' GetFieldNames is used by FetchList and SortList methods to validate if the field names are valid for this class
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Overrides Function GetFieldNames() As String()
		Return FieldNames.ToArray()
	End Function

	''' <summary>
	''' OpenRecord will populate the data table with details from a specific primary key value.
   ''' (This method is required to be implemented in the base class for Generic maintenance lists and forms.)
   ''' </summary>
	''' <param name="value">The unique identifier for the record</param>
	''' <returns>True or False</returns>
	''' <remarks></remarks>
   Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
     'Common OpenRecord(ID) routine. _
     'Use in preference to the datObject.OpenRecordWhere(args)
     'If testing for unique code then use OpenRecordWhere
     If CInt(value) = Nothing Then
       ' For an Integer, comparing with Nothing is a comparison with 0. Id 0 therefore means a
       ' new record and is refused here.
       Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to open record where Id has not been specified.")
     Else
       Dim args As New FilterArguments 'BaseFilterArguments
       With args
         ' Removes the default DeletedDate filter, so soft-deleted records can still be opened.
         ' ReActivateRecord and DeleteRecord depend on this.
         .ClearFilterParameters()
         'Note that zero (0) means new record so the Id field value should never be 0 for an existing database record
         .Id = CInt(value)
       End With
       Return OpenRecordByFilterArguments(args)
     End If
	End Function

	''' <summary>
	''' OpenRecordByFilterArguments calls the default OpenRecordByFilterArguments subroutine in the BaseBusinessClass
   ''' (To inherit the shared function from the base class simply add the following line to your BusinessObject:)
   ''' (Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult)
	''' </summary>
	''' <param name="filterArgs">The filter arguments object that specifies the record to open</param>
	''' <returns>True or False</returns>
	''' <remarks></remarks>
   Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
     Return MyBase.OpenRecordByFilterArguments(filterArgs)
   End Function

#Region " SaveRecord "

   ''' <summary>
     ''' Insert/update the data record from the DataRow
     ''' All date values should be sent to the database as UTC.
   ''' </summary>
   ''' <remarks></remarks>
   Public Overrides Function SaveRecord() As IMethodResult

     Return MyBase.SaveRecord()

   End Function

   ''' <summary>
   ''' Saves this record and, on success, can broadcast an AddNew or Update event. The action is
   ''' fixed from mbIsNew before the save, because a successful insert clears mbIsNew.
   ''' </summary>
   Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
     Dim r As IMethodResult = New MethodResult
     Dim at As IObjectEvents.zalbeRexAction
     If mbIsNew = True Then 'New
       at = IObjectEvents.zalbeRexAction.AddNew
     Else 'Update
       at = IObjectEvents.zalbeRexAction.Update
     End If

     Select Case mSysArgs.ClientType
       ' Client installations hand the whole save to the remote data provider. No local
       ' validation or concurrency check runs on this path.
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
         Dim mr As New MethodResult
         If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) = True Then
           If broadCastEvents Then Broadcast(at, ID)
           mr.Result = IMethodResult.MethodResultStatus.OK
         Else
           mr.Result = IMethodResult.MethodResultStatus.Abort
         End If
         Return mr
     End Select

     ' Cleared at the start so that only a concurrency failure in this call sets it again.
     ReOpenRequired = False

		'Validate
		Dim errors = ValidateRecord()
     ' Field errors and database errors are collected into the same list, so the caller receives
     ' them all at once.
     ValidateRecordUsingDatabase(errors)
		If errors.Count > 0 Then Return New MethodResult(errors)
     '******************************************************

     'Test if we need to save any changes
     'A record may have been deleted without making any changes.
     'Note: Records will have been re-opened as part of Validation logic.
     If HasChanges = False Then
       ' Nothing changed, so nothing is sent and the timestamp is left as it is.
       Return New MethodResult(IMethodResult.MethodResultStatus.OK)
     End If

     Try
       ' Passing mbIsNew selects the SQL and also sets the timestamp parameter direction, so the
       ' two always agree.
       Dim DbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

       'SAVE FAILED
       If ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand) = 0 Then
         ' Zero rows affected means the UPDATE's id-and-timestamp condition matched nothing,
         ' because the row was changed or removed since it was read. ReOpenRequired tells the
         ' caller to reload before trying again.
         ReOpenRequired = True
         Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyCheckFailed)
       End If

       If mbIsNew = True Then 'Update the ID for the new record just created
         ' ReturnId is filled from SCOPE_IDENTITY() in the INSERT batch.
         mDataRow("ProductToOrderProductId") = CInt(mDb.GetParameterValue(DbCommand, "ReturnId"))
       End If
       If "ConcurTimeStamp".Length > 0 Then
         'The database ConcurTimeStamp will be updated
         'Update the ConcurTimeStamp value of this class with the latest database version of the ConcurTimeStamp.
         mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(DbCommand, "ConcurTimeStamp")
       End If

       SaveRecordAudit(at)

       'Changes to the database have been successful
       mDataRow.AcceptChanges()
       If broadCastEvents Then Broadcast(at, ID)
       ' OldId becomes @WhereId for the next UPDATE and the Id used by IsTimeStampCurrent.
       OldId = ID
       mbIsNew = False
       'Save successful
       r.Result = IMethodResult.MethodResultStatus.OK

     Catch ex As Exception

       'Save failed
       r = New MethodResult("Error Saving Product To Order Product", ex)

     End Try

     Return r

   End Function

   ''' <summary>
   ''' On the local path the first failing save or delete is returned straight away. Saves and
   ''' deletes already completed in the same call are not undone here.
   ''' </summary>
   Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
         Dim mr As New MethodResult
         If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) = True Then
           mr.Result = IMethodResult.MethodResultStatus.OK
         Else
           mr.Result = IMethodResult.MethodResultStatus.Abort
         End If
         Return mr
     End Select

     Dim intParentId As Integer = CInt(parentId)
     Dim args As New FilterArguments
     With args
       For i As Integer = 0 To CInt(checkedValues.Length - 1)
         Dim id As Integer = CInt(checkedValues(i))
         .ClearFilterParameters()
         .ProductId = intParentId
         .OrderProductId = id
         If RecordExists(args) = False Then
           AddNew()
           ProductId = intParentId
           OrderProductId = id
           Dim r As IMethodResult = SaveRecord(False)
           If r.Result <> IMethodResult.MethodResultStatus.OK Then
             'Return failure
             Return r
           End If
         End If
       Next
       For i As Integer = 0 To CInt(unCheckedValues.Length - 1)
         Dim id As Integer = CInt(unCheckedValues(i))
         .ClearFilterParameters()
         .ProductId = intParentId
         .OrderProductId = id
         If RecordExists(args) = True Then
           EnforceDelete = True
           Dim r As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
           If r.Result <> IMethodResult.MethodResultStatus.OK Then
             'Return failure
             Return r
           End If
         End If
       Next
     End With
     'Return success
     Return New MethodResult(IMethodResult.MethodResultStatus.OK)
   End Function
#End Region

#Region " SaveRecord Database code "

   Public Overrides ReadOnly Property HasChanges() As Boolean
     Get
       Return MyBase.HasChanges
     End Get
   End Property

#Region " SaveRecord specific routines "

   ''' <summary>
   ''' Use a DbCommand with Parameters
   ''' This prevents Sql Injection attacks and takes care of apostrophes in text values
   ''' </summary>
   ''' <param name="myDb"></param>
   ''' <param name="bIsInsert"></param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
     ' Picks INSERT or UPDATE SQL. The parameters added afterwards must match the placeholders in
     ' whichever SQL is chosen.
     Dim myDbCommand As DbCommand
     If mbIsNew = True Then 'New
       myDbCommand = CreateInsertDbCommand(myDb)
     Else 'Update
       myDbCommand = CreateUpdateDbCommand(myDb)
     End If
     SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
     Return myDbCommand
   End Function

   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
     Dim strSQL As New StringBuilder
     ' ProductToOrderProductId, CreatedDateTime and ConcurTimeStamp are not listed. Their stored
     ' values come from the database, not from this object.
     strSQL.Append("INSERT INTO [dbo].[ProductToOrderProduct](")
     strSQL.Append(DISPLAY_FIELDNAME)
     strSQL.Append(", OrderProductId")
     strSQL.Append(", DeletedDate")

     strSQL.Append(") VALUES(")
     strSQL.Append(" @ProductId")
     strSQL.Append(", @OrderProductId")
     strSQL.Append(", @DeletedDate")

     ' The same batch returns the new identity and timestamp through output parameters.
     ' SCOPE_IDENTITY() is limited to this scope, so identities created by triggers do not leak
     ' in.
     strSQL.Append("); " & _
                   "SELECT @ReturnId = SCOPE_IDENTITY(), " & _
                   "@ConcurTimeStamp = ConcurTimeStamp " & _
                   "FROM [dbo].[ProductToOrderProduct] WHERE ProductToOrderProductId= SCOPE_IDENTITY()")
     Return myDb.GetSqlStringCommand(strSQL.ToString)
   End Function

   Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
     Dim strSQL As New StringBuilder
     strSQL.Append("UPDATE [dbo].[ProductToOrderProduct] SET ")
     strSQL.Append(SaveRecordUpdateSQLGet())
     ' Including the timestamp in the WHERE makes the UPDATE affect zero rows when another save
     ' got there first. SaveRecord relies on that count.
     strSQL.Append(" WHERE ProductToOrderProductId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
     ' Reads back the timestamp the UPDATE just produced, so the object can hold the current
     ' value.
     strSQL.Append("; SELECT @ReturnId=@WhereId, " & _
                   "@ConcurTimeStamp = ConcurTimeStamp " & _
                   "FROM [dbo].[ProductToOrderProduct] WHERE ProductToOrderProductId=@WhereId")
     Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
     ' The target row is taken from OldId, which is the key the record was opened or last saved
     ' under.
     myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
     Return myDbCommand
   End Function

   ''' <summary>
   ''' Add the parameters used to insert/update the data record from the DataRow
   ''' Note: All date values should be sent to the database as UTC (GMT) without any UTC Offset information
   ''' </summary>
   ''' <remarks></remarks>
   Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
     ' The parameter names must match the @ placeholders in both SQL strings. DISPLAY_FIELDNAME
     ' supplies "ProductId".
     myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, ProductId)

     myDb.AddInParameter(myDbCommand, "OrderProductId", DbType.Int32, OrderProductId)

     myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

     ' The cast requires the command to be a SqlCommand. Any other provider would throw
     ' InvalidCastException here.
     Dim tstamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

     If bIsInsert = True Then 'INSERT
       ' An INSERT has no old timestamp to compare against; it only receives the new one.
       tstamp.Direction = ParameterDirection.Output
     Else
       tstamp.Direction = ParameterDirection.InputOutput
       'Send the old timestamp value to the database for a concurrency check
       tstamp.Value = ConcurTimeStamp
     End If

     ' Filled by both the INSERT and the UPDATE batches. SaveRecord reads it only after an
     ' insert.
     myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
   End Sub

#End Region

#End Region

#Region " Validate Record "

	''' <summary>
	''' ValidateField returns a specific validation status result for the specified fieldName.
	''' </summary>
	''' <param name="fieldName">This parameter identifies the specific field that is to be validated.  It matches the [ColumnName] in the table.</param>
	''' <returns>ValidateRecordResults contains the status and any associated message.</returns>
	''' <remarks></remarks>
	Public Function ValidateField(ByVal fieldName As String) As IValidateRecordResult
		' Check the field to see if it is valid

		Select Case fieldName
			' Unset ids (0 or less) are rejected. Any field name not listed returns an empty, successful
			' result.
			Case DISPLAY_FIELDNAME
         If ProductId <= 0 Then
           Return New ValidateRecordResult(fieldName, DISPLAY_FIELDNAME & " must be specified.")
         End If
       Case "OrderProductId"
         If OrderProductId <= 0 Then
           Return New ValidateRecordResult(fieldName, "OrderProductId" & " must be specified.")
         End If
     End Select

     ' Indicate that nothing is wrong
     Return New ValidateRecordResult(String.Empty, String.Empty)

   End Function

   ''' <summary>
   ''' ValidateRecord public routine can be called from the user interface to ensure that all fields are validated
   ''' 
   ''' Note: The definition is inherited from the BaseBusinessClass and the implementation is overridden in this class.
   ''' </summary>
   ''' <remarks></remarks>
   Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
     ' Declare a collection of validate results
     Dim errors As New List(Of IValidateRecordResult)

     ' Process each field that has subsequently caused a validation error condition
     If ProductId <= 0 Then
       errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Product must be specified."))
     End If
     If OrderProductId <= 0 Then
       errors.Add(New ValidateRecordResult("OrderProductId", "Order Product must be specified."))
     End If
     Return errors
   End Function

   ''' <summary>
   ''' More in depth concurrency and database uniqueness logic can be implemented here 
   ''' When the validation fails, add an error to the errors collection
   ''' 
   ''' Note: The definition is declared in this class. 
   ''' </summary>
   ''' <remarks></remarks>
   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))

     'Only check for concurrency when the record has actually changed
     'If a record has been deleted then no need to check for concurrency
     If IsTimeStampCurrent() = False Then
       ' The stored timestamp differs from the one this object was read with.
       errors.Add(New ValidateRecordResult("ConcurTimeStamp", ProductToOrderProduct.ConcurrencyErrorMessage))
     End If

     ' Reading Product opens that product's record and throws ApplicationException if it cannot
     ' be opened. A product that is itself an order product cannot be mapped to another one.
     If Product.OrderProduct Then
       errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, String.Format("Product {0} is an order product and cannot be mapped to another order product.", Product.ProductCode)))
     End If


   End Sub

#End Region

   ''' <summary>
   ''' Get the ConcurTimestamp from the database and check to see if it matches the current ConcurTimestamp for this object
   ''' 
   ''' Note: The implementation is overridden in this class
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function IsTimeStampCurrent() As Boolean
     If "ConcurTimeStamp".Length = 0 Then
       Return True
     End If
     Dim args As New FilterArguments
     With args
       .ClearFilterParameters()
       .Id = CInt(OldId)
       .ConcurTimeStamp = ConcurTimeStamp
       Return IsTimeStampCurrent(args)
     End With
   End Function

#End Region

#Region " Delete a ProductToOrderProduct record from the Database "

   ''' <summary>
   ''' Deletes one record by key and can broadcast a Delete event. Key 0 is refused before any
   ''' other work.
   ''' </summary>
   Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
     If value.Equals(0) Then
       Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument, "Unable to delete " & Me.ClassNameAsWords & " & record where ProductToOrderProductId has not been specified.")
     End If

     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
       Dim mr As New MethodResult
       ' Client installations delegate the delete, passing EnforceDelete so the remote side
       ' follows the same rule.
       If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) = True Then
         If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
         mr.Result = IMethodResult.MethodResultStatus.OK
       Else
         mr.Result = IMethodResult.MethodResultStatus.Abort
       End If
       Return mr
     End Select

     Dim r As IMethodResult

     Try
       'Make sure we have the latest copy of database
       'To ensure we process the right record(s)
       r = OpenRecord(value)

       'XCP80 (discussion on Friday 15-9-2017)
       'Only delete if not already deleted.
       If r.Result = IMethodResult.MethodResultStatus.OK AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And (EnforceDelete = False) Then
         'Already deleted - return success.
         Return New MethodResult(IMethodResult.MethodResultStatus.OK)
       End If

       If r.Result <> IMethodResult.MethodResultStatus.OK Then
         'Problem with opening record
         Return r
       End If

       'Check if object can be deleted.
       'Note: second parameter True means DeleteRecordOK is being call as a PreCheck for a true deleted
       r = DeleteRecordOK(value, True)
       If r.Result <> IMethodResult.MethodResultStatus.OK Then
         Return r
       End If

       'Additional logic for deleting child records before deleting this parent record
       r = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
       If r.Result <> IMethodResult.MethodResultStatus.OK Then
         Return r
       End If

       Dim args As New FilterArguments
       With args
         .ClearFilterParameters()
         .Id = CInt(value)
       End With
       Using dbCommand As DbCommand = CreateDeleteDbCommand(args)
         'Process the delete command
         ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
       End Using
       RecordIsDeleted = True
       DeleteRecordAudit()
       If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
       Return New MethodResult(IMethodResult.MethodResultStatus.OK)

     Catch ex As Exception
       Dim exSql As SqlException
       If TypeOf ex Is SqlException Then exSql = CType(ex, SqlException)
       ' A SqlException with this Number is reported through the foreign-key constraint
       ' message builder. Every other failure gets the generic message.
       If TypeOf ex Is SqlException AndAlso exSql.Number = 547 Then
         Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
       End If
       Return New MethodResult("Error Deleting 'Product To Order Product' Record: " & ex.Message, ex)

     End Try

   End Function

	''' <summary>
	''' The result starts out as InvalidArgument. Client installations ask the remote provider
	''' and map its answer onto OK or InvalidArgument.
	''' </summary>
	Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
     Dim r As New MethodResult(IMethodResult.MethodResultStatus.InvalidArgument)
     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
         If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, r.ErrorMessage, r.WarningMessage, ignoreWarnings) = True Then
           r.Result = IMethodResult.MethodResultStatus.OK
         Else
           r.Result = IMethodResult.MethodResultStatus.InvalidArgument
         End If
         Return r
     End Select

     Dim strClassName As String = ClassNameAsWords

     If Len(r.ErrorMessage) > 0 Then
       'Delete Failed.
       Return r 'Just return the default constructor values, a generic error message and a argument out of range status.
     End If

     ' When warnings are ignored, only an error message on the result can stop the delete.
     If ignoreWarnings = True Then
       Return New MethodResult(IMethodResult.MethodResultStatus.OK)
     End If

     If Len(r.WarningMessage) > 0 Then
       'Can be deleted but warning provided
       '(usually with a question asking if removal is still to proceed).
       Return r
     End If

     r.Result = IMethodResult.MethodResultStatus.OK 'Success
     Return r

	End Function

	' *** Delete the specific parent record with the specified ID value ***
	Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
     Return MyBase.DeleteRecordsByIds(New ProductToOrderProduct(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

	' *** Delete all records ***
	Public Overrides Function DeleteAllRecords() As IMethodResult
     Dim args As New FilterArguments
     ' A new FilterArguments keeps its default DeletedDate parameter. Only rows matching that
     ' default are passed to the delete.
     Return DeleteRecordsByFilterArguments(args, False, False)
   End Function

	''' <summary>
	''' Default behaviour is to not delete child records
	''' 
	''' Override this method when inheriting from this class 
	''' to provide additional logic to delete child records before the parent record is deleted.
	''' </summary>
	''' <param name="value">Primary (parent) Key value</param>
	''' <param name="broadCastEvents">Specifies if deleted events are to be broad cast for the deleted child records</param>
	''' <param name="ignoreWarnings">Specify if the Delete should ignore all warnings</param>
	''' <returns></returns>
	''' <remarks>
	''' Only call this routine from a parent data objects DeleteRecord(ID) procedure. 
	''' e.g. RoomBooking.DeleteRecord(ID) will call RoomBooking.DeleteChildren(ID)
	''' That procedure will delete all related child table records from the RoomBooking.DeleteChildren(ID) routine.
	''' 
	''' Example: When deleting a Customer record, you should delete all related Customer child records. 
	''' (e.g. CustomerContact records, CustomerAddress records, Orders, etc...
	''' </remarks>
	Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
		'Parameter value ignored for now.
		Dim r As IMethodResult

		' There are no child tables for this record, so the result is always OK.
		Try

       'We have deleted all the relevant child records.
       '(They could have even been linked to other parents.)
       r = New MethodResult(IMethodResult.MethodResultStatus.OK)

     Catch ex As Exception
       r = New MethodResult("Error deleting child records for Product To Order Product", ex)
     End Try

     Return r
   End Function

   ''' <summary>
   ''' With EnforceDelete set, the default DeletedDate parameter is removed. Already soft-deleted
   ''' rows then match the delete filter as well.
   ''' </summary>
   Private Function GetDeleteFilterArguments() As FilterArguments
     Dim args As New FilterArguments
     If EnforceDelete = True Then
       'Wipe out any potential for having the default DeletedDate field included in the delete statement.
       args.ClearFilterParameters()
     End If
     Return args
   End Function

   ''' <summary>
   ''' Deletes every link whose ProductId equals value. The same EnforceDelete rule applies as in
   ''' GetDeleteFilterArguments.
   ''' </summary>
   Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
     Dim args As FilterArguments = GetDeleteFilterArguments()
     args.ProductId = value
     Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
   End Function


   ''' <summary>
   ''' Deletes every link whose OrderProductId equals value, with the same EnforceDelete rule.
   ''' </summary>
   Public Function DeleteRecordsByOrderProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
     Dim args As FilterArguments = GetDeleteFilterArguments()
     args.OrderProductId = value
     Return DeleteRecordsByFilterArguments(args, bBroadCastEvents, bIgnoreWarnings)
   End Function


   Public Overrides Sub ReActivateRecord(ByVal value As Object)

     'The DeletedDate field may not be used when a table has been setup for strict cascading deletes.
     '(using the EnforceDelete = True approach)
     If "DeletedDate".Length = 0 Then Exit Sub

     'Reactivate this deleted record
     Dim dat As New ProductToOrderProduct(mSysArgs, mDbTransaction)
     ' A separate instance is used, so this object's own row and state are left untouched.
     ' OpenRecord can open soft-deleted rows.
     Dim r As IMethodResult = dat.OpenRecord(value)
     If r.Result <> IMethodResult.MethodResultStatus.OK Then
       Throw New ApplicationException(r.ErrorMessage)
     End If
     ' The date is moved back one minute before it is passed on. For example, a record deleted at
     ' 10:30:00 passes 10:29:00.
     Dim oldDeletedDate As Date = dat.DeletedDate.AddMinutes(-1) 'Get the previous DeletedDate
     'Reset the deleted date to null to reactivate this record
     dat.DeletedDate = Constants.EmptyDateValue
     'Save this record with the deleted date cleared
     r = dat.SaveRecord()
     If r.Result <> IMethodResult.MethodResultStatus.OK Then
       Throw New ApplicationException(r.ErrorMessage)
     End If

     'Re-instate related child records
     ReActivateChildRecords(value, oldDeletedDate)

   End Sub

   ''' <summary>
   ''' There are no child records to reactivate.
   ''' </summary>
   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)


   End Sub

#End Region

#Region " LIST/FETCH ROUTINES "

	Public Function ProductToOrderProducts() As IQueryable(Of ProductToOrderProduct)
     Return ProductToOrderProducts(New FilterArguments)
   End Function

   ''' <summary>
   ''' Each row becomes its own business object. The result is an in-memory array, so further
   ''' queries on it run in memory, not in SQL.
   ''' </summary>
   Private Function ProductToOrderProducts(ByVal filterArgs As IFilterArguments) As IQueryable(Of ProductToOrderProduct)
     Dim result As New List(Of ProductToOrderProduct)
     ' No ORDER BY is given, so the rows come back in whatever order the database returns them.
     Dim strSql As String = FieldNames.OpenRecordSelect
     Dim strOrderBy As String = String.Empty
     Dim datTable As DataTable
     Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBy)
       datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
     End Using
     Dim dat As ProductToOrderProduct
     For Each Row As DataRow In datTable.Rows
       dat = New ProductToOrderProduct(mSysArgs, mDbTransaction)
       dat.OpenRecordByDataRow(Row)
       result.Add(dat)
     Next
     Return result.ToArray.AsQueryable
   End Function

	''' <summary>
	''' List ProductToOrderProducts given the provided filter argument values in datatable format
	''' To Add a custom where clause override the GetSelectListWhere function
	''' </summary>
	''' <returns>ProductToOrderProducts List</returns>
	''' <remarks></remarks>
   Public Overrides Function ListAsDataTable() As DataTable

     Return ListAsDataTable(New FilterArguments)

	End Function

	''' <summary>
	''' Client installations return the remote provider's table, and the SQL below is not used.
	''' </summary>
	Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

		' Specified Filter Results Method
		'========================================================================
     'Base the ListAsDataTable() method on the database structure and filterArgs settings specified.
		'Specify the default order by clause when the orderBy string length is 0
		Dim strSql As String
     Dim strSQLOrderBy As String
     Dim strJoinSql As String

     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
         Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
     End Select

		'Custom List based on filter argument and default order by parameter
		Select Case filterArgs.OptionalStringArgument
			' In VB a string that is Nothing also matches "" here. Any other
			' OptionalStringArgument throws.
			Case "" 'Standard List
         strSql = LIST_SQL
         strSQLOrderBy = LIST_SQL_ORDER_BY
         strJoinSql = ""
			Case Else
				Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
		End Select

		' Specify any list where clause string here
		' (Create the where string using the datObject and the filterArgs)
     Dim strWhere As String = CreateWhereFromArrayList(filterArgs)

     Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strWhere, strSQLOrderBy, strJoinSql)
       Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
     End Using

	End Function
   Public Overrides Function FetchListForComboControl() As DataTable
     Return FetchListForComboControl(New FilterArguments)
   End Function

   ''' <summary>
   ''' Returns the ID and product description for a combo box, ordered by description.
   ''' </summary>
   Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

     Dim strSQL, strOrderBy, strJoin, strWhere As String
     ' Specified Filter Results Method
     '========================================================================
     'Specify the default order by clause when the orderBy string length is 0
     Select Case filterArgs.OptionalStringArgument
       Case ""
         strWhere = ""
         strOrderBy = ""
         ' The LEFT OUTER JOIN keeps links whose ProductId has no Product row; their [Product]
         ' column is NULL.
         strSQL = "SELECT  [dbo].[ProductToOrderProduct].ProductToOrderProductId As [ID], [dbo].[Product].ProductDescription AS [Product] FROM [dbo].[ProductToOrderProduct]  LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ProductToOrderProduct].ProductId = [dbo].[Product].ProductId"
         strOrderBy = " ORDER BY dbo.Product.ProductDescription ASC"
       Case Else
         Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
     End Select

     strJoin = Data.CreateWhereFromArrayList(filterArgs)

     Return MyBase.FetchListForComboControl(filterArgs, strSQL, strJoin, strOrderBy, strWhere)

   End Function

   ''' <summary>
   '''The fetch test unique method should be used when a unique field which has no similar unique index constraint
   '''in the database is used for this class and is unique to this class 
   '''and is not used as the primary record Id within this class.
   'Example: The record is already open with an Id of 5 and there is a unique code that is being tested which is the Id field of another record. 
   'That is, the ActiveCodeFoundMessage is the ID field. If you wanted to test for changing the name field value
   'where the code was what was being tested by the fetchlist, then the following test would succeed.If 'the FetchListTestUnique method was not used 
   'then you couldnt change the NameField of the record item with 'ActiveCodeFoundMessage of 5 without linking the Id of 5 to the NameField as  unique value.
   'In Both cases 'the OpenRecord(5) would still be required.
   'Do not use the FetchListTestUniqueExcept method if there is no unique field which has no similar 
   'unique index constraint in the database that is unique to this class.
   Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

     'Specify the unique fields for this data object from the database table.
     Dim mappedFieldNames() As String = New String() {}

     'The mappedFieldNames() array list can be manually adjusted or
     'add a more complicated condition.
     mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

     Return isRecordUniqueInDataTable(datTable, row, mappedFieldNames)

   End Function

   'Override the FetchList and specify the DefaultOrderBy
   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
     Dim orderBySql As String = String.Empty
     Return FetchList(filterArgs, orderBySql)
   End Function

   ''' <summary>
   ''' Any OptionalStringArgument other than an empty one throws SystemException.
   ''' </summary>
   Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

     ' A missing filter is replaced by the default one, which carries the DeletedDate parameter.
     If filterArgs Is Nothing Then filterArgs = New FilterArguments

     Dim strSql As String
     Dim strJoinSql As String
     ' Specified Filter Results Method
     '========================================================================
     'Specify the default order by clause when the orderBy string length is 0
     ''Specifies what criteria parameters are to be used when utilising this data class with the List/FindBox
     ''The first item is the Text and the second item is the Value for each combo item
     Select Case filterArgs.OptionalStringArgument
       Case ""
         'Standard List
         '=============
         'Include custom joins and settings here.
         'Use the Description field from the joined table
         'Remember to display the Boolean value as Yes or No
         strSql = "SELECT [dbo].[ProductToOrderProduct].ProductToOrderProductId AS [ID], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], " & _
                  "Product_1.ProductId AS OrderProductId, Product_1.ProductDescription AS [Order Product], " & _
                  "[dbo].[ProductToOrderProduct].DeletedDate AS [Deleted Date], [dbo].[ProductToOrderProduct].ConcurTimeStamp AS [Concur Time Stamp]" & _
                  " FROM [dbo].[ProductToOrderProduct] " & _
                  " INNER JOIN dbo.[Product] ON [dbo].[ProductToOrderProduct].[ProductId] = dbo.[Product].[ProductId]" & _
                  " INNER JOIN dbo.[Product] AS Product_1 ON [dbo].[ProductToOrderProduct].[OrderProductId] = Product_1.[ProductId]"
         strJoinSql = ""
       Case Else
         Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
     End Select

     Return FetchList(filterArgs, strSql, Data.CreateWhereFromArrayList(filterArgs), orderBySql, strJoinSql)

   End Function

   ''' <summary>
   ''' No fetch names are handled locally, so outside Client and WebClient installations this
   ''' always throws.
   ''' </summary>
   Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
         Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
     End Select

     'use Case mSysArgs.ClientType to decide which methodology to use

     Throw New System.SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
   End Function

   ''' <summary>
   ''' No operations are handled locally. The result is False with errmsg set.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
         Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
     End Select

     'Use the mSysArgs.ClientType to decide on what implementation to use
     errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
     Return False
   End Function

   ''' <summary>
   ''' No operations are handled locally. The result is False with errMsg set.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
     Select Case mSysArgs.ClientType
       Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebClient
         Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
     End Select


     'use Case mSysArgs.ClientType to decide which methodology to use

     errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
     Return False
   End Function

   Public Function ListAsProductToOrderProducts() As List(Of ProductToOrderProduct)

     Return ListAsProductToOrderProducts(Nothing)

   End Function

   ''' <summary>
   ''' Same row-to-object mapping as ProductToOrderProducts, but the list is returned directly
   ''' instead of as a query.
   ''' </summary>
   Private Function ListAsProductToOrderProducts(ByVal filterArgs As IFilterArguments) As List(Of ProductToOrderProduct)
     Dim result As New List(Of ProductToOrderProduct)
     Dim strSql As String = FieldNames.OpenRecordSelect
     Dim strOrderBy As String = String.Empty

     Dim datTable As DataTable
     Using dbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strOrderBy)
       datTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
     End Using

     Dim dat As ProductToOrderProduct
     For Each Row As DataRow In datTable.Rows
       'Can't use common OpenRecord routine here becasue the Parent Id and code are
       'also required from the JOIN result.
       'Instantiate a new Business Object.
       dat = New ProductToOrderProduct(mSysArgs, mDbTransaction)
       'with the join to the parent table the values are retrieved when OpenRecordByDataRow is called.
       dat.OpenRecordByDataRow(Row)
       result.Add(dat)
     Next

     Return result

   End Function


 ''' <summary>
 ''' deletedDate is a lower bound. Only links whose DeletedDate is on or after it are returned. The
 ''' variants below use the same rule.
 ''' </summary>
 Public Function ProductToOrderProductsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductToOrderProduct)
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .ProductId = value
   End With
   Return ProductToOrderProducts(args)
 End Function

 Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .ProductId = value
   End With
   Return ListAsDataTable(args)
 End Function

 Public Function ListAsProductToOrderProductsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductToOrderProduct)
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .ProductId = value
   End With
   Return ListAsProductToOrderProducts(args)
 End Function

 Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .ProductId = value
   End With
   Return FetchListForComboControl(args)
 End Function


 Public Function ProductToOrderProductsByOrderProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ProductToOrderProduct)
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .OrderProductId = value
   End With
   Return ProductToOrderProducts(args)
 End Function

 Public Function ListAsDataTableByOrderProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .OrderProductId = value
   End With
   Return ListAsDataTable(args)
 End Function

 Public Function ListAsProductToOrderProductsByOrderProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ProductToOrderProduct)
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .OrderProductId = value
   End With
   Return ListAsProductToOrderProducts(args)
 End Function

 Public Function FetchListForComboControlByOrderProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .OrderProductId = value
   End With
   Return FetchListForComboControl(args)
 End Function

 ''' <summary>
 ''' value is a lower bound on DeletedDate, with no product filter.
 ''' </summary>
 Public Function ProductToOrderProductsByDeletedDate(ByVal value As Date) As IQueryable(Of ProductToOrderProduct)
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = value
   End With
   Return ProductToOrderProducts(args)
 End Function

 Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = value
   End With
   Return ListAsDataTable(args)
 End Function

 Public Function ListAsProductToOrderProductsByDeletedDate(ByVal value As Date) As List(Of ProductToOrderProduct)
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = value
   End With
   Return ListAsProductToOrderProducts(args)
 End Function

 Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = value
   End With
   Return FetchListForComboControl(args)
 End Function

 ''' <summary>
 ''' Counts with the same filter as the ByProductId lists, so a count matches the list length for
 ''' the same arguments.
 ''' </summary>
 Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .ProductId = value
   End With
   Return RecordCount(args)
 End Function

 Public Function RecordCountByOrderProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = deletedDate
     .OrderProductId = value
   End With
   Return RecordCount(args)
 End Function

 Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
   Dim args As New FilterArguments
   With args
     .DeletedDate(">=") = value
   End With
   Return RecordCount(args)
 End Function

#End Region

#Region " NEW OBJECT "

	Public Sub New()
		MyBase.new()
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyBase.New(sysArgs)
	End Sub

	Public Sub New(ByVal transaction As DbTransaction)
		MyBase.New(transaction)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
		MyBase.New(sysArgs, transaction)
	End Sub

   Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
     MyBase.NewCommon(sysArgs, transaction)
     ClassNameAsWords = ClassNameToText
     ' Tells the base class that deletion is tracked in DeletedDate, and that dates before today
     ' count as deleted.
     UsesDeletedDate = True 'This table uses the DeletedDate field with values less than today's date as deleted.

   End Sub

	' *** Specify the DataTable Open Record SELECT command which populates this class. ***
	Public Overrides Function GetOpenRecordSelect() As String
     ' Must list the same columns as FieldNames.OpenRecordSelect and mDataTableInit, or opened
     ' rows will not fit the DataRow.
     Return "SELECT  ProductToOrderProductId, ProductId, OrderProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductToOrderProduct]"
	End Function

#End Region


#Region " Record Data "

   ''' <summary>
   ''' Return the contents of this class using the name/value pair Record Data dictionary
   ''' </summary>
   Public Overrides Property RecordData() As Dictionary(Of Object, Object)
     Get
       Return DataRowToRecordData(mDataRow)
     End Get
     Set(ByVal value As Dictionary(Of Object, Object))

       'This method is primarily used by the Desktop Grid and mobile interfaces.

       If mDataRow Is Nothing Then
         'The master generic form will not deliberately call this method without first indicating it is a new record.
         NewData()
       End If
       ' The state is rebuilt from the incoming values. It must run after the copy, because all
       ' three flags read the new row.
       RecordDataToDataRow(value, mDataRow)
       OldId = ID
       ' Key 0 means the next save will INSERT.
       mbIsNew = (CInt(mDataRow("ProductToOrderProductId")) = 0)
       ' RecordIsDeleted is derived from the copied DeletedDate, matching the rule in the
       ' DeletedDate setter.
       RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
     End Set
   End Property

#End Region


#Region " TABLE COLUMNS "

   ''' <summary>
   ''' Define the table columns for this business object
   ''' </summary>
   Protected Overrides Sub mDataTableInit()
     ' Defaults mark an unsaved link. The key is 0, both product ids are -1 (not chosen),
     ' DeletedDate is EmptyDateValue (active) and the timestamp is null. CreatedDateTime has no
     ' default, so it reads as MinValue.
     mDataTable = New DataTable
     With mDataTable

       Dim dc As DataColumn

       dc = New DataColumn("ProductToOrderProductId", GetType(System.Int32))
       dc.DefaultValue = 0
       .Columns.Add(dc)
       dc = New DataColumn(DISPLAY_FIELDNAME, GetType(System.Int32))
       dc.DefaultValue = -1
       .Columns.Add(dc)
       dc = New DataColumn("OrderProductId", GetType(System.Int32))
       dc.DefaultValue = -1
       .Columns.Add(dc)

       dc = New DataColumn("DeletedDate", GetType(System.DateTime))
       dc.DefaultValue = Constants.EmptyDateValue
       .Columns.Add(dc)
       dc = New DataColumn("CreatedDateTime", GetType(System.DateTime))
       .Columns.Add(dc)
       dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
       dc.DefaultValue = Nothing
       .Columns.Add(dc)

     End With
   End Sub

   ''' <summary>
   ''' The mFilterArguments object is used to specify custom filter parameters within this class.
   ''' When the objct has a DeletedDate field then the Base class constructor automatically adds a DeletedDate parameter by default.
   ''' 
   ''' To clear any default values just add a 
   ''' dim args as FilterArguments : args.ClearFilterParameters and then specify the specific search field parameters
   '''</summary>
   Public Class FilterArguments
     Inherits BaseFilterArguments


     ''' <summary>
     ''' Define the filter parameters for this business object
     ''' </summary>
     ''' <param name="arithOperator"></param>
     ''' <value></value>
     ''' <returns></returns>
     ''' <remarks></remarks>
     Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
       Get
         ' Reads 0 when no Id filter is set.
         Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductToOrderProductId", 0)
       End Get
       Set(ByVal value As Integer)
         SetFilter(TABLE_NAME, "ProductToOrderProductId", DbType.Int32, value, arithOperator)
       End Set
     End Property

     Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
       Get
         Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
       End Get
       Set(ByVal value As Integer)
         SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
       End Set
     End Property

     Public Property OrderProductId(Optional ByVal arithOperator As String = "=") As Integer
       Get
         Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderProductId", 0)
       End Get
       Set(ByVal value As Integer)
         SetFilter(TABLE_NAME, "OrderProductId", DbType.Int32, value, arithOperator)
       End Set
     End Property


     Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
       Get
         ' Reads MinValue when no DeletedDate filter is set.
         Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
       End Get
       Set(ByVal value As Date)
         SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
       End Set
     End Property
     ''' <summary>
     ''' Sets the deletedDate to be greater or equal fromDate and less than toDate
     ''' </summary>
     ''' <param name="fromDate">Inclusive start date for deletedDate</param>
     ''' <param name="toDate">Exclusive and date for deletedDate</param>
     ''' <remarks></remarks>
     Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
       SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
     End Sub

     Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
       Get
         Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", DateTime.MinValue)
       End Get
       Set(ByVal value As Date)
         SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
       End Set
     End Property
     ''' <summary>
     ''' Sets the createdDateTime to be greater or equal fromDate and less than toDate
     ''' </summary>
     ''' <param name="fromDate">Inclusive start date for CreatedDateTime</param>
     ''' <param name="toDate">Exclusive and date for CreatedDateTime</param>
     ''' <remarks></remarks>
     Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
       SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
     End Sub

     Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
       Get
         ' Reads Nothing when no timestamp filter is set.
         Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
       End Get
       Set(ByVal value As Byte())
         SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
       End Set
     End Property


     ''' <summary>
     ''' Every new instance filters on DeletedDate by default. Call ClearFilterParameters first
     ''' when soft-deleted rows must be included.
     ''' </summary>
     Public Sub New()
       'Create a FilterArgument that has a DELETED DATE parameter by default
       MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
     End Sub

   End Class

#End Region

 ''' <summary>
 ''' Field names used for this business class
 ''' Use to specify DataGrid and List Field Names
 ''' </summary>
 Public Class FieldNames
   ''' <summary>
   ''' Id and ProductToOrderProductId name the same column.
   ''' </summary>
   Public Const Id As String = "ProductToOrderProductId"
	Public Const ProductToOrderProductId As String = "ProductToOrderProductId"
   Public Const ProductId As String = "ProductId"
   Public Const OrderProductId As String = "OrderProductId"
   Public Const DeletedDate As String = "DeletedDate"
	Public Const CreatedDateTime As String = "CreatedDateTime"
	Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

   ''' <summary>
   ''' Only add this constant to the class when the primary table requires a custom join statement in the OpenRecordSql
   ''' </summary>
   ''' <remarks></remarks>
   Public Const OpenRecordSelect As String = "SELECT  ProductToOrderProductId, ProductId, OrderProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProductToOrderProduct]"
	''' <summary>
	''' Used for validation purposes to ensure that the datacolumn names are valid
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Shared Function ToArray() As String()
     ' The order follows the DataTable columns. GetFieldNames and InitDataRow both use this list
     ' to decide which names are valid.
     Return New String() {"ProductToOrderProductId", _
                          FieldNames.ProductId, _
                          FieldNames.OrderProductId, _
                          FieldNames.DeletedDate, _
                          FieldNames.CreatedDateTime, _
                          FieldNames.ConcurTimeStamp}
	End Function
End Class

End Class
