' Maps one row of [dbo].[GardeLinApiConnection] onto typed properties that all read and write one
' DataRow, mDataRow, which AddNew, OpenRecord, a list method or the RecordData setter must fill
' first. Save, delete and list calls branch on mSysArgs.ClientType: WebAPI and WCF clients forward
' the object to DalvaVanProvider, while others validate locally and run parameterised SQL that
' checks the ConcurTimeStamp column and targets the row by OldId. A local delete checks
' DeleteRecordOK, removes five child types, then the row; reactivation clears DeletedDate and
' revives children deleted with it. FilterArguments builds the WHERE parameters for every query,
' and FieldNames keeps the columns in select order.
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business object for a single connection row. Every persisted property goes through mDataRow, so
''' touching one before a row exists fails. Token and TokenExpiration are the exception: they are
''' ordinary auto-properties outside the row.
''' </summary>
<System.Runtime.Serialization.DataContract()>
Public Class GardeLinApiConnection

Inherits Torvovia.Core.BaseBusinessClass
   ''' <summary>
   ''' Column name of the API key. It is reused as the display member, the key property's column, a
   ''' filter column, and one half of the key/code pair that ValidateRecordUsingDatabase and
   ''' FetchListTestUnique keep unique.
   ''' </summary>
   Public Const DISPLAY_FIELDNAME As String = "GardeLinApiKey"
   ''' <summary>
   ''' NewCommon copies this into ClassNameAsWords.
   ''' </summary>
   Public Const ClassNameToText As String = "GardeLin Api Connection"

   ''' <summary>
   ''' Schema-qualified, bracketed table name. It is given to every RadPropertyKey attribute and to
   ''' every SetFilter and GetFilterValue call in FilterArguments, so attributes and filters all
   ''' name the same table.
   ''' </summary>
   Public Const TABLE_NAME As String = "[dbo].[GardeLinApiConnection]"

   ''' <summary>
   ''' When True, ValidateRecordUsingDatabase skips both the duplicate key/code count and the
   ''' timestamp check. A local save then relies only on ValidateRecord's field checks and the
   ''' timestamp test in the update's WHERE clause.
   ''' </summary>
   Public SkipDbUniquesness As Boolean

   ''' <summary>
   ''' Grid query used only by ListAsDataTable, and only for an empty OptionalStringArgument. Its
   ''' aliases become the column captions of the returned DataTable. The where text built from the
   ''' filter is passed to CreateCommand together with this query and LIST_SQL_ORDER_BY.
   ''' </summary>
   Private Const LIST_SQL As String = "SELECT GardeLinApiConnectionId, GardeLinApiConnectionCode As [GardeLin Api Connection Code], GardeLinApiKey As [GardeLin Api Key] FROM [dbo].[GardeLinApiConnection]"
   ''' <summary>
   ''' The leading space keeps the ORDER BY apart from whatever text comes before it in the built
   ''' command.
   ''' </summary>
   Private Const LIST_SQL_ORDER_BY As String = " ORDER BY GardeLinApiKey"

   ''' <summary>
   ''' Held only in memory. No column in mDataRow, FieldNames, the select lists or the insert and
   ''' update SQL carries Token or TokenExpiration, so they are never saved or loaded with the
   ''' record.
   ''' </summary>
   Public Property Token As String
Public Property TokenExpiration As DateTime
   ''' <summary>
   ''' Gives the base class the nested FilterArguments type. Its constructor already adds the
   ''' default DeletedDate parameter for this table, so base-built filters start with it.
   ''' </summary>
   Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
	Return New FilterArguments
End Function

''' <summary>
''' Turns a property's member name into its column name for filter expressions. Every mapped name
''' equals its column except ID, which becomes GardeLinApiConnectionId. Any other member, Token and
''' TokenExpiration included, throws NotSupportedException, so a new persisted property also needs a
''' case here.
''' </summary>
Public Shared Function [GetPropertysFieldName](m As Reflection.MemberInfo) As String
	Select Case m.Name
       Case "ID" : Return "GardeLinApiConnectionId"
	Case "GardeLinApiUrl" : Return "GardeLinApiUrl"
       Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
	Case "GardeLinApiKeySecret" : Return "GardeLinApiKeySecret"
	Case "DeletedDate" : Return "DeletedDate"
	Case "CreatedDateTime" : Return "CreatedDateTime"
	Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
	Case "GardeLinApiConnectionCode" : Return "GardeLinApiConnectionCode"
	Case "SupplierSuffix" : Return "SupplierSuffix"
	Case "DefaultSupplierId" : Return "DefaultSupplierId"
	Case Else
		Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
	End Select
End Function

Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
	Get
		Return False
	End Get
End Property

''' <summary>
''' Returns UniqueDescription, so lists and debug output show the API key and code rather than the
''' type name.
''' </summary>
Public Overrides Function ToString() As String
	Return Me.UniqueDescription
End Function

Public Overrides ReadOnly Property UniqueDescription() As String
	Get
		Dim UniqueDesc As New System.Text.StringBuilder
           ' The builder is empty at this first test, so no separator is added before the key. The
           ' second test adds ", " only if the key was non-empty. Key "K1" with code "C1" gives
           ' "K1, C1"; an empty key gives just "C1".
           If UniqueDesc.Length > 0 Then UniqueDesc.Append(", ")
           UniqueDesc.Append(Me.GardeLinApiKey)
           If UniqueDesc.Length > 0 Then UniqueDesc.Append(", ")
           UniqueDesc.Append(Me.GardeLinApiConnectionCode)
		Return UniqueDesc.ToString
	End Get
End Property

''' <summary>
''' Lookups by code, such as GetIdByCode, search the GardeLinApiConnectionCode column.
''' </summary>
Public Overrides ReadOnly Property FindMember() As String
	Get
		Return "GardeLinApiConnectionCode"
	End Get
End Property
''' <summary>
''' The identity column. The update's WHERE, the insert's SCOPE_IDENTITY read-back and the Id filter
''' all use this same column.
''' </summary>
Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
	Get
		Return "GardeLinApiConnectionId"
	End Get
End Property

Public Overrides ReadOnly Property ValueMember As String
	Get
		Return "GardeLinApiConnectionId"
	End Get
End Property

''' <summary>
''' Bound controls show the API key. FindMember and the combo query use the code column instead.
''' </summary>
Public Overrides ReadOnly Property DisplayMember() As String
	Get
		Return DISPLAY_FIELDNAME
	End Get
End Property
   Public Overrides ReadOnly Property TableName() As String
       Get
           Return TABLE_NAME
       End Get
   End Property

#Region " Data Control "
#Region " Record Maintenance "
''' <summary>
''' Returns whether object has been updated by a different user or session causing an update 
''' to fail with a concurrency error.
''' </summary>
''' <value></value>
''' <remarks></remarks>
Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
	Get
		Return MyBase.ObjectHasBeenUpdated

	End Get
End Property

#End Region
#End Region

#Region "Public Properties"
   Public Overrides Property ID() As Object
       Get
           ' A DBNull id reads as 0. OpenRecord and DeleteRecord treat 0 as "no id given", so a
           ' row without an id is refused by their guards.
           If IsDBNull(mDataRow("GardeLinApiConnectionId")) Then Return 0
           Return mDataRow("GardeLinApiConnectionId")
       End Get
       Set(ByVal value As Object)

           ' Nothing and DBNull are both stored as DBNull. Any other value is stored as given, and
           ' the Int32 column either converts it or rejects it.
           If value Is Nothing OrElse IsDBNull(value) Then
               mDataRow("GardeLinApiConnectionId") = DBNull.Value
		Else
               mDataRow("GardeLinApiConnectionId") = value
		End If

	End Set
End Property

   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "GardeLinApiUrl")>
<System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
<System.ComponentModel.DisplayName("GardeLin Api Url")>
<System.ComponentModel.DataAnnotations.Required(ErrorMessage:="GardeLin Api Url is required")>
Public Property GardeLinApiUrl() As String
	Get
		Return mDataRow("GardeLinApiUrl")
	End Get
	Set(ByVal value As String)
		' Trimmed before storing. VB's Trim turns Nothing into "", so a null URL is stored as an
		' empty string and then fails ValidateRecord's IsNullOrEmpty test instead of reaching the
		' database.
		mDataRow("GardeLinApiUrl") = Trim(value)
	End Set
End Property

   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
   <System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
   <System.ComponentModel.DisplayName("GardeLin Api Key")>
   <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="GardeLin Api Key is required")>
   Public Property GardeLinApiKey() As String
       Get
           Return mDataRow(DISPLAY_FIELDNAME)
       End Get
       Set(ByVal value As String)
           ' Same trimming as the URL. The trimmed key is also what the duplicate check compares
           ' against other rows.
           mDataRow(DISPLAY_FIELDNAME) = Trim(value)
       End Set
   End Property

   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "GardeLinApiKeySecret")>
   <System.ComponentModel.DataAnnotations.DataType(System.ComponentModel.DataAnnotations.DataType.MultilineText)>
   <System.ComponentModel.DisplayName("GardeLin Api Key Secret")>
   <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="GardeLin Api Key Secret is required")>
   Public Property GardeLinApiKeySecret() As String
	Get
		Return mDataRow("GardeLinApiKeySecret")
	End Get
	Set(ByVal value As String)
		' The secret is trimmed the same way. It is required by ValidateRecord but plays no part
		' in uniqueness or lookups.
		mDataRow("GardeLinApiKeySecret") = Trim(value)
	End Set
End Property

   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
<System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
<System.ComponentModel.DisplayName("Deleted Date")>
Public Property DeletedDate() As Date
	Get
		' Returns the raw column. New rows get EmptyDateValue both from the column default and
		' from AddNew, so an active record reads back EmptyDateValue, not Nothing.
		Return mDataRow("DeletedDate")
	End Get
	Set(ByVal value As Date)
		' Date's Nothing is DateTime.MinValue, so an unset date is first normalised to
		' EmptyDateValue. RecordIsDeleted is then recomputed: EmptyDateValue means active and any
		' other date means deleted. ReActivateRecord uses this to undelete.
		If value = Nothing Then
			value = Torvovia.Interfaces.Constants.EmptyDateValue
		End If
		RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)

		mDataRow("DeletedDate") = value
	End Set
End Property

   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
   <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
   <System.ComponentModel.DisplayName("Created Date Time")>
   Public ReadOnly Property CreatedDateTime() As Date
	Get
		' A DBNull creation time reads as Nothing, which is DateTime.MinValue. The column has no
		' default, so it holds a value only after AddNew stamps it or a database row is loaded.
		If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
		Return mDataRow("CreatedDateTime")
	End Get
End Property

''' <summary>
''' Sql server 2005 time stamp for concurency checking
''' </summary>
''' <value></value>
''' <remarks></remarks>
<Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
<System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
<System.ComponentModel.DisplayName("Concur Time Stamp")>
Public Overrides Property ConcurTimeStamp() As Byte()
	Get
		If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing 'Standard return in this case
		' SaveRecord overwrites this after each successful write with the timestamp read back
		' through the output parameter. The update's WHERE clause and IsTimeStampCurrent both
		' compare against the value held here.
		Return CType(mDataRow("ConcurTimeStamp"), Byte())
	End Get
	Set(ByVal value As Byte())
		mDataRow("ConcurTimeStamp") = value
	End Set
End Property

   ''' <summary>
   ''' The 20-character limit is declared only by attribute. The setter just trims, and
   ''' ValidateRecord only tests for empty.
   ''' </summary>
   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "GardeLinApiConnectionCode")>
   <System.ComponentModel.DataAnnotations.StringLength(20)>
   <System.ComponentModel.DisplayName("GardeLin Code")>
   <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="GardeLin Code is required")>
   Public Property GardeLinApiConnectionCode() As String
       Get
           Return mDataRow("GardeLinApiConnectionCode")
       End Get
       Set(ByVal value As String)
           ' Trimmed before storing, so a code typed with surrounding spaces is saved, and
           ' compared in the duplicate check, without them.
           mDataRow("GardeLinApiConnectionCode") = Trim(value)
       End Set
   End Property

   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "SupplierSuffix")>
   <System.ComponentModel.DataAnnotations.StringLength(20)>
   <System.ComponentModel.DisplayName("Supplier Suffix")>
   Public Property SupplierSuffix() As String
       Get
           Return mDataRow("SupplierSuffix")
       End Get
       Set(ByVal value As String)
           ' Optional field. It is neither required nor checked by ValidateRecord, so an unset
           ' suffix is saved as the column default "".
           mDataRow("SupplierSuffix") = Trim(value)
       End Set
   End Property

   <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DefaultSupplierId")>
   <System.ComponentModel.DisplayName("Default Supplier")>
   <System.ComponentModel.DataAnnotations.UIHint("DDLSuppliers")>
   <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Default Supplier is required")>
   Public Property DefaultSupplierId() As Integer
       Get
           ' Holds -1 from mDataTableInit until set. ValidateRecord rejects only 0, while
           ' DefaultSupplier treats -1 as a request for a blank supplier.
           Return mDataRow("DefaultSupplierId")
       End Get
       Set(ByVal value As Integer)
           mDataRow("DefaultSupplierId") = value
       End Set
   End Property

   ''' <summary>
   ''' Cache behind DefaultSupplier. It persists across calls and is re-synchronised whenever
   ''' DefaultSupplierId changes.
   ''' </summary>
   Private _defaultSupplier As Supplier
   Public ReadOnly Property DefaultSupplier() As Supplier
       Get

           ' On first access, a Supplier is created on this object's transaction and given a blank
           ' row, so the ID comparison below always has a row to read.
           If _defaultSupplier Is Nothing Then
               _defaultSupplier = New Supplier(mSysArgs, mDbTransaction)
               _defaultSupplier.AddNew()
           End If
           With _defaultSupplier
               ' Reloads only when the cached supplier's ID differs from DefaultSupplierId. A
               ' value of -1 reloads a blank supplier; any other value opens that record. For
               ' example, if the cache holds supplier 5 and DefaultSupplierId becomes 7, record 7
               ' is opened and returned.
               If CInt(.ID) <> Me.DefaultSupplierId Then
                   If Me.DefaultSupplierId = -1 Then
                       .AddNew()
                   Else
                       Dim _openResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.DefaultSupplierId)
                       If _openResult.Result = IMethodResult.MethodResultStatus.Success Then
                           'do nothing
                       Else
                           ' Clearing the cache makes the next access start from a fresh Supplier.
                           ' The With block evaluated its target once, so .ClassNameAsWords on the
                           ' next line still reads the supplier that failed to open.
                           _defaultSupplier = Nothing
                           Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & _openResult.ErrorMessage)
                       End If
                   End If
               End If
           End With
           Return _defaultSupplier
       End Get
   End Property

   ''' <summary>
   ''' Each access queries afresh through a new GardeLinApiConnectionFacility on the same
   ''' transaction, passing this record's ID and its CreatedDateTime as the date argument. Nothing
   ''' is cached, so repeated reads repeat the query.
   ''' </summary>
   Public ReadOnly Property GardeLinApiConnectionFacilitys() As System.Collections.Generic.List(Of BusinessObjects.GardeLinApiConnectionFacility)
	Get
           Dim _GardeLinApiConnectionFacility As New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)
           Return _GardeLinApiConnectionFacility.ListAsGardeLinApiConnectionFacilitysByGardeLinApiConnectionId(Me.ID, Me.CreatedDateTime)
       End Get
End Property


   ''' <summary>
   ''' Same uncached query-per-access pattern, with CreatedDateTime as the date argument.
   ''' </summary>
   Public ReadOnly Property GardeLinApiConnectionInwardReceiptCharacteristics() As System.Collections.Generic.List(Of BusinessObjects.GardeLinApiConnectionInwardReceiptCharacteristic)
       Get
           Dim _GardeLinApiConnectionInwardReceiptCharacteristic As New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction)
           Return _GardeLinApiConnectionInwardReceiptCharacteristic.ListAsGardeLinApiConnectionInwardReceiptCharacteristicsByGardeLinApiConnectionId(Me.ID, Me.CreatedDateTime)
       End Get
   End Property


   ''' <summary>
   ''' Same uncached pattern for marketers, again passing ID and CreatedDateTime.
   ''' </summary>
   Public ReadOnly Property GardeLinApiConnectionMarketers() As System.Collections.Generic.List(Of BusinessObjects.GardeLinApiConnectionMarketer)
       Get
           Dim _GardeLinApiConnectionMarketer As New GardeLinApiConnectionMarketer(mSysArgs, mDbTransaction)
           Return _GardeLinApiConnectionMarketer.ListAsGardeLinApiConnectionMarketersByGardeLinApiConnectionId(Me.ID, Me.CreatedDateTime)
       End Get
   End Property


#End Region

#Region "Public Methods"
   ''' <summary>
   ''' Starts a blank record. A new DataRow takes the column defaults, OldId 0 means no update can
   ''' target an old id, and mbIsNew makes the next save an insert. The insert does not send
   ''' CreatedDateTime, so this local DateTime.Now stamp is never written to the table.
   ''' </summary>
   Public Overrides Sub AddNew()
	mbIsNew = True
	Me.OldId = 0
	Me.RecordIsDeleted = False
	mDataRow = Me.CreateDataRow
	mDataRow("CreatedDateTime") = DateTime.Now
	mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
End Sub

   ''' <summary>
   ''' Turns the loaded record into an unsaved copy. Column values stay, but the id and OldId become
   ''' 0, and mbIsNew makes the next SaveRecord insert a new row. The timestamp and CreatedDateTime
   ''' are left as loaded; the insert ignores both.
   ''' </summary>
   Public Overrides Sub Clone()
       mbIsNew = True
       Me.OldId = 0
       mDataRow("GardeLinApiConnectionId") = 0
   End Sub

   ''' <summary>
   ''' Return true if record exists in database.
   ''' Assumes mDatarow contains primary keys for the table.
   ''' Uniquesness is tested based for this row.
   ''' Test is based on dbKeys.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
       Return MyBase.RecordExists(filterArgs)
   End Function
''' <summary>
''' DBNull returns False without running a query. Any other value becomes an "Id =" filter; Nothing
''' converts to 0 on assignment to the Integer property, giving Id = 0.
''' </summary>
Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
       If IsDBNull(value) Then Return False
       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           .Id("=") = value
       End With
       Return Me.RecordExists(filterArgs)
End Function
Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

       ' A throwaway instance on the same transaction supplies a row with this table's columns and
       ' defaults. The base overload then receives the caller's row, that fresh row and the
       ' FieldNames list.
       Dim myNewRow As DataRow = New GardeLinApiConnection(mSysArgs, mDbTransaction).mDataTable.NewRow()
	Me.InitDataRow(dataRow, myNewRow, FieldNames.ToArray)

End Sub
   ''' <summary>
   ''' The Integer type argument matches the Int32 identity column.
   ''' </summary>
   Public Overloads Function GetIdByCode(ByVal value As String) As Integer
       Return MyBase.GetIdByCode(Of Integer)(value)
   End Function
   ''' <summary>
   ''' Returns a list of field names for this business object.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function GetFieldNames() As String()
       ' The array order matches the select lists and GetOpenRecordSelect.
       Return BusinessObjects.GardeLinApiConnection.FieldNames.ToArray
   End Function

   ''' <summary>
   ''' Open record using an Id value.
   ''' </summary>
   ''' <param name="value"></param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
       ' CType also converts "0" or 0L to 0, and Nothing converts to 0 as well, so all of these
       ' count as unspecified. A non-numeric string throws InvalidCastException before any query
       ' runs.
       If CType(value, Integer) = 0 Then
		Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.BusinessRuleFailure, "Unable to open record where Id has not been specified.")
	End If

       ' Besides the id test, the filter keeps the default deleted-date parameter its constructor
       ' added.
       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           .Id("=") = value
       End With
       Return Me.OpenRecordByFilterArguments(filterArgs)
End Function
Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
	Return MyBase.OpenRecordByFilterArguments(filterArgs)
End Function

   ''' <summary>
   ''' Looks a record up by the pair that ValidateRecordUsingDatabase keeps unique. The arguments go
   ''' into the filter as given, without the trimming the property setters apply.
   ''' </summary>
   Public Function OpenRecordByGardeLinApiKeyGardeLinApiConnectionCode(ByVal gardeLinApiKey As String, ByVal gardeLinApiConnectionCode As String) As Torvovia.Interfaces.IMethodResult
       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           .GardeLinApiKey("=") = gardeLinApiKey
           .GardeLinApiConnectionCode("=") = gardeLinApiConnectionCode
       End With
       Return Me.OpenRecordByFilterArguments(filterArgs)
   End Function


   ''' <summary>
   ''' Uses the same two-column filter as the lookup above, but RecordExists answers without loading
   ''' the row into this instance.
   ''' </summary>
   Public Function RecordExistsForGardeLinApiKeyGardeLinApiConnectionCode(ByVal gardeLinApiKey As String, ByVal gardeLinApiConnectionCode As String) As Boolean
       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           .GardeLinApiKey("=") = gardeLinApiKey
           .GardeLinApiConnectionCode("=") = gardeLinApiConnectionCode
       End With
       Return Me.RecordExists(filterArgs)
   End Function


   ''' <summary>
   ''' Saves active record information to the dataobject.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
	' The parameterless save always broadcasts. SaveCheckedListData calls SaveRecord(False)
	' instead, so a batch does not raise one event per item.
	Return Me.SaveRecord(True)
End Function

   Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
       ' The action is fixed before saving because mbIsNew is cleared after a successful insert.
       ' Both the broadcast and the audit use this captured value.
       Dim _methodResult As New MethodResult, zalbeRexAction As IObjectEvents.zalbeRexAction
       If mbIsNew Then
           zalbeRexAction = IObjectEvents.zalbeRexAction.NewItemCreated
       Else
           zalbeRexAction = IObjectEvents.zalbeRexAction.ItemUpdated
       End If

       Dim ValidateResults As List(Of IValidateRecordResult)

       ' WebAPI and WCF clients hand the whole save to the data provider. Local validation,
       ' the concurrency check, auditing and AcceptChanges below run only for other client types.
       Select Case mSysArgs.ClientType
           Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               Dim _methodResultSave As New Torvovia.Core.MethodResult
               ' The provider fills ErrorMessage when it fails, and only a True result broadcasts.
               ' In this branch mbIsNew and OldId are not updated, whatever the outcome.
               If mSysArgs.DalvaVanProvider.SaveRecordData(Me, _methodResultSave.ErrorMessage) = True Then
                   If broadCastEvents = True Then
                       Diagnostics.Debug.Write(String.Concat("Save Completed: ", zalbeRexAction.ToString))
                       Broadcast(zalbeRexAction, Me.ID)
                   End If
                   _methodResultSave.Result = IMethodResult.MethodResultStatus.Success
               Else
                   _methodResultSave.Result = IMethodResult.MethodResultStatus.Error
               End If
               Return _methodResultSave
           Case Else
               ' Cleared on every local attempt. It is set again only when the write reports no
               ' affected row.
               Me.ReOpenRequired = False
               ' Local checks run first, and the database checks append to the same list. All
               ' problems therefore come back together in one result rather than stopping at the
               ' first.
               ValidateResults = ValidateRecord()
               ValidateRecordUsingDatabase(ValidateResults)
               If ValidateResults.Count > 0 Then
                   Return New Torvovia.Core.MethodResult(ValidateResults)
               Else
                   ' A valid but unchanged record returns Success without running any SQL, audit
                   ' or broadcast.
                   If Me.HasChanges = False Then
                       Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                   Else
                       Try

                           ' mbIsNew selects insert or update and is also passed as bIsInsert, so
                           ' the statement and the parameter directions agree.
                           Dim _myDbCommand As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                           ' A result of 0 is treated as a concurrency failure. The update's WHERE
                           ' requires both the id and the loaded timestamp, so it matches no row
                           ' once another save has changed that timestamp. ReOpenRequired tells
                           ' the caller to reload before retrying.
                           If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, _myDbCommand) = 0 Then
                               Me.ReOpenRequired = True
                               Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
                           End If

                           ' After an insert, ReturnId carries SCOPE_IDENTITY from the same batch.
                           ' After an update it just echoes @WhereId, which is why it is read back
                           ' only for new records.
                           If mbIsNew Then
                               'Set the Id created by the database
                               Me.mDataRow("GardeLinApiConnectionId") = mDb.GetParameterValue(_myDbCommand, "ReturnId")
                           End If
                           ' The literal is never empty, so this branch always runs. The row takes
                           ' the new timestamp the command read back, which the next update must
                           ' then match.
                           If "ConcurTimeStamp".Length > 0 Then
                               'Set the time stamp created by the database
                               Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(_myDbCommand, "ConcurTimeStamp")
                           End If
                           ' The audit runs while the DataRow still holds its pending changes.
                           ' AcceptChanges afterwards marks the current values as the row's
                           ' original values.
                           Me.SaveRecordAudit(zalbeRexAction)
                           Me.mDataRow.AcceptChanges()
                           If broadCastEvents = True Then Broadcast(zalbeRexAction, Me.ID)

                           ' OldId now follows the saved id, so the next update's @WhereId and
                           ' IsTimeStampCurrent target this row. Setting mbIsNew to False makes
                           ' the next save an update.
                           Me.OldId = Me.ID
                           mbIsNew = False
                           _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success

                       Catch ex As System.Exception
                           ' Any exception, including one from the audit or broadcast, becomes an
                           ' error result instead of propagating. Steps that already ran, such as
                           ' the SQL write, are not undone in this method.
                           _methodResult = New Torvovia.Core.MethodResult("Error Saving GardeLin Api Connection", ex)
                       End Try

                       Return _methodResult
                   End If
               End If
       End Select
   End Function

   Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
	' Remote clients hand both lists to the provider in one call. Other clients process the
	' checked values first, then the unchecked ones, and return the first failing result.
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               Dim _methodResultSave As New Torvovia.Core.MethodResult
               If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, _methodResultSave.ErrorMessage) = True Then
                   _methodResultSave.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
               Else
                   _methodResultSave.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error
               End If
               Return _methodResultSave
		Case Else
			' The cast throws InvalidCastException when parentId cannot become an Integer, before
			' any record is touched.
			Dim parentIdInt As Integer = CType(parentId, Integer)
               Dim filterArgs As New FilterArguments
               With filterArgs
                   ' The loop variable converts each element to Integer, so a non-numeric entry
                   ' throws. For each item, the existence test runs on a cleared filter. When it
                   ' reports no match, a fresh record from AddNew is saved with events off, and a
                   ' failed save is returned at once.
                   For Each myItem As Integer In checkedValues
                       .ClearFilterParameters()
                       If Me.RecordExists(filterArgs) = False Then
                           Me.AddNew()
                           Dim _saveResult As Torvovia.Interfaces.IMethodResult = Me.SaveRecord(False)
                           If _saveResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                               'do nothing
                           Else
                               Return _saveResult
                           End If
                       End If
                   Next
                   ' Each unchecked id that still exists is deleted with EnforceDelete on, events
                   ' off and warnings ignored. EnforceDelete is not reset afterwards, so it stays
                   ' on for later calls on this instance.
                   For Each myItem As Integer In unCheckedValues
                       .ClearFilterParameters()
                       .Id("=") = myItem
                       If Me.RecordExists(filterArgs) = True Then
                           Me.EnforceDelete = True
                           Dim _deleteResult As Torvovia.Interfaces.IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=True)
                           If _deleteResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                               'do nothing
                           Else
                               Return _deleteResult
                           End If
                       End If
                   Next
               End With
               Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
       End Select

End Function

   Public Overrides ReadOnly Property HasChanges() As Boolean
       Get
           Return MyBase.HasChanges
       End Get
   End Property

   ''' <summary>
   ''' The statement type follows mbIsNew. bIsInsert only decides the timestamp parameter's
   ''' direction.
   ''' </summary>
   Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
       Dim myDbCommand As System.Data.Common.DbCommand
       If mbIsNew Then
           myDbCommand = Me.CreateInsertDbCommand(myDb)
       Else
           myDbCommand = Me.CreateUpdateDbCommand(myDb)
       End If
       Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
       Return myDbCommand

   End Function

   ''' <summary>
   ''' The identity, CreatedDateTime and ConcurTimeStamp columns are left to the database. The
   ''' trailing SELECT reads the new identity, and the timestamp of the row just created, into the
   ''' output parameters.
   ''' </summary>
   Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

       Dim sSQL As New System.Text.StringBuilder
       sSQL.Append("INSERT INTO [dbo].[GardeLinApiConnection](")
       sSQL.Append("GardeLinApiUrl")		'1
       sSQL.Append(", GardeLinApiKey")		'1.1
       sSQL.Append(", GardeLinApiKeySecret")		'2
       sSQL.Append(", DeletedDate")		'4
       sSQL.Append(", GardeLinApiConnectionCode")		'6
       sSQL.Append(", SupplierSuffix")		'7
       sSQL.Append(", DefaultSupplierId")		'8
       sSQL.Append(") VALUES(")
       sSQL.Append(" @GardeLinApiUrl")		'1
       sSQL.Append(", @GardeLinApiKey")		'1.1
       sSQL.Append(", @GardeLinApiKeySecret")		'2
       sSQL.Append(", @DeletedDate")		'4
       sSQL.Append(", @GardeLinApiConnectionCode")		'6
       sSQL.Append(", @SupplierSuffix")		'7
       sSQL.Append(", @DefaultSupplierId")		'8
       sSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GardeLinApiConnection] WHERE GardeLinApiConnectionId= SCOPE_IDENTITY()")
       Return myDb.GetSqlStringCommand(sSQL.ToString)

End Function

Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

       Dim sSQL As New System.Text.StringBuilder
       sSQL.Append("UPDATE [dbo].[GardeLinApiConnection] SET ")
       sSQL.Append(Me.SaveRecordUpdateSQLGet)
       sSQL.Append(" WHERE GardeLinApiConnectionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
       sSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[GardeLinApiConnection] WHERE GardeLinApiConnectionId=@WhereId")
       Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sSQL.ToString)
       myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

       Return myDbCommand
End Function

Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
       myDb.AddInParameter(myDbCommand, "GardeLinApiUrl", DbType.String, Me.GardeLinApiUrl)
       myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.GardeLinApiKey)
       myDb.AddInParameter(myDbCommand, "GardeLinApiKeySecret", DbType.String, Me.GardeLinApiKeySecret)
       myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)
       myDb.AddInParameter(myDbCommand, "GardeLinApiConnectionCode", DbType.String, Me.GardeLinApiConnectionCode)
       myDb.AddInParameter(myDbCommand, "SupplierSuffix", DbType.String, Me.SupplierSuffix)
       myDb.AddInParameter(myDbCommand, "DefaultSupplierId", DbType.Int32, Me.DefaultSupplierId)
       Dim _concurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
       If bIsInsert Then
           _concurParam.Direction = ParameterDirection.Output
       Else
           _concurParam.Direction = ParameterDirection.InputOutput
           _concurParam.Value = Me.ConcurTimeStamp
       End If
       ' ReturnId is an output in both cases, but SaveRecord reads it only after an insert.
       myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
End Sub
   ''' <summary>
   ''' Validates the record.  Returns a list of Validation errors.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
	' Each missing required field adds one entry keyed by its column name. An empty list means the
	' record is valid, and SaveRecord treats any entry as failure. For example, a blank URL
	' together with a DefaultSupplierId of 0 gives two entries.
	Dim Errors As New System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)

       If String.IsNullOrEmpty(Me.GardeLinApiUrl) Then
           Errors.Add(New ValidateRecordResult("GardeLinApiUrl", String.Concat("GardeLin Api Url must be specified.")))
       End If
       If String.IsNullOrEmpty(Me.GardeLinApiKey) Then
           Errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, String.Concat("GardeLin Api Key must be specified.")))
       End If
       If String.IsNullOrEmpty(Me.GardeLinApiKeySecret) Then
           Errors.Add(New ValidateRecordResult("GardeLinApiKeySecret", String.Concat("GardeLin Api Key Secret must be specified.")))
       End If
       If String.IsNullOrEmpty(Me.GardeLinApiConnectionCode) Then
           Errors.Add(New ValidateRecordResult("GardeLinApiConnectionCode", String.Concat("GardeLin Code must be specified.")))
       End If
       ' Only 0 counts as missing here, so the column default of -1 passes this check.
       If Me.DefaultSupplierId = 0 Then
		Errors.Add(New ValidateRecordResult("DefaultSupplierId", String.Concat("Default Supplier must be specified.")))
	End If

       Return Errors
End Function

   ''' <summary>
   ''' Message attached to the ConcurTimeStamp entry when IsTimeStampCurrent returns False.
   ''' </summary>
   Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

   Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
       If SkipDbUniquesness = False Then
           ' Duplicate detection runs for new records and for changed existing records. An edit
           ' that changes key or code to match another row is counted here.
           If Me.IsNew OrElse Me.HasChanges Then

               ' Counts other rows that share this key and code. The Id <> Me.ID test leaves this
               ' record out; a new record's ID is 0, so every stored row is compared. Example: a
               ' new record with key K and code C, while row 12 already holds K and C, gives a
               ' count of 1.
               Dim filterArgs As New FilterArguments
               With filterArgs
                   .GardeLinApiKey("=") = Me.GardeLinApiKey
                   .GardeLinApiConnectionCode("=") = Me.GardeLinApiConnectionCode
                   .Id("<>") = Me.ID
               End With

               Dim myCount As Integer
               Const myCountSql As String = "SELECT COUNT(GardeLinApiConnectionId) AS Tally FROM [dbo].[GardeLinApiConnection] "
               Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, myCountSql)
                   myCount = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, myDbCommand, 0)
               End Using

               ' Any number of matches above zero adds a single error, keyed by the id column.
               If myCount > 0 Then
                   errors.Add(New ValidateRecordResult("GardeLinApiConnectionId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
               End If
           End If
           ' The timestamp test runs for every save, new or not, as long as SkipDbUniquesness is
           ' False.
           If Me.IsTimeStampCurrent = False Then
               errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
           End If
       End If
   End Sub


   ''' <summary>
   ''' Tests that the concur timestamp stored in the database is the same as that being attempted to be saved.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function IsTimeStampCurrent() As Boolean
       ' The literal is never empty, so this early return never fires and the database check below
       ' always runs.
       If "ConcurTimeStamp".Length = 0 Then Return True

       ' Matches OldId, the id the row was loaded or last saved with, together with the in-memory
       ' timestamp. For a new record OldId is 0.
       Dim filterArgs As New FilterArguments
       With filterArgs
           .ClearFilterParameters()
           .Id("=") = Me.OldId
           .ConcurTimeStamp("=") = Me.ConcurTimeStamp
       End With
       Return MyBase.IsTimeStampCurrent(filterArgs)
   End Function
#Region " Record deletion "

''' <summary>
''' Deletes the record.
''' </summary>
''' <param name="value">Primary key of record to delete</param>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

	' A zero id is refused before any remote call or query is made.
	If value.Equals(0) Then
           Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BusinessRuleFailure, "Unable to delete GardeLin Api Connection & record where GardeLinApiConnectionId has not been specified.")
	End If
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               Dim _methodResultSave As New Torvovia.Core.MethodResult
               ' EnforceDelete is passed through, so the provider receives the same forced-delete
               ' setting the local path would use.
               If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, _methodResultSave.ErrorMessage) = True Then
                   If broadCastEvents = True Then
                       Broadcast(IObjectEvents.zalbeRexAction.ItemDeleted, value)
                   End If
                   _methodResultSave.Result = IMethodResult.MethodResultStatus.Success
               Else
                   _methodResultSave.Result = IMethodResult.MethodResultStatus.Error
               End If
               Return _methodResultSave
           Case Else
               Try

                   ' Opening loads this instance with the target record and replaces whatever it
                   ' held. The checks that follow read the opened DeletedDate.
                   Dim opResult As Torvovia.Interfaces.IMethodResult = Me.OpenRecord(value)
                   ' If the row opens, its DeletedDate is already earlier than the server's date,
                   ' and EnforceDelete is off, the call returns Success without touching children
                   ' or the row. The date comes from mSysArgs on this transaction, not from the
                   ' local clock.
                   If opResult.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then
                       Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
                   End If

                   ' A failed open is returned unchanged, so an unknown id yields the open's own
                   ' result.
                   If opResult.Result <> IMethodResult.MethodResultStatus.Success Then Return opResult

                   ' DeleteRecordOK and then DeleteChildren must each succeed before this row is
                   ' deleted. Children therefore go first, and a failure among them leaves this
                   ' row in place.
                   opResult = Me.DeleteRecordOK(value)
                   If opResult.Result <> IMethodResult.MethodResultStatus.Success Then Return opResult
                   'Delete child records
                   opResult = Me.DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                   If opResult.Result <> IMethodResult.MethodResultStatus.Success Then Return opResult

                   Dim filterArgs As New FilterArguments
                   With filterArgs
                       .ClearFilterParameters()
                       .Id("=") = value
                   End With

                   ' The base builds the delete from an Id filter. The affected-row count is not
                   ' checked.
                   Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                       Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                   End Using

                   ' The record is marked deleted and audited only after the delete command ran
                   ' without throwing.
                   Me.RecordIsDeleted = True
                   Me.DeleteRecordAudit()

                   If broadCastEvents = True Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.ItemDeleted, value)

                   Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

               Catch ex As System.Exception
                   ' In both branches the returned message is built from the exception's text, and
                   ' the exception itself is kept in the result.
                   If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                       Dim sqlEx As System.Data.SqlClient.SqlException = ex
                       ' Only this error number gets the foreign-key message from
                       ' CreateForeignKeyConstraintErrorMessage. Every other exception gets the
                       ' generic deleting message.
                       If sqlEx.Number = 547 Then
                           Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                       End If
                   End If
                   Return New Torvovia.Core.MethodResult(String.Concat("Error Deleting 'GardeLin Api Connection' Record: ", ex.Message), ex)
               End Try
       End Select

   End Function
   ''' <summary>
   ''' Test if record can be deleted, with no warnings.
   ''' </summary>
   ''' <param name="value">key value</param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
	' Starts as BusinessRuleFailure. The remote branch then sets Result from the provider's
	' answer; the provider can also fill ErrorMessage and WarningMessage.
	Dim _methodResult As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.BusinessRuleFailure)
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, _methodResult.ErrorMessage, _methodResult.WarningMessage, ignoreWarnings) = True Then
                   _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
               Else
                   _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.BusinessRuleFailure
               End If
               Return _methodResult
           Case Else
               Dim recordType As String = Me.ClassNameAsWords
               ' The tests run in this order: an error message fails whatever ignoreWarnings says;
               ' then ignoreWarnings returns a new Success; then a warning message fails; anything
               ' else succeeds.
               If Len(_methodResult.ErrorMessage) > 0 Then Return _methodResult
               If ignoreWarnings = True Then Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
               If Len(_methodResult.WarningMessage) > 0 Then Return _methodResult
               _methodResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
               Return _methodResult
       End Select


   End Function

''' <summary>
''' Delete multiple records
''' </summary>
''' <param name="ids">array of ids to delete</param>
''' <returns>IMethodResult</returns>
''' <remarks></remarks>
Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
       ' The base works with a fresh instance, so the row loaded in this object is left as it is.
       Return DeleteRecordsByIds(New GardeLinApiConnection(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
   End Function

''' <summary>
''' Delete all records
''' </summary>
''' <returns>IMethodResult</returns>
Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult

       ' A new FilterArguments still carries its constructor's default deleted-date parameter.
       ' Events are off, and warnings are not ignored.
       Dim filterArgs As New FilterArguments
       Return Me.DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=False)

End Function

''' <summary>
''' Delete child records
''' </summary>
''' <param name="value">key value</param>
''' <returns></returns>
''' <remarks></remarks>
Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
       ' Children are deleted in a fixed order, each handler taking this object's EnforceDelete.
       ' The first non-success result is returned and later types are skipped; deletions already
       ' done stay done. Any exception becomes a single error result.
       Try

           Dim opResult As Torvovia.Interfaces.IMethodResult
           opResult = (New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByGardeLinApiConnectionId(value, broadCastEvents, ignoreWarnings)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return opResult

           opResult = (New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByGardeLinApiConnectionId(value, broadCastEvents, ignoreWarnings)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return opResult

           opResult = (New GardeLinApiConnectionMarketer(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByGardeLinApiConnectionId(value, broadCastEvents, ignoreWarnings)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return opResult

           opResult = (New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByGardeLinApiConnectionId(value, broadCastEvents, ignoreWarnings)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return opResult

           opResult = (New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction) With {.EnforceDelete = Me.EnforceDelete}).DeleteRecordsByGardeLinApiConnectionId(value, broadCastEvents, ignoreWarnings)
           If opResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return opResult

           Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

       Catch ex As System.Exception
           Return New Torvovia.Core.MethodResult("Error deleting child records for GardeLin Api Connection", ex)
       End Try
   End Function

   ''' <summary>
   ''' With EnforceDelete on, ClearFilterParameters removes what the constructor added, so a forced
   ''' delete is narrowed only by the filters callers set afterwards.
   ''' </summary>
   Private Function GetDeleteFilterArguments() As FilterArguments
       Dim filterArgs As New FilterArguments
       If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
       Return filterArgs
   End Function

   ''' <summary>
   ''' Deletes every connection that points at one supplier, through the base filter delete, using
   ''' the deleted-date handling chosen by GetDeleteFilterArguments.
   ''' </summary>
   Public Function DeleteRecordsByDefaultSupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
       Dim filterArgs As FilterArguments = Me.GetDeleteFilterArguments
       filterArgs.DefaultSupplierId("=") = value
       Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
   End Function

''' <summary>
''' ReActivate parent record
''' </summary>
''' <param name="value">key of index to activate</param>
''' <remarks></remarks>
   Public Overrides Sub ReActivateRecord(ByVal value As Object)

       ' NewCommon sets UsesDeletedDate to True, so for this class the method carries on past this
       ' test.
       If Me.UsesDeletedDate = False Then Exit Sub
       ' A separate instance does the work, so this object's row is not replaced. An open or save
       ' failure throws InvalidOperationException carrying the result's message.
       Dim bo As New GardeLinApiConnection(mSysArgs, mDbTransaction)
       Dim opResult As Torvovia.Interfaces.IMethodResult = bo.OpenRecord(value)
	If opResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(opResult.ErrorMessage)

       ' make record active, by reseting delete date and save.
       Dim previousDeletedDate As Date = bo.DeletedDate.AddMinutes(-1)
       ' Setting EmptyDateValue through the property also clears RecordIsDeleted before the save.
       bo.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
	opResult = bo.SaveRecord()
	If opResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New System.InvalidOperationException(opResult.ErrorMessage)

       ' Children are revived only after the parent's save succeeded; any failure above has
       ' already thrown.
       ReActivateChildRecords(value, previousDeletedDate)

End Sub
   Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)
       ' reactivate child objects which share the same delete date.
       '  The logic here is that all children of the parent which were delete at the same time will 
       '  be reactivated.

       Dim _GardeLinApiConnectionFacility As New GardeLinApiConnectionFacility(mSysArgs, mDbTransaction)
       ' Each child type is listed by this parent id and the given date, and each listed child
       ' then reactivates itself by its own ID. The same pattern repeats for all five child types,
       ' in the order DeleteChildren deletes them.
       Dim facilityList As System.Collections.Generic.List(Of GardeLinApiConnectionFacility) = _GardeLinApiConnectionFacility.ListAsGardeLinApiConnectionFacilitysByGardeLinApiConnectionId(value, originalDeletedDate)

       For Each Bo As GardeLinApiConnectionFacility In facilityList
           Bo.ReActivateRecord(Bo.ID)
       Next

       Dim _GardeLinApiConnectionInwardReceiptCharacteristic As New GardeLinApiConnectionInwardReceiptCharacteristic(mSysArgs, mDbTransaction)
       Dim inwardReceiptCharacteristicList As System.Collections.Generic.List(Of GardeLinApiConnectionInwardReceiptCharacteristic) = _GardeLinApiConnectionInwardReceiptCharacteristic.ListAsGardeLinApiConnectionInwardReceiptCharacteristicsByGardeLinApiConnectionId(value, originalDeletedDate)

       For Each Bo As GardeLinApiConnectionInwardReceiptCharacteristic In inwardReceiptCharacteristicList
           Bo.ReActivateRecord(Bo.ID)
       Next

       Dim _GardeLinApiConnectionMarketer As New GardeLinApiConnectionMarketer(mSysArgs, mDbTransaction)
       Dim marketerList As System.Collections.Generic.List(Of GardeLinApiConnectionMarketer) = _GardeLinApiConnectionMarketer.ListAsGardeLinApiConnectionMarketersByGardeLinApiConnectionId(value, originalDeletedDate)

       For Each Bo As GardeLinApiConnectionMarketer In marketerList
           Bo.ReActivateRecord(Bo.ID)
       Next

       Dim _GardeLinApiConnectionPackSummaryCharacteristic As New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction)
       Dim packSummaryCharacteristicList As System.Collections.Generic.List(Of GardeLinApiConnectionPackSummaryCharacteristic) = _GardeLinApiConnectionPackSummaryCharacteristic.ListAsGardeLinApiConnectionPackSummaryCharacteristicsByGardeLinApiConnectionId(value, originalDeletedDate)

       For Each Bo As GardeLinApiConnectionPackSummaryCharacteristic In packSummaryCharacteristicList
           Bo.ReActivateRecord(Bo.ID)
       Next

       Dim _GardeLinApiConnectionSohCharacteristic As New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction)
       Dim sohCharacteristicList As System.Collections.Generic.List(Of GardeLinApiConnectionSohCharacteristic) = _GardeLinApiConnectionSohCharacteristic.ListAsGardeLinApiConnectionSohCharacteristicsByGardeLinApiConnectionId(value, originalDeletedDate)

       For Each Bo As GardeLinApiConnectionSohCharacteristic In sohCharacteristicList
           Bo.ReActivateRecord(Bo.ID)
       Next


   End Sub
#End Region
''' <summary>
''' Returns as datasoure a list of items based on data list criteria.
''' </summary>
Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of GardeLinApiConnection)

       ' Runs the full column select with the caller's filter and no ordering. Each row is wrapped
       ' in its own instance, sharing this transaction, through OpenRecordByDataRow.
       Dim myDataRows As System.Data.DataTable
       Dim myGardeLinApiConnection As GardeLinApiConnection

       Dim sSql As String = "SELECT  GardeLinApiConnectionId, GardeLinApiUrl, GardeLinApiKey, GardeLinApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, GardeLinApiConnectionCode, SupplierSuffix, DefaultSupplierId FROM [dbo].[GardeLinApiConnection]"
	Dim sOrderBySql As String = ""
	Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
		myDataRows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
	End Using

       Dim myList As New System.Collections.Generic.List(Of GardeLinApiConnection)
	Dim dr As DataRow
	For Each dr In myDataRows.Rows
           myGardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
           myGardeLinApiConnection.OpenRecordByDataRow(dr)
           myList.Add(myGardeLinApiConnection)
       Next
	Return myList
End Function

   ''' <summary>
   ''' Return a series of strongly typed entities
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Function GardeLinApiConnections() As System.Linq.IQueryable(Of GardeLinApiConnection)
       ' A new FilterArguments applies only its constructor's default deleted-date parameter.
       Return GardeLinApiConnections(New FilterArguments)
   End Function
   ''' <summary>
   ''' Same query and wrapping as ListByFilterArguments, but returned as an IQueryable over an
   ''' in-memory array. Further LINQ operators run in memory, not in SQL.
   ''' </summary>
   Private Function GardeLinApiConnections(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of GardeLinApiConnection)
       Dim myDataRows As System.Data.DataTable
       Dim myGardeLinApiConnection As GardeLinApiConnection

       Dim sSql As String = "SELECT  GardeLinApiConnectionId, GardeLinApiUrl, GardeLinApiKey, GardeLinApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, GardeLinApiConnectionCode, SupplierSuffix, DefaultSupplierId FROM [dbo].[GardeLinApiConnection]"
       Dim sOrderBySql As String = ""
       Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
           myDataRows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
       End Using

       Dim myList As New System.Collections.Generic.List(Of GardeLinApiConnection)
       Dim dr As DataRow
       For Each dr In myDataRows.Rows
           myGardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
           myGardeLinApiConnection.OpenRecordByDataRow(dr)
           myList.Add(myGardeLinApiConnection)
       Next
       Return myList.ToArray.AsQueryable
   End Function

   ''' <summary>
   ''' Returns as datasoure a list of items based on criteria.
   ''' </summary>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Overrides Function ListAsDataTable() As System.Data.DataTable
	' Delegates with a new filter, so only the default deleted-date parameter applies.
	Return Me.ListAsDataTable(New FilterArguments)
End Function

''' <summary>
''' Returns as datasoure a list of items based on data list criteria.
''' </summary>
''' <returns></returns>
''' <remarks></remarks>
Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
	Select Case mSysArgs.ClientType
		Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
           Case Else
			Dim sSql As String
			Dim sOrderBySql As String
			Dim sGroupBy As String
			' Only an empty OptionalStringArgument is supported locally; any other value throws
			' NotImplementedException. Remote clients hand the filter to the provider instead.
			Select Case filterArgs.OptionalStringArgument
				Case ""
					sSql = LIST_SQL
					sOrderBySql = LIST_SQL_ORDER_BY
					sGroupBy = ""
				Case Else
					Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
               End Select
               ' The where text is built from the filter's parameters and passed together with
               ' LIST_SQL and its ORDER BY.
               Dim sWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

               Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhereSql, sOrderBySql, sGroupBy)
				Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
			End Using
	End Select
End Function

Public Overrides Function FetchListForComboControl() As System.Data.DataTable
	Return Me.FetchListForComboControl(New FilterArguments)
End Function
Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
	Dim sSql As String
       Dim sOrderBySql As String
       Dim sGroupByDisplayKey As String
       Select Case filterArgs.OptionalStringArgument
           Case ""
               sGroupByDisplayKey = ""
               sOrderBySql = ""
               ' Combo rows carry only the id and the code, ordered by code.
               sSql = "SELECT  [dbo].[GardeLinApiConnection].GardeLinApiConnectionId As [ID], [dbo].[GardeLinApiConnection].GardeLinApiConnectionCode AS [GardeLin Code] FROM [dbo].[GardeLinApiConnection]"
               sOrderBySql = " ORDER BY [dbo].[GardeLinApiConnection].GardeLinApiConnectionCode ASC"
               ' Casting throws InvalidCastException for any other IFilterArguments type. With no
               ' id filter set, the getter returns 0 and Id > 0 is added to the caller's own
               ' filter object; an existing positive id filter is kept.
               Dim fas As FilterArguments = CType(filterArgs, FilterArguments)
               If fas.Id("=") = 0 Then fas.Id(">") = 0
           Case Else
               Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
       End Select
       Dim sWhereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
       Return Me.FetchListForComboControl(filterArgs, sSql, sWhereSql, sOrderBySql, sGroupByDisplayKey)
End Function

Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
	' Tests the key/code pair for uniqueness inside an already fetched DataTable, after
	' GetMappedFieldNames translates the names. This is the in-memory counterpart of
	' ValidateRecordUsingDatabase's count.
	Dim unique() As String = {DISPLAY_FIELDNAME, "GardeLinApiConnectionCode"}
	unique = Me.GetMappedFieldNames(unique)
	Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, unique)
End Function


Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
	Dim orderBySql As String = String.Empty
	Return Me.FetchList(filterArgs, orderBySql)
End Function

Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
	' A missing filter becomes a new one. When the Id getter reports 0, meaning no id filter, Id >
	' 0 is added to the caller's filter object, as in FetchListForComboControl.
	If filterArgs Is Nothing Then
           filterArgs = New FilterArguments
       End If
       With CType(filterArgs, FilterArguments)
           If .Id("=") = 0 Then
               .Id(">") = 0
           End If
       End With

       Dim selectSql As String
       Dim groupBySql As String
       Select Case filterArgs.OptionalStringArgument
           Case ""
               selectSql = "SELECT [dbo].[GardeLinApiConnection].GardeLinApiConnectionId AS [ID], [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Url], [dbo].[GardeLinApiConnection].GardeLinApiKey AS [GardeLin Api Key], [dbo].[GardeLinApiConnection].DeletedDate AS [Deleted Date], [dbo].[GardeLinApiConnection].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[GardeLinApiConnection].GardeLinApiConnectionCode AS [GardeLin Code], [dbo].[GardeLinApiConnection].SupplierSuffix AS [Supplier Suffix], dbo.Supplier.SupplierId, dbo.Supplier.SupplierDescription AS [Default Supplier] FROM [dbo].[GardeLinApiConnection]  INNER JOIN dbo.Supplier ON [dbo].[GardeLinApiConnection].[DefaultSupplierId] = dbo.Supplier.[SupplierId]"
               groupBySql = ""
               ' This select, not the joined one above it, is the one passed on. Rows therefore
               ' carry the id, code, URL, key, deleted date and timestamp columns.
               selectSql = "SELECT [dbo].[GardeLinApiConnection].GardeLinApiConnectionId AS [ID], [dbo].[GardeLinApiConnection].GardeLinApiConnectionCode AS [Code], [dbo].[GardeLinApiConnection].GardeLinApiUrl AS [GardeLin Api Url], [dbo].[GardeLinApiConnection].GardeLinApiKey AS [GardeLin Api Key], [dbo].[GardeLinApiConnection].DeletedDate AS [Deleted Date], [dbo].[GardeLinApiConnection].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[GardeLinApiConnection] "
           Case Else
               Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
       End Select
       Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
       Return Me.FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
   End Function
   Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
       ' Locally no fetch name is handled, so every fetchName throws NotImplementedException; only
       ' the provider serves named fetches.
       Select Case mSysArgs.ClientType
           Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
           Case Else
               Select Case fetchName
                   Case Else
                       Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
               End Select
       End Select
   End Function
   ''' <summary>
   ''' Locally every methodName fails, with errmsg explaining why and a False result; remote clients
   ''' forward the call to the provider.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
       Select Case mSysArgs.ClientType
           Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
           Case Else
               Select Case methodName
                   Case Else
                       errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                       Return False
               End Select
       End Select
   End Function
   ''' <summary>
   ''' The DataSet overload follows the same rule: the provider handles it, and local calls fail
   ''' with errMsg set.
   ''' </summary>
   Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
       Select Case mSysArgs.ClientType
           Case ISystemArguments.ClientTypeIndex.WebAPI, ISystemArguments.ClientTypeIndex.WinCommFoundationClient
               Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
           Case Else
               Select Case fetchName
                   Case Else
                       errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                       Return False
               End Select
       End Select
   End Function
   ''' <summary>
''' Returns as a single domain business object.collection.
''' </summary>
''' <param name="filterArgs"></param>
''' <returns></returns>
''' <remarks></remarks>
   Private Function ListAsGardeLinApiConnections(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of GardeLinApiConnection)

       ' Private list builder behind the ByDeletedDate and ByDefaultSupplierId overloads and the
       ' parameterless public ListAsGardeLinApiConnections.
       Dim myDataRows As System.Data.DataTable
       Dim myGardeLinApiConnection As GardeLinApiConnection

       Dim sSql As String = "SELECT  GardeLinApiConnectionId, GardeLinApiUrl, GardeLinApiKey, GardeLinApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, GardeLinApiConnectionCode, SupplierSuffix, DefaultSupplierId FROM [dbo].[GardeLinApiConnection]"
       Dim sOrderBySql As String = ""
       Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBySql)
           myDataRows = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
       End Using

       Dim myList As New System.Collections.Generic.List(Of GardeLinApiConnection)
       Dim dr As DataRow
       For Each dr In myDataRows.Rows
           myGardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
           myGardeLinApiConnection.OpenRecordByDataRow(dr)
           myList.Add(myGardeLinApiConnection)
       Next
       Return myList
   End Function

#Region "by property"


   ''' <summary>
   ''' Returns as datasoure a list of sub set of properties.
   ''' </summary>
   ''' <param name="filterArgs"></param>
   ''' <param name="propertyList"></param>
   ''' <returns></returns>
   ''' <remarks></remarks>
   Public Function ListAsGardeLinApiConnectionsWithProperties(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As System.Collections.Generic.List(Of GardeLinApiConnection)
       Dim myList As New System.Collections.Generic.List(Of GardeLinApiConnection)
       ' The base fetches only the requested properties' columns. The cast throws
       ' InvalidCastException if it returns anything other than a DataTable.
       Dim myDataTable As System.Data.DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), System.Data.DataTable)
       Dim myGardeLinApiConnection As GardeLinApiConnection
       For Each dr As DataRow In myDataTable.Rows
           myGardeLinApiConnection = New GardeLinApiConnection(mSysArgs, mDbTransaction)
           myGardeLinApiConnection.OpenRecordByDataRow(dr)
           myList.Add(myGardeLinApiConnection)
       Next
       Return myList
   End Function

#Region "  by DeletedDate"

   Public Function GardeLinApiConnectionsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of GardeLinApiConnection)
       Dim filterArgs As New FilterArguments
       ' This is a >= test, so passing a date returns rows whose DeletedDate is on or after it.
       ' The four ByDeletedDate variants differ only in the shape of what they return.
       filterArgs.DeletedDate(">=") = value
       Return Me.GardeLinApiConnections(filterArgs)
   End Function
   Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsGardeLinApiConnectionsByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of GardeLinApiConnection)
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return Me.ListAsGardeLinApiConnections(filterArgs)
   End Function
   Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return Me.FetchListForComboControl(filterArgs)
   End Function

#End Region
#Region "  by DefaultSupplierId"

   Public Function GardeLinApiConnectionsByDefaultSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of GardeLinApiConnection)
       Dim filterArgs As New FilterArguments
       ' Adds a supplier equality test to the same DeletedDate >= filter. The four variants below
       ' share these two conditions.
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.DefaultSupplierId("=") = value
       Return Me.GardeLinApiConnections(filterArgs)
   End Function
   Public Function ListAsDataTableByDefaultSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.DefaultSupplierId("=") = value
       Return Me.ListAsDataTable(filterArgs)
   End Function
   Public Function ListAsGardeLinApiConnectionsByDefaultSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of GardeLinApiConnection)
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.DefaultSupplierId("=") = value
       Return Me.ListAsGardeLinApiConnections(filterArgs)
   End Function
   Public Function FetchListForComboControlByDefaultSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.DefaultSupplierId("=") = value
       Return Me.FetchListForComboControl(filterArgs)
   End Function

#End Region
#Region "  record count from foreign keys"

   ''' <summary>
   ''' Counts through the base RecordCount, using the same filters the list methods use.
   ''' </summary>
   Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = value
       Return RecordCount(filterArgs)
End Function
   Public Function RecordCountByDefaultSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
       Dim filterArgs As New FilterArguments
       filterArgs.DeletedDate(">=") = deletedDate
       filterArgs.DefaultSupplierId("=") = value
       Return RecordCount(filterArgs)
End Function

#End Region
#End Region

   ''' <summary>
   ''' Each constructor forwards its arguments unchanged to the base. This class adds its own
   ''' settings in NewCommon below.
   ''' </summary>
   Public Sub New()
       MyBase.New()
   End Sub
   Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
       MyBase.New(sysArgs)
   End Sub
   Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
       MyBase.New(transaction)
   End Sub
   Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
       MyBase.New(sysArgs, transaction)
   End Sub

   ''' <summary>
   ''' After the base setup, sets the words used in messages and turns on UsesDeletedDate, which
   ''' ReActivateRecord checks before doing anything.
   ''' </summary>
   Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
       MyBase.NewCommon(sysArgs, transaction)

       Me.ClassNameAsWords = Me.ClassNameToText

       Me.UsesDeletedDate = True

   End Sub


   Public Overrides Function GetOpenRecordSelect() As String
       ' Same columns, in the same order, as FieldNames.OpenRecordSelect and the list queries.
       Return "SELECT  GardeLinApiConnectionId, GardeLinApiUrl, GardeLinApiKey, GardeLinApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, GardeLinApiConnectionCode, SupplierSuffix, DefaultSupplierId FROM [dbo].[GardeLinApiConnection]"
   End Function


   Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
       Get
           Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
       End Get

       Set(value As System.Collections.Generic.Dictionary(Of Object, Object))

           ' A missing row is created first. After the dictionary is copied in, OldId, mbIsNew and
           ' RecordIsDeleted are recomputed from it. For example, id 0 marks the record new; id 8
           ' with a real deleted date gives OldId 8, not new, and deleted.
           If mDataRow Is Nothing Then Me.NewData()

           Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

           Me.OldId = Me.ID
           mbIsNew = (CInt(mDataRow("GardeLinApiConnectionId")) = 0)
           Me.RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
	End Set
End Property

Protected Overrides Sub mDataTableInit()
	' Defines the in-memory columns, with the defaults that every new row receives, in the order
	' FieldNames.ToArray lists them.
	mDataTable = New DataTable
	With mDataTable
		With .Columns.Add("GardeLinApiConnectionId", Type.GetType("System.Int32"))
			.DefaultValue = 0
		End With
		With .Columns.Add("GardeLinApiUrl", Type.GetType("System.String"))
			.DefaultValue = ""
		End With
           With .Columns.Add(DISPLAY_FIELDNAME, Type.GetType("System.String"))
               .DefaultValue = ""
           End With
           With .Columns.Add("GardeLinApiKeySecret", Type.GetType("System.String"))
			.DefaultValue = ""
		End With
		With .Columns.Add("DeletedDate", Type.GetType("System.DateTime"))
			.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
		End With
		With .Columns.Add("CreatedDateTime", Type.GetType("System.DateTime"))
			'Default sqldbtype.datetime min value using getdate() is unacceptable because .net datetime min does not equal dbnull).
		End With
		With .Columns.Add("ConcurTimeStamp", Type.GetType("System.Byte[]"))
			.DefaultValue = Nothing
		End With
		With .Columns.Add("GardeLinApiConnectionCode", Type.GetType("System.String"))
			.DefaultValue = ""
		End With
		With .Columns.Add("SupplierSuffix", Type.GetType("System.String"))
			.DefaultValue = ""
		End With
           With .Columns.Add("DefaultSupplierId", Type.GetType("System.Int32"))
               ' -1 is the value DefaultSupplier treats as "open a blank supplier".
               .DefaultValue = -1
           End With
       End With
End Sub

   ''' <summary>
   ''' Queries afresh on each access like the other child lists, but passes Now as the date argument
   ''' instead of CreatedDateTime.
   ''' </summary>
   Public ReadOnly Property GardeLinApiConnectionPackSummaryCharacteristics() As System.Collections.Generic.List(Of BusinessObjects.GardeLinApiConnectionPackSummaryCharacteristic)
       Get
           Dim _GardeLinApiConnectionPackSummaryCharacteristic As New GardeLinApiConnectionPackSummaryCharacteristic(mSysArgs, mDbTransaction)
           Return _GardeLinApiConnectionPackSummaryCharacteristic.ListAsGardeLinApiConnectionPackSummaryCharacteristicsByGardeLinApiConnectionId(Me.ID, Now)
       End Get
   End Property


   ''' <summary>
   ''' Also uncached, and also passes Now rather than CreatedDateTime.
   ''' </summary>
   Public ReadOnly Property GardeLinApiConnectionSohCharacteristics() As System.Collections.Generic.List(Of BusinessObjects.GardeLinApiConnectionSohCharacteristic)
       Get
           Dim _GardeLinApiConnectionSohCharacteristic As New GardeLinApiConnectionSohCharacteristic(mSysArgs, mDbTransaction)
           Return _GardeLinApiConnectionSohCharacteristic.ListAsGardeLinApiConnectionSohCharacteristicsByGardeLinApiConnectionId(Me.ID, Now)
       End Get
   End Property


Public Function ListAsGardeLinApiConnections() As List(Of BusinessObjects.GardeLinApiConnection)
	' The constructor's default deleted-date parameter applies on top of the id test.
	Dim filterargs As New FilterArguments
	' Id is the default property, so this sets a filter of GardeLinApiConnectionId > 0.
	filterargs(">") = 0
	Return Me.ListAsGardeLinApiConnections(filterargs)
End Function
#End Region

#Region "Plugins"
#Region "Filter Arguments"
   ''' <summary>
   ''' Builds query filters for this table. Each setter records a parameter for one column with the
   ''' given operator ("=" by default). Each getter returns that column's stored filter value, or a
   ''' default, and ignores the operator. Strings are sent as AnsiString and ids as Int32.
   ''' </summary>
   Public Class FilterArguments
	Inherits Torvovia.Core.BaseFilterArguments

       Public Sub New()
           MyBase.new()
           ' Every new instance starts with the default deleted-date parameter; the forced-delete
           ' path removes it with ClearFilterParameters.
           Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
       End Sub
       ''' <summary>
       ''' Default property, so filterargs("&gt;") = 0 sets Id &gt; 0. Unlike the other properties,
       ''' its operator has no default and must be passed.
       ''' </summary>
       Default Public Property Id(ByVal arithOperator As String) As Integer
           Get
               Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GardeLinApiConnectionId", 0)
           End Get
           Set(value As Integer)
               SetFilter(TABLE_NAME, "GardeLinApiConnectionId", DbType.Int32, value, arithOperator)
           End Set
       End Property

       Public Property GardeLinApiUrl(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(TABLE_NAME, "GardeLinApiUrl", "")
           End Get
           Set(value As String)
               SetFilter(TABLE_NAME, "GardeLinApiUrl", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property GardeLinApiKey(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
           End Get
           Set(value As String)
               SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property GardeLinApiKeySecret(Optional ByVal arithOperator As String = "=") As String
		Get
			Return Me.GetFilterValue(Of String)(TABLE_NAME, "GardeLinApiKeySecret", "")
		End Get
		Set(ByVal value As String)
			SetFilter(TABLE_NAME, "GardeLinApiKeySecret", DbType.AnsiString, value, arithOperator)
		End Set
	End Property
	Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return Me.GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
		End Get
		Set(ByVal value As Date)
			SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
		End Set
	End Property
	''' <summary>
	''' Sets both ends of a DeletedDate range in one call, through the base SetDateRange.
	''' </summary>
	Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
	End Sub

	Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
		Get
			Return Me.GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
		End Get
		Set(ByVal value As Date)
			SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
		End Set
	End Property
	Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
		Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
	End Sub

	Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
		Get
			Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
		End Get
		Set(ByVal value As Byte())
			SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
		End Set
	End Property

       Public Property GardeLinApiConnectionCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(TABLE_NAME, "GardeLinApiConnectionCode", "")
           End Get
           Set(value As String)
               SetFilter(TABLE_NAME, "GardeLinApiConnectionCode", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property SupplierSuffix(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierSuffix", "")
           End Get
           Set(value As String)
               SetFilter(TABLE_NAME, "SupplierSuffix", DbType.AnsiString, value, arithOperator)
           End Set
       End Property

       Public Property DefaultSupplierId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "DefaultSupplierId", 0)
           End Get
           Set(value As Integer)
               SetFilter(TABLE_NAME, "DefaultSupplierId", DbType.Int32, value, arithOperator)
           End Set
       End Property

   End Class
#End Region
#Region "Field names"
   ''' <summary>
   ''' Column-name constants. Id and GardeLinApiConnectionId name the same column.
   ''' </summary>
   Public Class FieldNames
       Public Const Id As String = "GardeLinApiConnectionId"
       Public Const GardeLinApiConnectionId As String = "GardeLinApiConnectionId"
       Public Const GardeLinApiUrl As String = "GardeLinApiUrl"
       Public Const GardeLinApiKey As String = "GardeLinApiKey"
       Public Const GardeLinApiKeySecret As String = "GardeLinApiKeySecret"
       Public Const DeletedDate As String = "DeletedDate"
       Public Const CreatedDateTime As String = "CreatedDateTime"
       Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
       Public Const GardeLinApiConnectionCode As String = "GardeLinApiConnectionCode"
       Public Const SupplierSuffix As String = "SupplierSuffix"
       Public Const DefaultSupplierId As String = "DefaultSupplierId"
       Public Const OpenRecordSelect As String = "SELECT  GardeLinApiConnectionId, GardeLinApiUrl, GardeLinApiKey, GardeLinApiKeySecret, DeletedDate, CreatedDateTime, ConcurTimeStamp, GardeLinApiConnectionCode, SupplierSuffix, DefaultSupplierId FROM [dbo].[GardeLinApiConnection]"

       ''' <summary>
       ''' Builds a new array on each call, so a caller changing it affects no one else.
       ''' GetFieldNames and InitDataRow both use it.
       ''' </summary>
       Public Shared Function ToArray() As String()
           Dim names() As String = {
               "GardeLinApiConnectionId",
               "GardeLinApiUrl",
               "GardeLinApiKey",
               "GardeLinApiKeySecret",
               "DeletedDate",
               "CreatedDateTime",
               "ConcurTimeStamp",
               "GardeLinApiConnectionCode",
               "SupplierSuffix",
               "DefaultSupplierId"}
		Return names
	End Function
End Class
#End Region

#End Region


End Class
