' Represents one row of the PackagingMaterialTransaction table. It keeps the row in mDataRow,
' exposes a typed property for each column, and can open, save, delete and list rows. Each data
' operation first checks mSysArgs.ClientType: ServerSide and Unknown clients pass the whole job to
' DalvaVanProvider, while other clients build SQL here and run it through the Torvovia.Core.Data
' helpers. A local save validates the fields and the concurrency timestamp, then runs an INSERT or
' UPDATE batch whose trailing SELECT returns the identity and the new timestamp. The nested
' FilterArguments class builds table-scoped filters, and FieldNames holds the column names the
' helpers use.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Marked as a data contract for serialization. The column values are reached only through the
''' properties below, and all of them read and write mDataRow.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class PackagingMaterialTransaction
  Inherits BaseBusinessClass
  Public Const DISPLAY_FIELDNAME As String = "PackagingPurchaseOrderId"
  ''' <summary>
  ''' "Packaging Material Transaction"
  ''' </summary>
  Public Const ClassNameToText As String = "Packaging Material Transaction"
  
  ''' <summary>
  ''' Passed as the table key to every RadPropertyKey attribute and to every FilterArguments filter,
  ''' and returned by TableName, so filters and attributes all point at the same schema-qualified
  ''' table.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[PackagingMaterialTransaction]"

  ''' <summary>
  ''' Cached lookup objects for the four foreign keys. Each one is created on first access of its
  ''' property and reopened whenever its ID no longer matches the stored key. It is reset to Nothing
  ''' when opening fails, so the next access starts again with a fresh instance.
  ''' </summary>
  Private _packagingPurchaseOrder As PackagingPurchaseOrders
  Private _packagingMaterialReceipt As PackagingMaterialReceipt
  Private _appUser As Torvovia.Core.AppUser
  Private _facility As Facility

  Public SkipDbUniquesness As Boolean

  ''' <summary>
  ''' Reported against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
  ''' IsTimeStampCurrent finds that the stored timestamp no longer matches this object's copy.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String =
    "This record has been modified by another user."

  ''' <summary>
  ''' Default query for ListAsDataTable, used when OptionalStringArgument is empty. It returns the
  ''' id and the purchase order id aliased as [Packaging Purchase Order]. The WHERE clause comes
  ''' from the filter and LIST_SQL_ORDER_BY is appended after it.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT PackagingMaterialTransactionId, PackagingPurchaseOrderId As [Packaging Purchase Order] FROM [dbo].[PackagingMaterialTransaction]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingPurchaseOrderId"

#Region "[ class filter fields ]"
  ''' <summary>
  ''' Returns the nested FilterArguments, so code that works through the base type still gets this
  ''' table's filter, including the DeletedDate parameter its constructor adds.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New FilterArguments
  End Function
#End Region

#Region "[ Property Key From PropertyInfo MemberInfo Object ]"
  ''' <summary>
  ''' Maps a member used in a filter expression to its column name. Each supported name maps to
  ''' itself except ID, which maps to the primary key column. For example, a member named ID gives
  ''' "PackagingMaterialTransactionId", while the navigation property Facility falls to Case Else
  ''' and throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name

      Case "ID"
        Return "PackagingMaterialTransactionId"
      ' Matches on the constant's text, which equals the PackagingPurchaseOrderId property name,
      ' so the property and its column resolve to the same string.
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "PackagingMaterialReceiptId"
        Return "PackagingMaterialReceiptId"
      Case "AppUserId"
        Return "AppUserId"
      Case "FacilityId"
        Return "FacilityId"
      Case "TransactionDate"
        Return "TransactionDate"
      Case "DeletedDate"
        Return "DeletedDate"
      Case "CreatedDateTime"
        Return "CreatedDateTime"
      Case "ConcurTimeStamp"
        Return "ConcurTimeStamp"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function
#End Region

#Region "[ ToString ]"
  ''' <summary>
  ''' Returns the same text as UniqueDescription, so the purchase order id is what appears wherever
  ''' this object is shown as a string.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return UniqueDescription
  End Function

  ''' <summary>
  ''' Builds the description from the purchase order id alone. For example, a purchase order id of
  ''' 42 gives "42", and a new row whose column still holds its default gives "-1".
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New System.Text.StringBuilder
      If sb.Length > 0 Then
        sb.Append(", ")
      End If
      sb.Append(PackagingPurchaseOrderId.ToString)
      Return sb.ToString
    End Get
  End Property
#End Region

#Region "My Properties"
  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    'If this object is to be managed by generic UI screens
    'make sure that the classname has been added to the list
    'in the factory
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return ""
    End Get
  End Property
  ''' <summary>
  ''' The primary key and the value member both name the identity column, while DisplayMember
  ''' returns the purchase order id column.
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PackagingMaterialTransactionId"
    End Get
  End Property
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PackagingMaterialTransactionId"
    End Get
  End Property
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
  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property
  ''' <summary>
  ''' You should overload the Property ID method as below to reflect the correct 
  ''' primary key field name
  ''' </summary>    
  Public Overrides Property ID() As Object
    Get
      ' A DBNull id reads as 0, and OpenRecord, RecordData and the lookup properties all treat 0
      ' as "no saved record". The column default is also 0, so DBNull appears only after the
      ' setter below has received Nothing or DBNull.
      If IsDBNull(mDataRow("PackagingMaterialTransactionId")) Then
        Return 0
      Else
        Return mDataRow("PackagingMaterialTransactionId")
      End If
    End Get
    Set(value As Object)
      ' Nothing and DBNull are both stored as DBNull.Value, which the getter then reports as 0.
      ' Any other value is written as is, with no conversion to Integer here.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("PackagingMaterialTransactionId") = DBNull.Value
      Else
        mDataRow("PackagingMaterialTransactionId") = value
      End If

    End Set
  End Property
#End Region

#Region "[ Primary Key ]"
  ''' <summary>
  ''' Packaging Purchase Order
  ''' </summary>
  <System.ComponentModel.DisplayName("Packaging Purchase Order")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Purchase Order is required")>
  <System.ComponentModel.DataAnnotations.UIHint("DDLPackagingPurchaseOrderss")>
  <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
  Public Property PackagingPurchaseOrderId() As Integer
    Get
      ' Casts the raw column value with CType, so the column must not hold DBNull. A new row reads
      ' -1 from the column default, and the PackagingPurchaseOrder property treats -1 as "none
      ' chosen".
      Return CType(mDataRow(DISPLAY_FIELDNAME), Integer)
    End Get
    Set(Value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = Value
    End Set
  End Property
  ''' <summary>
  ''' The first access creates a PackagingPurchaseOrders object on this object's arguments and
  ''' transaction, then calls AddNew so the object has a blank row. Later accesses reuse it. For
  ''' example, with a key of 15, the first access opens record 15 and later accesses skip the reopen
  ''' while the key stays 15. With a key of -1, the lookup is reset to a blank row. If the open
  ''' fails, the cache is cleared and an ApplicationException carrying the provider's error message
  ''' is raised.
  ''' </summary>
  Public ReadOnly Property PackagingPurchaseOrder() As PackagingPurchaseOrders
    Get
      If _packagingPurchaseOrder Is Nothing Then
        ' Passing mDbTransaction lets the lookup read inside the same transaction as this object's
        ' pending work.
        _packagingPurchaseOrder = New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
        _packagingPurchaseOrder.AddNew()
      End If
      With _packagingPurchaseOrder
        ' The lookup is refreshed only when the stored key has changed since the last access,
        ' which avoids a database read on every property get.
        If CInt(.ID) <> PackagingPurchaseOrderId Then
          If PackagingPurchaseOrderId = -1 Then
            .AddNew()
          Else
            Dim rslt As Torvovia.Interfaces.IMethodResult = .OpenRecord(PackagingPurchaseOrderId)
            If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              ' The cache is dropped before throwing, so a failed open never leaves a half-loaded
              ' object to be returned on the next access.
              _packagingPurchaseOrder = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _packagingPurchaseOrder
    End Get
  End Property
  ''' <summary>
  ''' Packaging Material Receipt
  ''' </summary>
  <System.ComponentModel.DisplayName("Packaging Material Receipt")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "PackagingMaterialReceiptId")>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Packaging Material Receipt is required")>
  <System.ComponentModel.DataAnnotations.UIHint("DDLPackagingMaterialReceipts")>
  <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
  Public Property PackagingMaterialReceiptId() As Integer
    Get
      ' The receipt id column defaults to 0 rather than -1. A new row therefore matches the blank
      ' lookup's ID of 0 and is not reloaded, but ValidateRecord rejects it until a receipt is
      ' chosen.
      Return CType(mDataRow("PackagingMaterialReceiptId"), Integer)
    End Get
    Set(Value As Integer)
      mDataRow("PackagingMaterialReceiptId") = Value
    End Set
  End Property
  ''' <summary>
  ''' Follows the same lazy-load pattern as PackagingPurchaseOrder: create and AddNew on first
  ''' access, AddNew again for key -1, OpenRecord for any other changed key, and clear the cache
  ''' then throw on failure.
  ''' </summary>
  Public ReadOnly Property PackagingMaterialReceipt() As PackagingMaterialReceipt
    Get
      If _packagingMaterialReceipt Is Nothing Then
        _packagingMaterialReceipt = New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
        _packagingMaterialReceipt.AddNew()
      End If
      With _packagingMaterialReceipt
        If CInt(.ID) <> PackagingMaterialReceiptId Then
          If PackagingMaterialReceiptId = -1 Then
            .AddNew()
          Else
            Dim rslt As Torvovia.Interfaces.IMethodResult = .OpenRecord(PackagingMaterialReceiptId)
            If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              _packagingMaterialReceipt = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _packagingMaterialReceipt
    End Get
  End Property
  ''' <summary>
  ''' App User
  ''' </summary>
  <System.ComponentModel.DisplayName("App User")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "AppUserId")>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="App User is required")>
  <System.ComponentModel.DataAnnotations.UIHint("DDLAppUsers")>
  <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
  Public Property AppUserId() As Integer
    Get
      ' Defaults to -1, and -1 passes the zero check in ValidateRecord. The AppUser property maps
      ' -1 to a blank user through AddNew.
      Return CType(mDataRow("AppUserId"), Integer)
    End Get
    Set(Value As Integer)
      mDataRow("AppUserId") = Value
    End Set
  End Property
  ''' <summary>
  ''' Loads a Torvovia.Core.AppUser using the same cache-and-reopen rules as the other lookup
  ''' properties, sharing this object's system arguments and transaction.
  ''' </summary>
  Public ReadOnly Property AppUser() As Torvovia.Core.AppUser
    Get
      If _appUser Is Nothing Then
        _appUser = New Torvovia.Core.AppUser(mSysArgs, mDbTransaction)
        _appUser.AddNew()
      End If
      With _appUser
        If CInt(.ID) <> AppUserId Then
          If AppUserId = -1 Then
            .AddNew()
          Else
            Dim rslt As Torvovia.Interfaces.IMethodResult = .OpenRecord(AppUserId)
            If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              _appUser = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _appUser
    End Get
  End Property
  ''' <summary>
  ''' Facility
  ''' </summary>
  <System.ComponentModel.DisplayName("Facility")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "FacilityId")>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Facility is required")>
  <System.ComponentModel.DataAnnotations.UIHint("DDLFacilitys")>
  <Torvovia.Interfaces.RadListFilterAttribute(True, 0)>
  Public Property FacilityId() As Integer
    Get
      ' Defaults to -1 like AppUserId. A DBNull value in the column would make the CType here
      ' throw.
      Return CType(mDataRow("FacilityId"), Integer)
    End Get
    Set(Value As Integer)
      mDataRow("FacilityId") = Value
    End Set
  End Property
  ''' <summary>
  ''' Loads the Facility for FacilityId on demand, reopening only when the key has changed. It
  ''' throws ApplicationException and resets the cache if OpenRecord does not return Success.
  ''' </summary>
  Public ReadOnly Property Facility() As Facility
    Get
      If _facility Is Nothing Then
        _facility = New Facility(mSysArgs, mDbTransaction)
        _facility.AddNew()
      End If
      With _facility
        If CInt(.ID) <> FacilityId Then
          If FacilityId = -1 Then
            .AddNew()
          Else
            Dim rslt As Torvovia.Interfaces.IMethodResult = .OpenRecord(FacilityId)
            If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              _facility = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rslt.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _facility
    End Get
  End Property
  ''' <summary>
  ''' Transaction Date
  ''' </summary>
  <System.ComponentModel.DisplayName("Transaction Date")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "TransactionDate")>
  <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  <System.ComponentModel.DataAnnotations.Required(ErrorMessage:="Transaction Date is required")>
  Public Property TransactionDate() As Date
    Get
      ' Defaults to EmptyDateValue, which ValidateRecord treats as missing. The DisplayFormat
      ' attribute affects only how the value is shown, not what is stored.
      Return CType(mDataRow("TransactionDate"), Date)
    End Get
    Set(Value As Date)
      mDataRow("TransactionDate") = Value
    End Set
  End Property
  ''' <summary>
  ''' Deleted Date
  ''' </summary>
  <System.ComponentModel.DisplayName("Deleted Date")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "DeletedDate")>
  <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      ' Returns the stored date. New rows get EmptyDateValue from AddNew and from the column
      ' default, so this getter does not meet DBNull on a freshly created row.
      Return CType(mDataRow("DeletedDate"), Date)
    End Get
    Set(Value As Date)
      ' Nothing for a Date is its default value. It is normalised to EmptyDateValue so "not
      ' deleted" has a single stored form that the comparison below and the database both see.
      If Value = Nothing Then
        Value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      ' The deleted flag is derived from the value being written. For example, ReActivateRecord
      ' sets EmptyDateValue, which turns RecordIsDeleted off, while any real date turns it on.
      RecordIsDeleted = Value <> Torvovia.Interfaces.Constants.EmptyDateValue
      mDataRow("DeletedDate") = Value
    End Set
  End Property
  ''' <summary>
  ''' Created Date Time
  ''' </summary>
  <System.ComponentModel.DisplayName("Created Date Time")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
  <System.ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' Read-only, with DBNull returned as Nothing. AddNew stamps Now locally, but the INSERT
      ' built in CreateInsertDbCommand does not include this column.
      If IsDBNull(mDataRow("CreatedDateTime")) Then
        Return Nothing
      Else
        Return CType(mDataRow("CreatedDateTime"), Date)
      End If
    End Get
  End Property
  ''' <summary>
  ''' Concur Time Stamp
  ''' </summary>
  <System.ComponentModel.DisplayName("Concur Time Stamp")>
  <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
  <System.ComponentModel.DataAnnotations.UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' Holds the row version used for optimistic concurrency, with DBNull returned as Nothing. A
      ' new row has Nothing until a save reads the value back from the @ConcurTimeStamp output
      ' parameter.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then
        Return Nothing
      Else
        Return CType(mDataRow("ConcurTimeStamp"), Byte())
      End If
    End Get
    Set(Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property
#End Region

#Region "[ New Instances ]"
  ''' <summary>
  ''' Resets the object to an unsaved row. mbIsNew makes the next SaveRecord insert, and OldId 0
  ''' means no previous key is tracked. CreateDataRow must run before the two writes, because those
  ''' writes target the new row. Stamping DeletedDate explicitly keeps RecordIsDeleted, set just
  ''' above, consistent with the stored value.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    mDataRow = Me.CreateDataRow
    mDataRow("CreatedDateTime") = Now
    mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps all current field values but marks the row as new and zeroes the id, so the next
  ''' SaveRecord inserts a copy under a new identity. The copied ConcurTimeStamp has no effect on
  ''' that insert, because the insert parameter is output-only.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0
    mDataRow("PackagingMaterialTransactionId") = 0
  End Sub
#End Region

#Region "[ RecordExists ]"
  ''' <summary>
  ''' Passes straight through to the base filter-based check. The value-based overload below builds
  ''' its filter and then calls this one.
  ''' </summary>
  Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function
  ''' <summary>
  ''' Does a record exist based on its primary key value
  ''' </summary>
  ''' <param name="value">primary key value of record to test against</param>
  ''' <returns>Boolean</returns>
  ''' <remarks>
  ''' This method gets overloaded by other business classes
  ''' </remarks>
  Public Overrides Function RecordExists(value As Object) As Boolean
    ' DBNull returns False without querying. Otherwise the value is converted with CType, so
    ' Nothing becomes 0 and a non-numeric string throws InvalidCastException. The filter is then
    ' set to that id and checked through the filter overload above.
    If IsDBNull(value) Then
      Return False
    End If
    Dim filterArgs As New FilterArguments
    With filterArgs
      ' Every id lookup in this class clears the parameters before setting Id, so the lookup is
      ' keyed on the single id filter set next.
      .ClearFilterParameters()
      .Id = CType(value, Integer)
    End With
    Return RecordExists(filterArgs)
  End Function    'RecordExists
#End Region

#Region "[ InitDataRow ]"
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' A throwaway instance supplies a fresh row from its own mDataTable, carrying the defaults set
    ' in mDataTableInit: 0 for the id and receipt, -1 for the purchase order, user and facility,
    ' and EmptyDateValue for the dates. The base InitDataRow then works with that row and the
    ' nine-name field list.
    Dim dsRow As DataRow = New PackagingMaterialTransaction(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, dsRow, FieldNames.ToArray)
  End Sub
#End Region

#Region "[ GetIdByCode ]"
  ''' <summary>
  ''' Returns the base GetIdByCode result typed as Integer, matching this table's integer key.
  ''' </summary>
  Public Function GetIdByCode(value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function
#End Region

#Region "[ GetFieldNames ]"
  ''' <summary>
  ''' Returns the nine column names in table order, taken from FieldNames.ToArray.
  ''' </summary>
  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function
#End Region

#Region "[ OpenRecord ]"
  Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
    ' An id of 0 fails at once without a query, and Nothing also reaches this branch because
    ' CType(Nothing, Integer) is 0. For example, OpenRecord(0) returns Failure with the message
    ' below, while OpenRecord(7) builds a filter with Id 7 and loads through
    ' OpenRecordByFilterArguments.
    If CType(value, Integer) = 0 Then
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure,
      "Unable to open record where Id has not been specified.")
    Else
      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .Id = CType(value, Integer)
      End With
      Return OpenRecordByFilterArguments(filterArgs)
    End If
  End Function

  ''' <summary>
  ''' Delegates to the base class. OpenRecord reaches it with a filter holding only the id.
  ''' </summary>
  Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region

#Region "[ SaveRecord ]"
  'IDataObject
  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    ' Delegates to the base implementation. ReActivateRecord saves through this overload.
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Saves the row and returns a MethodResult. The local path validates first, skips the database
  ''' when nothing changed, runs the generated command, then updates the id, timestamp, audit and
  ''' events. Errors are returned in the result rather than thrown, except those raised before the
  ''' Try block.
  ''' </summary>
  Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim bResult As New MethodResult
    Dim action As IObjectEvents.zalbeRexAction

    ' The action is chosen before saving because mbIsNew is cleared after a successful insert. The
    ' audit and the broadcast must still report itemAdded for that save.
    If mbIsNew Then
      action = IObjectEvents.zalbeRexAction.itemAdded
    Else
      action = IObjectEvents.zalbeRexAction.itemChanged
    End If

    ' ServerSide and Unknown client types hand the whole save to DalvaVanProvider. Provider
    ' failure is reported as status Unknown with the provider's error message, and events are
    ' broadcast only on success.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
        Dim bResultRemote As New MethodResult
        If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, bResultRemote.ErrorMessage) Then
          If broadCastEvents = True Then
            Me.Broadcast(action, Me.ID)
          End If
          bResultRemote.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Else
          bResultRemote.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Unknown
        End If
        Return bResultRemote
      Case Else
        ' Cleared at the start so it is True only when this save ends on the zero-rows-affected
        ' branch below.
        Me.ReOpenRequired = False
        ' Field checks run first, then the timestamp check adds to the same list. Any error
        ' returns the whole list before any command is built. The timestamp check queries the
        ' database even when field errors are already present.
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If
        ' The check for unchanged data comes after validation, so an unchanged record with a stale
        ' timestamp still returns the concurrency error instead of Success.
        If Not Me.HasChanges Then
          Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End If
        Try
          ' mbIsNew decides between INSERT and UPDATE, and the same flag also chooses the
          ' direction of the timestamp parameter.
          Dim dbCmd As System.Data.Common.DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' The UPDATE matches only when both the id and ConcurTimeStamp are unchanged. If another
          ' save changed the timestamp between validation and execution, no rows are affected,
          ' ReOpenRequired tells the caller to reload, and the result status is FKConstraint.
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCmd) = 0 Then
            '[rfe0022]
            Me.ReOpenRequired = True
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.FKConstraint)
          Else
            If mbIsNew = True Then
              ' The new identity comes from the ReturnId output parameter, which SCOPE_IDENTITY()
              ' filled in the INSERT batch. Existing rows keep their id.
              Me.mDataRow("PackagingMaterialTransactionId") = CInt(mDb.GetParameterValue(dbCmd, "ReturnId"))
            End If
            ' The literal is non-empty, so the timestamp is always read back. That gives the next
            ' UPDATE the version the database now holds.
            If "ConcurTimeStamp".Length > 0 Then
              Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCmd, "ConcurTimeStamp")
            End If
            ' The audit runs while the row still carries its pending changes. AcceptChanges then
            ' turns the saved values into the row's original values, so the next HasChanges check
            ' starts clean.
            Me.SaveRecordAudit(action)
            mDataRow.AcceptChanges()
            If broadCastEvents = True Then
              Me.Broadcast(action, Me.ID)
            End If
            ' OldId becomes the saved id so the next UPDATE's WhereId and IsTimeStampCurrent
            ' target this row. Clearing mbIsNew switches later saves to the update path.
            OldId = Me.ID
            mbIsNew = False
            bResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
          End If
        Catch ex As Exception
          ' Any exception becomes a failed MethodResult. mbIsNew and OldId are left as they were,
          ' so a retry runs the same insert or update again.
          bResult = New MethodResult("Error Saving Packaging Material Transaction", ex)
        End Try
        Return bResult
    End Select
  End Function
  ''' <summary>
  ''' For local clients, ensures each checked id exists and removes each unchecked id.
  ''' parentObjectTypeName and optionalArgument reach only DalvaVanProvider. The first failing save
  ''' or delete returns at once, and the earlier work in the loop stays done.
  ''' </summary>
  Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
        Dim rslt As New MethodResult
        If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rslt.ErrorMessage) Then
          rslt.Result = IMethodResult.MethodResultStatus.Success
        Else
          rslt.Result = IMethodResult.MethodResultStatus.Unknown
        End If
        Return rslt
      Case Else
        Dim iParentId As Integer = CInt(parentId)
        Dim iCheckedValue As Integer
        Dim iUnCheckedValue As Integer
#Region "[ checkedValues ]"
        ' One filter object serves both loops and is cleared before each id, so no condition
        ' carries over from one id to the next.
        Dim filterArgs As New PackagingMaterialTransaction.FilterArguments
        With filterArgs
          For i As Integer = 0 To checkedValues.Length - 1
            iCheckedValue = CInt(checkedValues(i))
            .ClearFilterParameters()
            .Id = iCheckedValue
            ' Only missing ids trigger a save. AddNew replaces this object's current row each
            ' time, so the object ends holding the last row it added. For example, with checked
            ' values {3, 8} where only 3 exists, AddNew and SaveRecord(False) run once, for 8.
            If Not Me.RecordExists(filterArgs) Then
              Me.AddNew()
              Dim rslt As IMethodResult = Me.SaveRecord(False)
              If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return rslt
              End If
            End If
          Next
#End Region
#Region "[ unCheckedValues ]"
          For i As Integer = 0 To unCheckedValues.Length - 1
            iUnCheckedValue = CInt(unCheckedValues(i))
            .ClearFilterParameters()
            .Id = iUnCheckedValue
            If Me.RecordExists(filterArgs) Then
              ' EnforceDelete is left True on this object after the loop. That changes how a later
              ' DeleteRecord and GetDeleteFilterArguments behave on the same instance.
              Me.EnforceDelete = True
              Dim rslt As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
              If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                Return rslt
              End If
            End If
          Next
        End With
#End Region
        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' The statement type follows mbIsNew, while bIsInsert controls only the timestamp parameter's
  ''' direction. SaveRecord passes mbIsNew for both, which keeps the command and its parameters in
  ''' step.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As System.Data.Common.DbCommand
    If mbIsNew = True Then
      myDbCommand = Me.CreateInsertDbCommand(myDb)
    Else
      myDbCommand = Me.CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function
  Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim fields As New System.Text.StringBuilder
    fields.Append("INSERT INTO [dbo].[PackagingMaterialTransaction](")
    fields.Append(DISPLAY_FIELDNAME)
    fields.Append(", PackagingMaterialReceiptId")
    fields.Append(", AppUserId")
    fields.Append(", FacilityId")
    fields.Append(", TransactionDate")
    fields.Append(", DeletedDate")
    fields.Append(") VALUES(")
    fields.Append(" @PackagingPurchaseOrderId")
    fields.Append(", @PackagingMaterialReceiptId")
    fields.Append(", @AppUserId")
    fields.Append(", @FacilityId")
    fields.Append(", @TransactionDate")
    fields.Append(", @DeletedDate")
    fields.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialTransaction] WHERE PackagingMaterialTransactionId= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(fields.ToString)
  End Function
  ''' <summary>
  ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause requires both the old id and
  ''' the timestamp this object last read. For example, OldId 12 with timestamp T updates row 12
  ''' only while its stored stamp is still T, and the trailing SELECT then returns the new stamp.
  ''' WhereId is bound here, and every other parameter is added in
  ''' SaveRecordDbCommandCreateAddParameters.
  ''' </summary>
  Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim fields As New System.Text.StringBuilder
    fields.Append("UPDATE [dbo].[PackagingMaterialTransaction] SET ")
    fields.Append(SaveRecordUpdateSQLGet)
    fields.Append(" WHERE PackagingMaterialTransactionId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    fields.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialTransaction] WHERE PackagingMaterialTransactionId=@WhereId")
    Dim dbcmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(fields.ToString)
    myDb.AddInParameter(dbcmd, "WhereId", DbType.Int32, OldId)
    Return dbcmd
  End Function
  ''' <summary>
  ''' Binds the six column values as input parameters, then the timestamp and ReturnId. The
  ''' timestamp parameter is added through a cast to SqlCommand, so mDb must produce SqlClient
  ''' commands or the cast throws InvalidCastException.
  ''' </summary>
  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackagingPurchaseOrderId)
    myDb.AddInParameter(myDbCommand, "PackagingMaterialReceiptId", DbType.Int32, PackagingMaterialReceiptId)
    myDb.AddInParameter(myDbCommand, "AppUserId", DbType.Int32, AppUserId)
    myDb.AddInParameter(myDbCommand, "FacilityId", DbType.Int32, FacilityId)
    myDb.AddInParameter(myDbCommand, "TransactionDate", DbType.DateTime, TransactionDate)
    myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
    Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    ' On insert the timestamp is output-only, because the row has none yet. On update it is
    ' InputOutput: the current value feeds the WHERE clause and the new value comes back through
    ' the same parameter.
    If bIsInsert Then
      p.Direction = ParameterDirection.Output
    Else
      p.Direction = ParameterDirection.InputOutput
      p.Value = ConcurTimeStamp
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
  ''' <summary>
  ''' Collects every field error instead of stopping at the first, each keyed by its column name.
  ''' For example, a row with receipt 0 and TransactionDate set to EmptyDateValue yields two errors,
  ''' for PackagingMaterialReceiptId and TransactionDate, in that order. DeletedDate and the
  ''' timestamp are not checked here.
  ''' </summary>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)

    If PackagingPurchaseOrderId = 0 Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packaging Purchase Order must be specified."))
    End If
    If PackagingMaterialReceiptId = 0 Then
      errors.Add(New ValidateRecordResult("PackagingMaterialReceiptId", "Packaging Material Receipt must be specified."))
    End If
    If AppUserId = 0 Then
      errors.Add(New ValidateRecordResult("AppUserId", "App User must be specified."))
    End If
    If FacilityId = 0 Then
      errors.Add(New ValidateRecordResult("FacilityId", "Facility must be specified."))
    End If
    If TransactionDate = Torvovia.Interfaces.Constants.EmptyDateValue Then
      errors.Add(New ValidateRecordResult("TransactionDate", "Transaction Date must be specified."))
    End If

    Return errors
  End Function
  ''' <summary>
  ''' Called by SaveRecord after ValidateRecord and adds to the same list. Being Overridable, it
  ''' lets a subclass add checks that need the database.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    'Check to see if TimeStamp has changed
    If Not Me.IsTimeStampCurrent Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
    End If
  End Sub
  ''' <summary>
  ''' The literal is non-empty, so the check always runs. It filters on OldId together with this
  ''' object's ConcurTimeStamp and lets the base IsTimeStampCurrent judge the result. For a new
  ''' record, OldId is 0 and ConcurTimeStamp is Nothing.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then
      Return True
    End If
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      .Id = CInt(OldId)
      .ConcurTimeStamp = ConcurTimeStamp
    End With

    Return MyBase.IsTimeStampCurrent(filterArgs)
  End Function

#End Region

#Region "[ DeleteRecord ]"
  ''' <summary>
  ''' value.Equals(0) matches only a boxed Integer zero, so Long 0 or "0" goes on to the provider or
  ''' the open, and Nothing throws NullReferenceException. The provider branch passes the current
  ''' EnforceDelete flag and broadcasts itemDeleted only when the provider reports success.
  ''' </summary>
  Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    If value.Equals(0) Then
      Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure,
                              "Unable to delete " & Me.ClassNameAsWords & " & record where PackagingMaterialTransactionId has not been specified.")
    End If


    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
        Dim bResultRemote As New MethodResult
        If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, bResultRemote.ErrorMessage) Then
          If broadCastEvents = True Then
            Me.Broadcast(IObjectEvents.zalbeRexAction.itemDeleted, value)
          End If
          bResultRemote.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Else
          bResultRemote.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Unknown
        End If
        Return bResultRemote
      Case Else
        Dim bResult As Torvovia.Interfaces.IMethodResult
        Try
          'Open record in order to check timestamp
          bResult = Me.OpenRecord(value)
          ' A record that opens and whose DeletedDate is earlier than the server date returns
          ' Success without running the delete, unless EnforceDelete is set. A failed open is
          ' returned on the next check.
          If bResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
          End If
          If bResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Return bResult
          End If
          ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed. Its
          ' warnings therefore never block this path, and only its errors or status do.
          bResult = Me.DeleteRecordOK(value, True)
          If bResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Return bResult
          End If
          'Check children
          bResult = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If bResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
            Return bResult
          End If
          ' The delete command is built from an id-only filter. Its affected-row count is not
          ' checked, so a missing row still leads to the flag, the audit and Success.
          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
          End With
          Using myDbCommand As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
          End Using
          ' The flag, the audit and the optional broadcast follow the command in that order, so
          ' listeners hear about the deletion only after it has run.
          Me.RecordIsDeleted = True
          Me.DeleteRecordAudit()
          If broadCastEvents = True Then
            Me.Broadcast(IObjectEvents.zalbeRexAction.itemDeleted, value)
          End If
          Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
          ' SqlException number 547 goes to CreateForeignKeyConstraintErrorMessage, so a delete
          ' refused by a referencing row gets that helper's message. Every other exception gets
          ' the generic message.
          If TypeOf (ex) Is System.Data.SqlClient.SqlException AndAlso
            DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting 'Packaging Material Transaction' Record: " & ex.Message, ex)
          End If
        End Try
    End Select
  End Function
  ''' <summary>
  ''' For local clients, the order of checks decides the result: an error message wins first, then
  ''' ignoreWarnings returns a fresh Success, then a warning returns rslt with its starting Failure
  ''' status, otherwise Success. For example, a warning with ignoreWarnings False comes back as
  ''' Failure carrying that warning.
  ''' </summary>
  Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim rslt As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure)
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
        If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rslt.ErrorMessage, rslt.WarningMessage, ignoreWarnings) Then
          rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
        Else
          rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failure
        End If
        Return rslt
      Case Else
        Dim lang As String = Me.ClassNameAsWords
        If Len(rslt.ErrorMessage) > 0 Then
          Return rslt
        ElseIf ignoreWarnings Then
          Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        ElseIf Len(rslt.WarningMessage) > 0 Then
          Return rslt
        Else
          rslt.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
          Return rslt
        End If
    End Select
  End Function
  ''' <summary>
  ''' Hands a fresh instance created from mSysArgs, together with the ids and flags, to the base
  ''' DeleteRecordsByIds overload.
  ''' </summary>
  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
    Return DeleteRecordsByIds(New PackagingMaterialTransaction(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function
  ''' <summary>
  ''' Uses a new FilterArguments, which holds only what its constructor adds, with no broadcast and
  ''' with warnings not ignored.
  ''' </summary>
  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New FilterArguments
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' No child tables are handled for this class. The method returns Success, so DeleteRecord always
  ''' goes on to the delete command.
  ''' </summary>
  Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim bResult As Torvovia.Interfaces.IMethodResult

    Try
      bResult = New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      bResult = New MethodResult("Error deleting child records for Packaging Material Transaction", ex)
    End Try

    Return bResult
  End Function
  ''' <summary>
  ''' When EnforceDelete is set, the new filter is cleared before the caller adds its key, which
  ''' removes what the FilterArguments constructor added. Otherwise that setup stays in the filter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If

    Return filterArgs
  End Function
  ''' <summary>
  ''' Deletes every row with the given purchase order id, using the default "=" operator, through
  ''' the base filter delete. The three methods below follow the same pattern for their own keys.
  ''' </summary>
  Public Function DeleteRecordsByPackagingPurchaseOrderId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PackagingPurchaseOrderId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' Filters on the receipt id, starting from the EnforceDelete-dependent base filter returned by
  ''' GetDeleteFilterArguments.
  ''' </summary>
  Public Function DeleteRecordsByPackagingMaterialReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PackagingMaterialReceiptId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' Filters on the app user id and passes the broadcast and warning flags through unchanged.
  ''' </summary>
  Public Function DeleteRecordsByAppUserId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.AppUserId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ''' <summary>
  ''' Filters on the facility id. What is deleted depends on whether EnforceDelete cleared the
  ''' default filter setup.
  ''' </summary>
  Public Function DeleteRecordsByFacilityId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.FacilityId() = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
#End Region

#Region "[ ReActivateRecord ]"
  ''' <summary>
  ''' Works on a separate instance, so this object's own row is left as it was. The literal is
  ''' non-empty, so the early return is never taken. Any failure to open or save is raised as an
  ''' ApplicationException.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    If "DeletedDate".Length = 0 Then
      Return
    End If

    Dim o As PackagingMaterialTransaction = New PackagingMaterialTransaction(mSysArgs, mDbTransaction)
    Dim rslt As Torvovia.Interfaces.IMethodResult = o.OpenRecord(value)
    If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(rslt.ErrorMessage)
    End If
    ' The date handed to the child step is one minute before the recorded deletion. For example, a
    ' row deleted at 10:30 gives 10:29. The value is read before the date is cleared on the next
    ' line.
    Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)
    ' Setting EmptyDateValue through the property also clears RecordIsDeleted before the save
    ' writes it back.
    o.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
    rslt = o.SaveRecord()
    If rslt.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(rslt.ErrorMessage)
    End If
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub

  ''' <summary>
  ''' Empty override: there are no child records to reactivate, so ReActivateRecord ends after its
  ''' save.
  ''' </summary>
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
  End Sub
#End Region

#Region "[ PackagingMaterialTransactions Overloaded ]"
  ''' <summary>
  ''' Starts from a new FilterArguments, so the constructor's DeletedDate parameter takes part in
  ''' the query.
  ''' </summary>
  Public Function PackagingMaterialTransactions() As IQueryable(Of PackagingMaterialTransaction)
    Return PackagingMaterialTransactions(New PackagingMaterialTransaction.FilterArguments)
  End Function

  ''' <summary>
  ''' Loads every matching row into its own instance through OpenRecordByDataRow, sharing this
  ''' object's arguments and transaction. The list is returned as an in-memory array wrapped with
  ''' AsQueryable, so any later LINQ runs in memory, not in SQL. No ORDER BY is given.
  ''' </summary>
  Private Function PackagingMaterialTransactions(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PackagingMaterialTransaction)
    Dim objects As New List(Of PackagingMaterialTransaction)
    Dim datTable As DataTable
    Dim strSQL As String = "SELECT " &
                                " PackagingMaterialTransactionId," &
                                " PackagingPurchaseOrderId," &
                                " PackagingMaterialReceiptId," &
                                " AppUserId," &
                                " FacilityId," &
                                " TransactionDate," &
                                " DeletedDate," &
                                " CreatedDateTime," &
                                " ConcurTimeStamp " &
                           "FROM [dbo].[PackagingMaterialTransaction]"
    Dim strSQLWhere As String = String.Empty
    ' CreateCommand receives the filter arguments together with an empty WHERE string.
    Using dbcmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strSQLWhere)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
    End Using
    Dim obj As PackagingMaterialTransaction
    For Each dr As DataRow In datTable.Rows
      obj = New PackagingMaterialTransaction(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      objects.Add(obj)
    Next dr
    Return objects.ToArray.AsQueryable
  End Function
#End Region

#Region "[ ListAsDataTable Overloaded ]"
  ''' <summary>
  ''' Lists with a default FilterArguments, so only the constructor's DeletedDate setup applies.
  ''' </summary>
  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New FilterArguments)
  End Function

  ''' <summary>
  ''' fetch a list of   
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    ' Only an empty OptionalStringArgument is supported locally. VB compares Nothing equal to "",
    ' so Nothing selects the same case, while any other value throws SystemException. For example,
    ' ListAsDataTableByFacilityId(5, d) reaches this path with FacilityId = 5 and DeletedDate >=
    ' d, and the result is ordered by PackagingPurchaseOrderId.
    Dim dat As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
        dat = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        Dim strSql As String
        Dim strSQLOrderBy As String
        Dim strSQLGroupBy As String
        Select Case filterArgs.OptionalStringArgument
          Case ""
            strSql = LIST_SQL
            strSQLOrderBy = LIST_SQL_ORDER_BY
            strSQLGroupBy = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim strSQLWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using dbcmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSql, strSQLWhere, strSQLOrderBy, strSQLGroupBy)
          dat = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
        End Using
    End Select
    Return dat
  End Function
#End Region

#Region "[ ListAsDataTableForComboControl Overloaded ]"
  ''' <summary>
  ''' Uses a default filter for the combo list.
  ''' </summary>
  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New FilterArguments)
  End Function

  ''' <summary>
  ''' fetch a list of   
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    ' Has no client-type branch, so every client builds this SQL here. The LEFT OUTER JOIN keeps a
    ' transaction even when its purchase order id has no match, and that row shows a NULL
    ' description. Rows are ordered by the description, and the base overload runs the query.
    Dim strSql As String
    Dim strSQLOrderBy As String
    Dim strSQLGroupBy As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSQLGroupBy = ""
        strSQLOrderBy = ""
        strSql = "SELECT " &
                 " [dbo].[PackagingMaterialTransaction].PackagingMaterialTransactionId As [ID], " &
                 "[dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderDescription AS [Packaging Purchase Order] " &
                 "FROM [dbo].[PackagingMaterialTransaction] " &
                 " LEFT OUTER JOIN [dbo].[PackagingPurchaseOrders] ON [dbo].[PackagingMaterialTransaction].PackagingPurchaseOrderId = [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderId"
        strSQLOrderBy = " ORDER BY dbo.PackagingPurchaseOrders.PackagingPurchaseOrderDescription ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    Dim strSQLWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, strSql, strSQLWhere, strSQLOrderBy, strSQLGroupBy)
  End Function
#End Region

#Region "[ FetchListTestUnique ]"
  ''' <summary>
  ''' cols starts as an empty array, is replaced by GetMappedFieldNames, and then
  ''' IsRecordUniqueInDataTable compares the row against the table on those columns.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As DataRow) As Boolean
    Dim cols(-1) As String
    cols = Me.GetMappedFieldNames(cols)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, cols)
  End Function
#End Region

#Region "[ FetchList ]"
  ''' <summary>
  ''' Get a recordset using a dataview for listing the records in a grid 
  ''' </summary>
  ''' <param name="filterArgs">filter arguments for the mehtod</param>
  ''' <returns>datView</returns>
  ''' <remarks>
  ''' This object does not store data records as it may return a view that has been joined
  ''' or the recordset may contain only a few of the fields
  ''' </remarks> 

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    ' Runs the filtered list with no extra ORDER BY from the caller.
    Dim sortArgs As String = String.Empty
    Return FetchList(filterArgs, sortArgs)
  End Function

  ''' <summary>
  ''' A Nothing filter is replaced with a default one. Because every join is INNER, a transaction
  ''' appears only when its receipt, user, facility, receipt material line and material all match. A
  ''' receipt with several material lines yields one row per line, each repeating the transaction
  ''' id.
  ''' </summary>
  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
    If filterArgs Is Nothing Then
      filterArgs = New PackagingMaterialTransaction.FilterArguments
    End If
    Dim strSQLSelect As String
    Dim strSQLOrderBy As String
    Select Case filterArgs.OptionalStringArgument
      Case "" 'default
        strSQLOrderBy = ""
        strSQLSelect = "SELECT " &
                "PackagingMaterialTransaction.PackagingMaterialTransactionId AS ID, " &
                "PackagingMaterialReceipt.PackagingMaterialReceiptId, " &
                "PackagingMaterialTransaction.TransactionDate AS [Transaction Date], " &
                "PackagingMaterial.PackagingMaterialDescription AS [Packaging Material], " &
                "PackagingMaterialReceipt.ReceiptNumber AS [Packaging Receipt Number], " &
                "Core.AppUser.AppUserId, " &
                "Core.AppUser.AppUserName AS [User], " &
                "Facility.FacilityId, " &
                "Facility.FacilityDescription AS Facility, " &
                "PackagingMaterialReceiptMaterial.Quantity, " &
                "PackagingMaterialReceiptMaterial.Rate " &
                      "FROM PackagingMaterialTransaction " &
                      "INNER JOIN PackagingMaterialReceipt ON PackagingMaterialTransaction.PackagingMaterialReceiptId = PackagingMaterialReceipt.PackagingMaterialReceiptId " &
                      "INNER JOIN Core.AppUser ON PackagingMaterialTransaction.AppUserId = Core.AppUser.AppUserId " &
                      "INNER JOIN Facility ON PackagingMaterialTransaction.FacilityId = Facility.FacilityId " &
                      "INNER JOIN PackagingMaterialReceiptMaterial ON PackagingMaterialReceipt.PackagingMaterialReceiptId = PackagingMaterialReceiptMaterial.PackagingMaterialReceiptId " &
                      "INNER JOIN PackagingMaterial ON PackagingMaterialReceiptMaterial.PackagingMaterialId = PackagingMaterial.PackagingMaterialId AND PackagingMaterialReceiptMaterial.PackagingMaterialId = PackagingMaterial.PackagingMaterialId"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE clause is built from the filter. The caller's orderBySql and the empty default
    ' order are both passed to the base FetchList.
    Dim strSQLWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, strSQLSelect, strSQLWhere, orderBySql, strSQLOrderBy)
  End Function

  ''' <summary>
  ''' No named data sets exist locally, so any fetchName throws SystemException. For example, "x"
  ''' gives a message naming "x" and this type. Provider clients get whatever DalvaVanProvider
  ''' returns.
  ''' </summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As Torvovia.Interfaces.IFilterArguments) As DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function

  ''' <summary>
  ''' Locally, every methodName is unsupported, so the method sets errmsg and returns False. Only
  ''' the provider branch can perform an operation.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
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
  ''' Follows the same rule as the string overload: the provider handles the DataSet for ServerSide
  ''' and Unknown clients, and local clients always get False with errMsg set.
  ''' </summary>
  Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.ServerSide, ISystemArguments.ClientTypeIndex.Unknown
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

#End Region

#Region "ListAs ..."
  ''' <summary>
  ''' Passes Nothing rather than a new FilterArguments, so the DeletedDate parameter from the
  ''' FilterArguments constructor is not supplied, unlike PackagingMaterialTransactions().
  ''' </summary>
  Public Function ListAsPackagingMaterialTransactions() As List(Of PackagingMaterialTransaction)
    Return ListAsPackagingMaterialTransactions(Nothing)
  End Function
  ''' <summary>
  ''' Builds the same nine-column query as PackagingMaterialTransactions and loads one instance per
  ''' row, but returns a List instead of a queryable array.
  ''' </summary>
  Private Function ListAsPackagingMaterialTransactions(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of PackagingMaterialTransaction)
    Dim objects As New List(Of PackagingMaterialTransaction)
    Dim datTable As DataTable
    Dim strSQL As String = "SELECT " &
                                " PackagingMaterialTransactionId," &
                                " PackagingPurchaseOrderId," &
                                " PackagingMaterialReceiptId," &
                                " AppUserId," &
                                " FacilityId," &
                                " TransactionDate," &
                                " DeletedDate," &
                                " CreatedDateTime," &
                                " ConcurTimeStamp " &
                           "FROM [dbo].[PackagingMaterialTransaction]"
    Dim strSQLWhere As String = String.Empty
    Using dbcmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strSQLWhere)
      datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbcmd)
    End Using
    Dim obj As PackagingMaterialTransaction
    For Each dr As DataRow In datTable.Rows
      obj = New PackagingMaterialTransaction(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dr)
      objects.Add(obj)
    Next dr
    Return objects
  End Function
#End Region

#Region "[ PackagingMaterialTransactions ByPackagingPurchaseOrderId Overloaded ]"
  ''' <summary>
  ''' Each method in this group builds a filter with DeletedDate &gt;= deletedDate plus the purchase
  ''' order id equal to value, then returns one of four shapes: queryable objects, a list DataTable,
  ''' a List, or combo data. For example, value 9 with date d selects rows for purchase order 9
  ''' whose DeletedDate is on or after d.
  ''' </summary>
  Public Function PackagingMaterialTransactionsByPackagingPurchaseOrderId(value As Integer, deletedDate As Date) As IQueryable(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId() = value
    Return PackagingMaterialTransactions(filterArgs)
  End Function
  Public Function ListAsDataTableByPackagingPurchaseOrderId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId() = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPackagingMaterialTransactionsByPackagingPurchaseOrderId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId() = value
    Return ListAsPackagingMaterialTransactions(filterArgs)
  End Function
  Public Function FetchListForComboControlByPackagingPurchaseOrderId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId() = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region

#Region "[ PackagingMaterialTransactions ByPackagingMaterialReceiptId Overloaded ]"
  ''' <summary>
  ''' Same pattern keyed on the receipt id: an inclusive lower bound on DeletedDate and an exact
  ''' match on PackagingMaterialReceiptId.
  ''' </summary>
  Public Function PackagingMaterialTransactionsByPackagingMaterialReceiptId(value As Integer, deletedDate As Date) As IQueryable(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptId() = value
    Return PackagingMaterialTransactions(filterArgs)
  End Function
  Public Function ListAsDataTableByPackagingMaterialReceiptId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptId() = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPackagingMaterialTransactionsByPackagingMaterialReceiptId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptId() = value
    Return ListAsPackagingMaterialTransactions(filterArgs)
  End Function
  Public Function FetchListForComboControlByPackagingMaterialReceiptId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptId() = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region

#Region "[ PackagingMaterialTransactions ByAppUserId Overloaded ]"
  ''' <summary>
  ''' Same pattern keyed on the app user id, feeding the four listing methods.
  ''' </summary>
  Public Function PackagingMaterialTransactionsByAppUserId(value As Integer, deletedDate As Date) As IQueryable(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId() = value
    Return PackagingMaterialTransactions(filterArgs)
  End Function
  Public Function ListAsDataTableByAppUserId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId() = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPackagingMaterialTransactionsByAppUserId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId() = value
    Return ListAsPackagingMaterialTransactions(filterArgs)
  End Function
  Public Function FetchListForComboControlByAppUserId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId() = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region

#Region "[ PackagingMaterialTransactions ByFacilityId Overloaded ]"
  ''' <summary>
  ''' Same pattern keyed on the facility id. The combo variant still orders by purchase order
  ''' description.
  ''' </summary>
  Public Function PackagingMaterialTransactionsByFacilityId(value As Integer, deletedDate As Date) As IQueryable(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId() = value
    Return PackagingMaterialTransactions(filterArgs)
  End Function
  Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId() = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPackagingMaterialTransactionsByFacilityId(value As Integer, deletedDate As Date) As List(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId() = value
    Return ListAsPackagingMaterialTransactions(filterArgs)
  End Function
  Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId() = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region

#Region "[ PackagingMaterialTransactions ByDeletedDate Overloaded ]"
  ''' <summary>
  ''' Filters only on DeletedDate &gt;= value, with no key condition.
  ''' </summary>
  Public Function PackagingMaterialTransactionsByDeletedDate(value As Date) As IQueryable(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return PackagingMaterialTransactions(filterArgs)
  End Function
  Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsDataTable(filterArgs)
  End Function
  Public Function ListAsPackagingMaterialTransactionsByDeletedDate(value As Date) As List(Of PackagingMaterialTransaction)
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return ListAsPackagingMaterialTransactions(filterArgs)
  End Function
  Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return FetchListForComboControl(filterArgs)
  End Function
#End Region

#Region "[ RecordCount Overloaded ]"
#Region "  PackagingPurchaseOrderId "
  ''' <summary>
  ''' Counts rows for one purchase order whose DeletedDate is on or after the given date, through
  ''' the base RecordCount.
  ''' </summary>
  Public Function RecordCountByPackagingPurchaseOrderId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingPurchaseOrderId() = value
    Return Me.RecordCount(filterArgs)
  End Function
#End Region
#Region "  PackagingMaterialReceiptId "
  ''' <summary>
  ''' Counts rows for one receipt, using the same inclusive DeletedDate bound.
  ''' </summary>
  Public Function RecordCountByPackagingMaterialReceiptId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackagingMaterialReceiptId() = value
    Return Me.RecordCount(filterArgs)
  End Function
#End Region
#Region "  AppUserId "
  ''' <summary>
  ''' Counts rows for one app user, using the same inclusive DeletedDate bound.
  ''' </summary>
  Public Function RecordCountByAppUserId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId() = value
    Return Me.RecordCount(filterArgs)
  End Function
#End Region
#Region "  FacilityId "
  ''' <summary>
  ''' Counts rows for one facility, using the same inclusive DeletedDate bound.
  ''' </summary>
  Public Function RecordCountByFacilityId(ByVal value As Integer, deletedDate As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.FacilityId() = value
    Return Me.RecordCount(filterArgs)
  End Function
#End Region
#Region "  DeletedDate "
  ''' <summary>
  ''' Counts rows using only the DeletedDate lower bound.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return Me.RecordCount(filterArgs)
  End Function
#End Region
#End Region


#Region "[ New Instances ]"
  ''' <summary>
  ''' The four constructors only forward to the base. NewCommon below supplies the settings specific
  ''' to this class.
  ''' </summary>
  Public Sub New()
    MyBase.new()
  End Sub
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.new(transaction)
  End Sub
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.new(sysArgs, transaction)
  End Sub
  ''' <summary>
  ''' ClassNameAsWords feeds the error texts built by the lookup properties and DeleteRecord.
  ''' UsesDeletedDate marks this table as one that carries a DeletedDate column.
  ''' </summary>
  Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  ''' <summary>
  ''' Returns FieldNames.OpenRecordSelect: the nine columns from the table, with no WHERE clause.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' The getter converts the row to a dictionary. The setter creates a row through NewData if none
  ''' exists, copies the dictionary in, and then derives the state flags from the copied values, so
  ''' the copy must come first. For example, id 0 marks the record new so the next save inserts,
  ''' while id 25 with a real DeletedDate gives OldId 25, the update path and RecordIsDeleted True.
  ''' </summary>
  Public Overrides Property RecordData() As Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
    End Get
    Set(value As Dictionary(Of Object, Object))
      If Me.mDataRow Is Nothing Then
        Me.NewData()
      End If
      Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
      OldId = Me.ID
      mbIsNew = CInt(mDataRow("PackagingMaterialTransactionId")) = 0
      RecordIsDeleted = Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
    End Set
  End Property

#End Region

#Region "[ Fields ]"

  ''' <summary>
  ''' Defines the nine columns in the same order as FieldNames.ToArray. The defaults drive behaviour
  ''' elsewhere: -1 keys make the lookup properties call AddNew, 0 keys fail ValidateRecord, and
  ''' EmptyDateValue means "no date". CreatedDateTime has no default and starts as DBNull.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim myCol As DataColumn

      'PackagingMaterialTransactionId
      myCol = New DataColumn("PackagingMaterialTransactionId", GetType(Integer))
      myCol.DefaultValue = 0
      .Columns.Add(myCol)

      'PackagingPurchaseOrderId
      myCol = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
      myCol.DefaultValue = -1
      .Columns.Add(myCol)

      'PackagingMaterialReceiptId
      myCol = New DataColumn("PackagingMaterialReceiptId", GetType(Integer))
      myCol.DefaultValue = 0
      .Columns.Add(myCol)

      'AppUserId
      myCol = New DataColumn("AppUserId", GetType(Integer))
      myCol.DefaultValue = -1
      .Columns.Add(myCol)

      'FacilityId
      myCol = New DataColumn("FacilityId", GetType(Integer))
      myCol.DefaultValue = -1
      .Columns.Add(myCol)

      'TransactionDate
      myCol = New DataColumn("TransactionDate", GetType(Date))
      myCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(myCol)

      'DeletedDate
      myCol = New DataColumn("DeletedDate", GetType(Date))
      myCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(myCol)

      'CreatedDateTime
      myCol = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(myCol)

      'ConcurTimeStamp
      myCol = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      myCol.DefaultValue = Nothing
      .Columns.Add(myCol)
    End With
  End Sub

#End Region


#Region "[ Filter Arguments ]"
  ''' <summary>
  ''' Filter arguments available to the FetchList sub
  ''' </summary>
  ''' <remarks></remarks>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

#Region "[ New ]"
    ''' <summary>
    ''' Every filter built from this class starts with the default DeletedDate parameter for this
    ''' table, unless ClearFilterParameters is called afterwards.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      MyBase.AddDefaultDeletedDateParameter(PackagingMaterialTransaction.TABLE_NAME, "DeletedDate")
    End Sub
#End Region

    ''' <summary>
    ''' Filter on Packaging Material Transaction
    ''' </summary> 
    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        ' Returns 0 when no id filter is set. The setter passes the operator through, defaulting
        ' to "=", as do the other key properties below.
        Return GetFilterValue(Of Integer)(PackagingMaterialTransaction.TABLE_NAME, "PackagingMaterialTransactionId", 0)
      End Get
      Set(Value As Integer)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "PackagingMaterialTransactionId", DbType.Int32, Value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filter on Packaging Purchase Order
    ''' </summary>
    Public Property PackagingPurchaseOrderId(Optional arithOperator As String = "=") As Integer
      Get
        ' Keyed on DISPLAY_FIELDNAME, so this filter and the record property share the same column
        ' name.
        Return GetFilterValue(Of Integer)(PackagingMaterialTransaction.TABLE_NAME, PackagingMaterialTransaction.DISPLAY_FIELDNAME, 0)
      End Get
      Set(Value As Integer)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, PackagingMaterialTransaction.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filter on Packaging Material Receipt
    ''' </summary>
    Public Property PackagingMaterialReceiptId(Optional arithOperator As String = "=") As Integer
      Get
        ' Filters on the receipt column, returning 0 when unset.
        Return GetFilterValue(Of Integer)(PackagingMaterialTransaction.TABLE_NAME, "PackagingMaterialReceiptId", 0)
      End Get
      Set(Value As Integer)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "PackagingMaterialReceiptId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filter on App User
    ''' </summary>
    Public Property AppUserId(Optional arithOperator As String = "=") As Integer
      Get
        ' Filters on the app user column, returning 0 when unset.
        Return GetFilterValue(Of Integer)(PackagingMaterialTransaction.TABLE_NAME, "AppUserId", 0)
      End Get
      Set(Value As Integer)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "AppUserId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filter on Facility
    ''' </summary>
    Public Property FacilityId(Optional arithOperator As String = "=") As Integer
      Get
        ' Filters on the facility column, returning 0 when unset.
        Return GetFilterValue(Of Integer)(PackagingMaterialTransaction.TABLE_NAME, "FacilityId", 0)
      End Get
      Set(Value As Integer)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "FacilityId", DbType.Int32, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filter on Transaction Date
    ''' </summary>
    Public Property TransactionDate(Optional arithOperator As String = "=") As Date
      Get
        ' Returns Nothing, the default date, when no TransactionDate filter is set.
        Return GetFilterValue(Of Date)(PackagingMaterialTransaction.TABLE_NAME, "TransactionDate", Nothing)
      End Get
      Set(Value As Date)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "TransactionDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filter on Transaction Date Range
    ''' </summary>
    Public Sub TransactionDateRangeSet(fromDate As Date, toDate As Date)
      ' Sets a from–to range on TransactionDate through the base SetDateRange, as an alternative
      ' to a single-operator filter.
      SetDateRange(PackagingMaterialTransaction.TABLE_NAME, "TransactionDate", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Filter on Deleted Date
    ''' </summary>
    Public Property DeletedDate(Optional arithOperator As String = "=") As Date
      Get
        ' The By... listing and counting methods set this with ">=" to give an inclusive lower
        ' bound on DeletedDate.
        Return GetFilterValue(Of Date)(PackagingMaterialTransaction.TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(Value As Date)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filter on Deleted Date Range
    ''' </summary>
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      ' Sets a from–to range on DeletedDate through the base SetDateRange.
      SetDateRange(PackagingMaterialTransaction.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Filter on Created Date Time
    ''' </summary>
    Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
      Get
        ' Returns Nothing when no CreatedDateTime filter is set.
        Return GetFilterValue(Of Date)(PackagingMaterialTransaction.TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(Value As Date)
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filter on Created Date Time Range
    ''' </summary>
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      ' Sets a from–to range on CreatedDateTime through the base SetDateRange.
      SetDateRange(PackagingMaterialTransaction.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Filter on Concur Time Stamp
    ''' </summary>
    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        ' Bound as DbType.Binary. IsTimeStampCurrent sets it together with Id to check whether
        ' this object's row version is still the stored one.
        Return GetFilterValue(Of Byte())(PackagingMaterialTransaction.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(Value As Byte())
        SetFilter(PackagingMaterialTransaction.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
      End Set
    End Property

  End Class
#End Region

#Region "[ Field Names ]"
  ''' <summary>
  ''' Column-name constants for this table. Id is an alias for the primary key, so two constants
  ''' hold the same text.
  ''' </summary>
  Public Class FieldNames
    ''' <summary>Alias for PackagingMaterialTransactionId</summary>
    Public Const Id As String = "PackagingMaterialTransactionId"
    ''' <summary>Packaging Material Transaction</summary>
    Public Const PackagingMaterialTransactionId As String = "PackagingMaterialTransactionId"
    ''' <summary>Packaging Purchase Order</summary>
    Public Const PackagingPurchaseOrderId As String = "PackagingPurchaseOrderId"
    ''' <summary>Packaging Material Receipt</summary>
    Public Const PackagingMaterialReceiptId As String = "PackagingMaterialReceiptId"
    ''' <summary>App User</summary>
    Public Const AppUserId As String = "AppUserId"
    ''' <summary>Facility</summary>
    Public Const FacilityId As String = "FacilityId"
    ''' <summary>Transaction Date</summary>
    Public Const TransactionDate As String = "TransactionDate"
    ''' <summary>Deleted Date</summary>
    Public Const DeletedDate As String = "DeletedDate"
    ''' <summary>Created Date Time</summary>
    Public Const CreatedDateTime As String = "CreatedDateTime"
    ''' <summary>Concur Time Stamp</summary>
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    'OpenRecordSelect
    Public Const OpenRecordSelect As String = "SELECT  " &
                    "PackagingMaterialTransactionId, " &
                    "PackagingPurchaseOrderId, " &
                    "PackagingMaterialReceiptId, " &
                    "AppUserId, " &
                    "FacilityId, " &
                    "TransactionDate, " &
                    "DeletedDate, " &
                    "CreatedDateTime, " &
                    "ConcurTimeStamp " &
                      "FROM [dbo].[PackagingMaterialTransaction]"

    ''' <summary>
    ''' Lists each column once, leaving out the Id alias, in the same order as mDataTableInit.
    ''' InitDataRow and GetFieldNames rely on this list.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {PackagingMaterialTransactionId, PackagingPurchaseOrderId, PackagingMaterialReceiptId, AppUserId, FacilityId, TransactionDate, DeletedDate, CreatedDateTime, ConcurTimeStamp}
    End Function
  End Class

#End Region


End Class
