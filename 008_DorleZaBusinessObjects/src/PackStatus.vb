Option Explicit On
Option Strict On

Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers

<DataContract>
Public Class PackStatus
  Inherits BaseBusinessClass

#Region "CONSTRUCTOR"
  'Generic constructor, not used when creating an instance of this class from a fetch list
  Public Sub New()
    MyBase.New()
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)

    ClassNameAsWords = ClassNameToText
    ' Deletes are expected to be recorded through DeletedDate rather than by removing the row.
    UsesDeletedDate = True
  End Sub
#End Region
#Region "CONSTANTS"
  ''' <summary>
  ''' GetValidReassignPackStatus hands these values out as status IDs, so renumbering them changes
  ''' its result.
  ''' </summary>
  Enum PackStatusIndex
    Undefined = 0
    Packed = 1
    Instore = 2
    Despatched = 3
    Deleted = 4
    ReTipped = 5
    WriteOff = 6
    Tipped = 7
    InTransit = 8
    Downgraded = 9
    Wasted = 10
    Allocated = 11
    AllocatedPackrun = 12
    Inbound = 13
    Returned = 14
    Proposed = 15
    Issued = 16
    ' Names the callers use for the statuses above
    Unknown = Undefined
    Available = Instore
    Active = Instore
    InPallet = Instore
    Verified = Instore
    Labelled = Instore
    Palletised = Instore
    PartialDispatched = Instore
    RemovedFromDespatch = Instore
    Dispatched = Despatched
    Pooled = Packed
    AllocatedForDespatch = Allocated
    JustInwarded = Inbound
    Received = Inbound
    AllocatedToDespatch = Allocated
    AllocatedToPackrun = AllocatedPackrun
    Transit = InTransit
    CreditUnDespatch = Returned
    CreditDespatch = Despatched
    CreditDeleted = Despatched
    DespatchedInProgress = 20 'value not given by any caller
    PackedAndSold = 21 'value not given by any caller
    Provisional = Instore ' a reinstated pack (ReinstatePackHelper), back on its pallet
  End Enum

  'Name of the field displayed in grids and used in sort clauses
  Public Const DISPLAY_FIELDNAME As String = "PackStatusDescription"
  Public Const ClassNameToText As String = "Pack Status"
  Public Const TABLE_NAME As String = "[dbo].[PackStatus]"
#End Region
#Region "VARIABLES"
  Public SkipDbUniquesness As Boolean

  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  Private Const LIST_SQL As String = "SELECT PackStatusID, PackStatusDescription As [Pack Status Description] FROM [dbo].[PackStatus]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackStatusDescription"
#End Region
#Region "NEW, CLONE & RECORDEXISTS"
  ''' <summary>
  ''' Create and return an instance of the 'FilterArguments' child class
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments
  End Function
  ''' <summary>
  ''' Given some Property in this business class, return the underlying
  ''' table's field name
  ''' </summary>
  ''' <param name="m">Property name</param>
  ''' <returns>Field name matching the Property</returns>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    ' Properties not listed here throw NotSupportedException when used in a filter expression.
    Select Case m.Name
      Case "ID" : Return "PackStatusID"
      Case DISPLAY_FIELDNAME : Return DISPLAY_FIELDNAME
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
    End Select
    Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      ' Keeps this object out of the GenericUI maintenance form.
      Return False  'Do not allow this object to be listed and maintained in the GenericUI form
    End Get
  End Property

  Public Overloads Overrides Function ToString() As String
    Return UniqueDescription
  End Function
#End Region
#Region "PROPERTIES"
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      ' Implement logic to return a unique string that identifies
      ' this instance of this class, instead of returning the default class name.
      ' This description is used on error message boxes and generic listbox component.
      Dim builder As StringBuilder = New StringBuilder

      'Note: The RecordStatus property is NOT shown here since it is
      'used in appending the prefix '(DELETE)' string (See the grid Format event)

      If builder.Length > 0 Then builder.Append(", ")
      builder.Append(PackStatusDescription)

      Return builder.ToString     'Override field returned for Listbox
    End Get
  End Property

  Public Overrides ReadOnly Property FindMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property
  ''' <summary>
  ''' This data fields is part of the primary key
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "PackStatusID"
    End Get
  End Property
  ''' <summary>
  ''' Override required for IDataObjects (Used in Drop Downs)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "PackStatusID"
    End Get
  End Property
  ''' <summary>
  ''' Override required for IDataObjects (Used in Drop Downs)
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return PackStatus.DISPLAY_FIELDNAME
    End Get
  End Property
  ''' <summary>
  ''' Return table name used when creating this instance
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides ReadOnly Property TableName() As String
    Get
      Return PackStatus.TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  Public Overrides Property ID() As Object
    Get
      ' An unset ID reads as 0, the same value that means "new" elsewhere in this class.
      If IsDBNull(mDataRow("PackStatusID")) = True Then Return 0 Else Return mDataRow("PackStatusID")
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow("PackStatusID") = DBNull.Value
      Else
        mDataRow("PackStatusID") = Value
      End If
    End Set
  End Property
  ''' <summary>
  '''   Description
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <DisplayName("Description")> _
  <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
  <StringLength(50)> _
  <Required(ErrorMessage:="Description is required")> _
  Public Property PackStatusDescription() As String
    Get
      Return CType(mDataRow(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal Value As String)
      ' VB's Trim returns "" for Nothing, so the column never receives a null from this setter.
      mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property
  ''' <summary>
  '''   Date this object was deleted
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <DisplayName("Deleted Date")> _
  <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      Return CType(mDataRow("DeletedDate"), Date)
    End Get
    Set(ByVal Value As Date)
      ' Nothing (Date.MinValue) is stored as Constants.EmptyDateValue; any other value marks the
      ' record deleted.
      If Value = Nothing Then Value = Constants.EmptyDateValue
      RecordIsDeleted = Value <> Constants.EmptyDateValue
      mDataRow("DeletedDate") = Value
    End Set
  End Property
  ''' <summary>
  '''   Created date time
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <DisplayName("Created Date Time")> _
  <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' A row that never had CreatedDateTime set reads back as Nothing, not as an error.
      If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing Else Return CType(mDataRow("CreatedDateTime"), Date)
    End Get
  End Property
  ''' <summary>
  ''' Concur Time Stamp
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  <DisplayName("Concur Time Stamp")> _
  <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
  <UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' DBNull, including a new row's default, reads back as Nothing.
      If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing Else Return CType(mDataRow("ConcurTimeStamp"), Byte())
    End Get
    Set(ByVal Value As Byte())
      mDataRow("ConcurTimeStamp") = Value
    End Set
  End Property
#End Region
#Region "CHILD PROPERTIES"
  Public ReadOnly Property Packs() As List(Of Pack)
    Get
      Dim linkedSource As New Pack(mSysArgs, mDbTransaction)
      ' Each access runs a new query; an unsaved record passes ID 0.
      Return linkedSource.ListAsPacksByPackStatusId(CInt(ID), Me.CreatedDateTime)
    End Get
  End Property
#End Region
#Region "ADD NEW, CLONE AND RECORD EXISTS"
  Public Overrides Sub AddNew()
    'Use this method to initialise a new instance of a data object
    mbIsNew = True                        'Need to ensure this record will be inserted and not updated
    ' OldId 0 keeps the timestamp check and @WhereId from pointing at an existing row.
    OldId = 0                             'Initialise as new record, changed to new ID when SaveRecord called
    RecordIsDeleted = False               'Reset the DataRow deleted flag

    mDataRow = CreateDataRow()

    'Initialise variables to their DEFAULT values
    mDataRow("CreatedDateTime") = Date.Now                      'Date row created
    mDataRow("DeletedDate") = Constants.EmptyDateValue          'Deleted date set to empty
  End Sub

  Public Overrides Sub Clone()
    'Initialise variables ready for saving
    mbIsNew = True
    OldId = 0
    ' Only the keys are reset; the description and dates are copied into the new record on save.
    mDataRow("PackStatusID") = 0
  End Sub
  Public Overloads Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull means no record; Nothing converts to 0 in CInt.
    If IsDBNull(value) Then Return False
    Dim filterArgs As New FilterArguments
    ' The ID filter alone decides, so soft-deleted records are reported as existing too.
    With filterArgs
      'NOTE: Must clear filter arguments which otherwise have
      'a default DeletedDate filter (See FilterArguments.New() constructor)
      .ClearFilterParameters()
      .Id = CInt(value)   'Always need to be specified
    End With
    Return Me.RecordExists(filterArgs)
  End Function

  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' A fresh row from a new instance's table supplies the column defaults set in
    ' mDataTableInit.
    Dim newDataRow As DataRow = New PackStatus(mSysArgs, mDbTransaction).mDataTable.NewRow
    InitDataRow(dataRow, newDataRow, PackStatus.FieldNames.ToArray)
  End Sub

  ''' <summary>
  ''' Return the current filtered Id using its code as a lookup key
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks>The code should be the unique description string</remarks>
  Public Function GetIdByCode(ByVal value As String) As Integer
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function
#End Region
#Region "OPEN RECORDS"
  ''' <summary>
  ''' Open a record based on its ID
  ''' </summary>
  ''' <param name="value"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
    ' Nothing also converts to 0 and is refused here; DBNull would make CInt throw.
    If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
    Dim filterArgs As New FilterArguments
    With filterArgs
      ' Clearing the default DeletedDate filter lets soft-deleted records be opened as well.
      .ClearFilterParameters()
      .Id = CInt(value)   'Always supply an PackStatusID
    End With
    Return Me.OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function
#End Region
#Region "SAVE RECORDS"
  Public Overloads Overrides Function SaveRecord() As IMethodResult
    Return MyBase.SaveRecord()
  End Function

  Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
    Dim result As New MethodResult
    Dim eventAction As IObjectEvents.zalbeRexAction
    ' The event action must be decided before saving, because a successful insert clears mbIsNew
    ' further down.
    If Me.mbIsNew Then eventAction = IObjectEvents.zalbeRexAction.INSERT Else eventAction = IObjectEvents.zalbeRexAction.UPDATE

    'Save to Db
    Select Case mSysArgs.ClientType
      ' Soft-load clients hand the whole save to DalvaVanProvider; ValidateRecord and the
      ' timestamp check in the other branch are not run here.
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        Dim lresult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, lresult.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(eventAction, Me.ID)
          lresult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          lresult.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If
        Return lresult
      Case Else
        Me.ReOpenRequired = False     'Flag used if ever we have a concurrent update by another user
        Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord() 'User defined validation (Blocks erroneous data)
        ' On an update a stale timestamp is reported as a validation error before any SQL runs;
        ' on an insert OldId is 0.
        ValidateRecordUsingDatabase(errors)     'Extra validation required using the datbase
        If errors.Count > 0 Then Return New MethodResult(errors)
        ' The no-change test comes after validation, so a concurrency error is still reported
        ' even when nothing was edited.
        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Try
          Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' Only the row count of the INSERT or UPDATE counts here; zero means the timestamp or
          ' ID no longer matched.
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
            Me.ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.UpdatedByAnotherUser)
          End If
          ' The new identity is copied into the row only for inserts; for updates the ID is
          ' unchanged.
          If Me.mbIsNew Then mDataRow("PackStatusID") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
          If PackStatus.FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(PackStatus.FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
          SaveRecordAudit(eventAction)
          ' The row's current values become its original values, so change tracking starts again
          ' from the saved state.
          mDataRow.AcceptChanges()
          If broadCastEvents Then Me.Broadcast(eventAction, Me.ID)
          ' After this, a second SaveRecord() updates the same row instead of inserting a
          ' duplicate.
          Me.OldId = Me.ID 'Allow SaveRecord() to be called again without creating a new record
          Me.mbIsNew = False
          result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
          result = New MethodResult("Error Saving Pack Status", ex)
        End Try
        Return result
    End Select
  End Function

  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        Dim lresult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, lresult.ErrorMessage) Then
          lresult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          lresult.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If
        Return lresult
      Case Else
        Dim parentIdValue As Integer = CInt(parentId)
        Dim filterArgs As New FilterArguments          'Contains our filtered IDs

        With filterArgs
          For index As Integer = 0 To checkedValues.Length - 1  'This is a list of LOOKUP IDs
            Dim itemId As Integer = CInt(checkedValues(index))
            .ClearFilterParameters()
            .Id = itemId
            If Not Me.RecordExists(filterArgs) Then
              Me.AddNew()

              Dim result As IMethodResult = Me.SaveRecord(False)
              ' The first failure returns at once; items saved earlier in the loop stay saved.
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If
            End If
          Next index

          For index As Integer = 0 To unCheckedValues.Length - 1  'This is a list of record IDs we should delete
            Dim itemId As Integer = CInt(unCheckedValues(index))
            .ClearFilterParameters()
            .Id = itemId
            If Me.RecordExists(filterArgs) Then
              ' EnforceDelete stays True on this instance after the loop, which affects later
              ' DeleteRecord calls.
              Me.EnforceDelete = True                        'Enforce delete when deleting the records
              Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
              If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
              End If
            End If
          Next index
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    End Select
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim cmd As System.Data.Common.DbCommand

    'Create the relevent INSERT or UPDATE command
    If Me.mbIsNew Then cmd = Me.CreateInsertDbCommand(myDb) Else cmd = CreateUpdateDbCommand(myDb)
    Me.SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
    SaveRecordDbCommandCreate = cmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sql As New StringBuilder
    sql.Append("INSERT INTO [dbo].[PackStatus](")
    sql.Append(PackStatus.DISPLAY_FIELDNAME)
    sql.Append(", DeletedDate")
    sql.Append(") VALUES(")
    sql.Append(" @PackStatusDescription")
    sql.Append(", @DeletedDate")
    ' SCOPE_IDENTITY returns the identity created by this INSERT in this scope, and the same row
    ' supplies the timestamp that the database generated for it.
    sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackStatus] WHERE PackStatusID= SCOPE_IDENTITY()")
    Return myDb.GetSqlStringCommand(sql.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim sql As New StringBuilder
    sql.Append("UPDATE [dbo].[PackStatus] SET ")
    sql.Append(SaveRecordUpdateSQLGet())
    ' The timestamp in the WHERE clause makes the update match no row if someone else saved
    ' since this row was read; SaveRecord reports that zero count as UpdatedByAnotherUser.
    sql.Append(" WHERE PackStatusID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The second statement reads back the new ConcurTimeStamp, so this instance can be saved
    ' again without a false concurrency error.
    sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackStatus] WHERE PackStatusID=@WhereId")
    Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString)
    ' The WHERE uses OldId, so a changed PackStatusID in the row does not redirect the update to
    ' another record.
    myDb.AddInParameter(cmd, "WhereId", System.Data.DbType.Int32, OldId)
    Return cmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    myDb.AddInParameter(myDbCommand, PackStatus.DISPLAY_FIELDNAME, System.Data.DbType.String, PackStatusDescription)
    myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, Me.DeletedDate)
    ' The cast requires the command to be a SqlCommand, so this only works with the SQL Server
    ' provider.
    Dim concurrencyParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
    If bIsInsert Then
      ' On insert the timestamp is output only, so a stamp left over from Clone() is never sent.
      concurrencyParam.Direction = System.Data.ParameterDirection.Output
    Else
      ' On update the stamp read with the record goes in for the WHERE check and the new stamp
      ' comes back in the same parameter.
      concurrencyParam.Direction = System.Data.ParameterDirection.InputOutput  'Added or Modified
      concurrencyParam.Value = (CType(ConcurTimeStamp, Byte()))
    End If
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
  End Sub
#End Region
#Region "VALIDATE RECORDS"
  ''' <summary>
  ''' Validate this business object
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
    Dim results As New List(Of IValidateRecordResult)
    ' The setter trims, so a description of only spaces is stored as "" and fails here; the
    ' 50-character limit is declared only by the attribute.
    If String.IsNullOrEmpty(Me.PackStatusDescription) Then results.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description" & " must be specified."))
    Return results
  End Function
  ''' <summary>
  ''' Add additional tests which use the database to test validity of this record.
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    If Not Me.IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
      Exit Sub
    End If
  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    ' The field name constant is never empty, so the database check always runs.
    If PackStatus.FieldNames.ConcurTimeStamp.Length = 0 Then Return True 'No Time Stamp Available
    Dim filterArgs As New FilterArguments
    With filterArgs
      .ClearFilterParameters()
      ' The check uses OldId, the ID the record was loaded with, matching the UPDATE's WHERE.
      .Id = CInt(OldId)
      .ConcurTimeStamp = Me.ConcurTimeStamp
    End With
    Return Me.IsTimeStampCurrent(filterArgs)
  End Function
#End Region
#Region "DELETE RECORDS"
  ''' <summary>
  ''' Delete one specific record from the database (See MyBase for other delete methods)
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="broadCastEvents"></param>
  ''' <param name="ignoreWarnings">If TRUE then ignore warning messages</param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Only a boxed Integer zero is caught here; a zero of another type goes on to OpenRecord.
    If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Concat("Unable to delete ", Me.ClassNameAsWords, " & record where PackStatusID has not been specified."))

    'Save to Db
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        Dim lresult As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, lresult.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
          lresult.Result = IMethodResult.MethodResultStatus.Successful
        Else
          lresult.Result = IMethodResult.MethodResultStatus.DatabaseError
        End If
        Return lresult
      Case Else
        Dim result As IMethodResult
        Try
          ' The record is reopened by ID so the DeletedDate test below sees the stored value
          ' rather than whatever this instance held before.
          result = OpenRecord(value)          'Ensures we have the latest DeletedDate value

          'Ignore if record has been previously deleted before the current server date
          If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
          End If

          If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result       'Record could potentially be missing, therefore cannot delete
          End If

          ' ignoreWarnings is passed as True here whatever the caller supplied, so only errors
          ' (packs still assigned to this status) can stop the delete at this point.
          result = DeleteRecordOK(value, True)  'Check records which previously could not be deleted
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
          End If

          result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Return result
          End If

          Dim filterArgs As New FilterArguments
          With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
          End With
          Using cmd As System.Data.Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
          End Using
          Me.RecordIsDeleted = True
          DeleteRecordAudit()
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
          result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
          'References in other tables can cause Delete to fail (Because of Db constraints)
          If TypeOf ex Is System.Data.SqlClient.SqlException Then
            ' A SqlException with this Number gets the foreign key message built by
            ' CoreApplication; every other exception gets the generic message below.
            If (CType(ex, System.Data.SqlClient.SqlException).Number = 547) Then
              Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If
          End If
          result = New MethodResult(String.Concat("Error Deleting ", "'Pack Status' Record: ", ex.Message), ex)
        End Try
        Return result
    End Select
  End Function
  ''' <summary>
  ''' Called by DeleteById before actually deleting to perform initial tests. Failure
  ''' of any tests will exit the delete request. This override is to test for children.
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="ignoreWarnings">if ignoreWarnings = False then warning messages are analysed</param>
  ''' <returns></returns>
  ''' <remarks>nb: Any errors or warnings should be preserved and appended to the result variable</remarks>
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
    'Check for individual error conditions
    Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
          result.Result = IMethodResult.MethodResultStatus.Successful
        Else
          result.Result = IMethodResult.MethodResultStatus.Failed
        End If
        Return result
      Case Else
        Dim classTitle As String = Me.ClassNameAsWords     'Store text title

        Dim recordCount As Integer

        Dim cPack As New Pack(mSysArgs, mDbTransaction)
        ' Counts packs that use this status, with the current local time passed as the date
        ' argument.
        recordCount = cPack.RecordCountByPackStatusId(CInt(value), Date.Now)
        If recordCount > 0 Then result.ErrorMessage &= classTitle & " is currently assigned to " & recordCount & " " & cPack.ClassNameAsWords & " record(s), cannot delete" & vbNewLine

        ' Errors always stop the delete; warnings stop it only when ignoreWarnings is False.
        If Len(result.ErrorMessage) > 0 Then
          Return result 'Exit since records still exist
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf Len(result.WarningMessage) > 0 Then
          Return result 'Otherwise drop through to display warning messages
        End If

        result.Result = IMethodResult.MethodResultStatus.Successful
        Return result
    End Select
  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' The deletes run through a fresh instance built from mSysArgs only, without this instance's
    ' transaction.
    Return MyBase.DeleteRecordsByIds(New PackStatus(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As IMethodResult
    Dim filterArgs As New FilterArguments
    ' A new FilterArguments keeps its default DeletedDate parameter, so only rows admitted by
    ' that filter are deleted.
    Return MyBase.DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ''' <summary>
  ''' Delete ALL child records and link records related to this one
  ''' </summary>
  ''' <param name="value"></param>
  ''' <param name="broadCastEvents">If true then notify other objects</param>
  ''' <param name="ignoreWarnings">Set to true to supress warning messages</param>
  ''' <returns></returns>
  ''' <remarks>Used when a record is dependent on a parent value</remarks>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try
      ' No child rows are removed here; packs still using the status have already blocked the
      ' delete in DeleteRecordOK.
      Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Pack Status", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments()
    ' With EnforceDelete set, the default DeletedDate filter is removed so rows already marked
    ' deleted are included.
    If EnforceDelete Then filterArgs.ClearFilterParameters()
    Return filterArgs
  End Function

  ''' <summary>
  ''' Re-activate a previously logically deleted record and all the orginally deleted child records
  ''' </summary>
  ''' <param name="value">Unique ID of object to re-activate.</param>
  ''' <remarks>Override version </remarks>
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    ' The literal is never empty, so this body always runs.
    If Not "DeletedDate".Length = 0 Then
      'Retrieve the orginal deleted date and save the record as active
      Dim obj As New PackStatus(mSysArgs, mDbTransaction)
      ' A separate instance is opened and saved, so this instance's row and change state stay as
      ' they were.
      Dim result As IMethodResult = obj.OpenRecord(value)
      If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
      ' Child packs are looked up with a date one minute before the parent's deletion, e.g.
      ' deleted 10:30 gives 10:29, so packs deleted together with the status are included.
      Dim previousDeletedDate As Date = obj.DeletedDate.AddMinutes(-1)    'Previous date
      obj.DeletedDate = Constants.EmptyDateValue    'Activate the record
      result = obj.SaveRecord()
      ' Child records are reactivated only after the parent saves successfully; any failure
      ' throws InvalidOperationException with the result's message.
      If Not result.Result = IMethodResult.MethodResultStatus.Successful Then Throw New InvalidOperationException(result.ErrorMessage)
      Me.ReActivateChildRecords(value, previousDeletedDate) 'Re-activate child records deleted ate the same time as the parent
    End If
  End Sub

  Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    'Re-activate ALL child records and link records related to this object
    Dim cPack As New Pack(mSysArgs, mDbTransaction)
    ' Each pack found for this status and date reactivates itself.
    For Each obj As Pack In cPack.ListAsPacksByPackStatusId(CInt(value), originalDeletedDate)
      obj.ReActivateRecord(obj.ID)
    Next obj
  End Sub
#End Region
#Region "LIST RECORDS"
  Public Function PackStatuss() As IQueryable(Of PackStatus)
    Return Me.PackStatuss(New PackStatus.FilterArguments)
  End Function

  Private Function PackStatuss(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackStatus)
    Dim result As New List(Of PackStatus)
    Dim srcList As DataTable
    Dim obj As PackStatus

    Dim sql As String = "SELECT  PackStatusID, PackStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackStatus]"
    Dim thisWhere As String = String.Empty
    Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, thisWhere)
      srcList = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
    End Using

    For Each row As System.Data.DataRow In srcList.Rows
      obj = New PackStatus(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      result.Add(obj)
    Next
    ' The list is already loaded, so LINQ operators on the result run in memory, not in SQL.
    Return result.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    Return ListAsDataTable(filterArgs)
  End Function
  ''' <summary>
  ''' Returns data used in the Generic UI Maintenance functionality
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    Dim resultData As System.Data.DataTable
    Dim ListSQL, ListSQLOrderBy, ListSQLDefaultWhere As String

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else
        ' In VB, Nothing compares equal to "", so a missing OptionalStringArgument takes the
        ' default query; any other value throws.
        Select Case filterArgs.OptionalStringArgument
          Case ""
            ListSQL = LIST_SQL
            ListSQLOrderBy = LIST_SQL_ORDER_BY
            ListSQLDefaultWhere = ""
          Case Else
            Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' A default FilterArguments adds its DeletedDate filter to this WHERE.
        Dim thisWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, ListSQL, thisWhere, ListSQLOrderBy, ListSQLDefaultWhere)
          resultData = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
        End Using
        Return resultData
    End Select
  End Function

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Dim filterArgs As New FilterArguments
    Return FetchListForComboControl(filterArgs)
  End Function
  ''' <summary>
  ''' Return data for combo controls from the database. For performance reasons only two fields
  ''' are returned using this method. ID and Description
  ''' </summary>
  ''' <param name="filterArgs"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    Dim ListSQL, DistinctsSQL, ListSQLOrderBy, ListSQLWhere As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        DistinctsSQL = ""
        ListSQLOrderBy = ""
        ListSQL = "SELECT  [dbo].[PackStatus].PackStatusID As [ID], [dbo].[PackStatus].PackStatusDescription AS [Description] FROM [dbo].[PackStatus]"
        ' Overrides the empty ORDER BY set above, so the combo list is always sorted by
        ' description.
        ListSQLOrderBy = " ORDER BY [dbo].[PackStatus].PackStatusDescription ASC"
      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ListSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchListForComboControl(filterArgs, ListSQL, ListSQLWhere, ListSQLOrderBy, DistinctsSQL)
  End Function

  Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
    '(i.e. "ID" need not be part of the filter and is simply filtered out by the called function)
    Dim keyFieldNames() As String = New String() {}
    keyFieldNames = Me.GetMappedFieldNames(keyFieldNames)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, keyFieldNames)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    Return Me.FetchList(filterArgs, orderBySql)
  End Function

  'orderBySql must begin with the words 'ORDER BY'
  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
    Dim ListSQL, DistinctsSQL, ListSQLWhere As String
    ' A missing filter becomes a default FilterArguments, bringing in its DeletedDate filter.
    If filterArgs Is Nothing Then filterArgs = New PackStatus.FilterArguments
    Select Case filterArgs.OptionalStringArgument
      Case ""
        ListSQL = "SELECT [dbo].[PackStatus].PackStatusID AS [ID], [dbo].[PackStatus].PackStatusDescription AS [Description], [dbo].[PackStatus].DeletedDate AS [Deleted Date], [dbo].[PackStatus].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackStatus] "
        DistinctsSQL = ""

      Case Else
        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ListSQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return Me.FetchList(filterArgs, ListSQL, ListSQLWhere, orderBySql, DistinctsSQL)
  End Function

  'Return data to populate the required custom control
  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else
        Select Case fetchName
          Case Else
            ' No fetch names are handled here, so every non-soft-load call throws.
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
        End Select
    End Select
  End Function
  ''' <summary>
  ''' Run performgenericoperation on an object referred inside this class
  ''' </summary>
  ''' <param name="methodName">Operation to be performed</param>
  ''' <param name="szData">XML Structure of current data</param>
  ''' <param name="errmsg">return operation error message</param>
  ''' <returns>True if action performed successfully else FALSE is returned</returns>
  ''' <remarks></remarks>
  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else
        Select Case methodName
          Case Else
            'Package is not recognised on the server
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
            ' Unknown method names return False with the reason in errmsg, never an exception.
            Return False
        End Select
    End Select
  End Function
  ''' <summary>
  ''' Call GenericUI to perform other server operations using the SOAP build-in serialization
  ''' </summary>
  ''' <param name="fetchName"></param>
  ''' <param name="dsData"></param>
  ''' <param name="errMsg"></param>
  ''' <returns></returns>
  ''' <remarks>Fetches can also be run using PerformGenericOperation method too</remarks>
  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SoftLoad, ISystemArguments.ClientTypeIndex.MultiUserSoftLoad
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else
        Select Case fetchName
          Case Else
            'Fetch name is not recognised on the server
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
            Return False
        End Select
    End Select
  End Function

  Public Function ListAsPackStatuss() As List(Of PackStatus)
    ' Passes no filter object at all, unlike PackStatuss(), which passes a default
    ' FilterArguments.
    Return Me.ListAsPackStatuss(Nothing)
  End Function

  Private Function ListAsPackStatuss(ByVal filterArgs As IFilterArguments) As List(Of PackStatus)
    Dim result As New List(Of PackStatus)
    Dim srcList As DataTable
    Dim obj As PackStatus

    Dim sql As String = "SELECT  PackStatusID, PackStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackStatus]"
    Dim thisWhere As String = String.Empty
    Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, thisWhere)
      srcList = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, cmd)
    End Using

    For Each row As System.Data.DataRow In srcList.Rows
      obj = New PackStatus(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      result.Add(obj)
    Next
    Return result
  End Function

  Public Function ListAsPackStatussWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PackStatus)
    Dim result As New List(Of PackStatus)
    'Arguments are passed here are related to the call to FetchListWithProperties() in MyBase.
    Dim srcList As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
    Dim obj As PackStatus

    For Each row As System.Data.DataRow In srcList.Rows
      obj = New PackStatus(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(row)
      result.Add(obj)
    Next
    Return result
  End Function

  Public Function PackStatussByDeletedDate(ByVal value As Date) As IQueryable(Of PackStatus)
    Dim filterArgs As New FilterArguments
    With filterArgs
      ' Selects rows whose DeletedDate is on or after the given value.
      .DeletedDate(">=") = value
    End With
    Return Me.PackStatuss(filterArgs)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.ListAsDataTable(filterArgs)
  End Function

  Public Function ListAsPackStatussByDeletedDate(ByVal value As Date) As List(Of PackStatus)
    Dim filterArgs As New FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.ListAsPackStatuss(filterArgs)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim filterArgs As New FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return Me.FetchListForComboControl(filterArgs)
  End Function

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New FilterArguments
    With filterArgs
      .DeletedDate(">=") = value
    End With
    Return MyBase.RecordCount(filterArgs)
  End Function
#End Region
#Region "FILTER ARGUMENTS"
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' Default filtered fields if none are supplied
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
      ' Every new FilterArguments starts with a default DeletedDate filter; callers that must
      ' see deleted rows call ClearFilterParameters first.
      MyBase.AddDefaultDeletedDateParameter(PackStatus.TABLE_NAME, "DeletedDate")
    End Sub

    Public WriteOnly Property Ids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal Value As List(Of Integer))
        Me.SetFilter(PackStatus.TABLE_NAME, "PackStatusID", System.Data.DbType.Int32, Value, arithOperator, "StatusIds", "StatisIds")
      End Set
    End Property

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(PackStatus.TABLE_NAME, "PackStatusID", 0)
      End Get
      Set(ByVal Value As Integer)
        Me.SetFilter(PackStatus.TABLE_NAME, "PackStatusID", System.Data.DbType.Int32, Value, arithOperator)
      End Set
    End Property

    Public Property PackStatusDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(PackStatus.TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal Value As String)
        ' The description filter is sent as AnsiString, not as the String type used when saving.
        Me.SetFilter(PackStatus.TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.AnsiString, Value, arithOperator)
      End Set
    End Property
    ''' <summary>
    '''   Date this object was deleted
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(PackStatus.TABLE_NAME, "DeletedDate", Nothing)
      End Get
      Set(ByVal Value As Date)
        Me.SetFilter(PackStatus.TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(PackStatus.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    ''' <summary>
    '''   Created date time
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return Me.GetFilterValue(Of Date)(PackStatus.TABLE_NAME, "CreatedDateTime", Nothing)
      End Get
      Set(ByVal Value As Date)
        Me.SetFilter(PackStatus.TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, Value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      Me.SetDateRange(PackStatus.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    ''' <summary>
    ''' Concur Time Stamp
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return Me.GetFilterValue(Of Byte())(PackStatus.TABLE_NAME, "ConcurTimeStamp", Nothing)
      End Get
      Set(ByVal Value As Byte())
        Me.SetFilter(PackStatus.TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
      End Set
    End Property

  End Class
#End Region
#Region "FIELD NAMES"
  Public Class FieldNames
    Public Const Id As String = "PackStatusID"                          'Primary Key field name
    Public Const PackStatusId As String = "PackStatusID"
    Public Const PackStatusDescription As String = "PackStatusDescription"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"          'Concurrent field name (Must be of type "Timestamp" in SQL Server)
    Public Const OpenRecordSelect As String = "SELECT  PackStatusID, PackStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackStatus]"

    Public Shared Function ToArray() As String()
      ' The order matches mDataTableInit and the SELECT lists below; keep them in step when
      ' adding a field.
      Return New String() {"PackStatusID", "PackStatusDescription", PackStatus.FieldNames.DeletedDate, PackStatus.FieldNames.CreatedDateTime, PackStatus.FieldNames.ConcurTimeStamp}
    End Function

  End Class
#End Region
#Region "SELECT EXPRESSION"
  ''' <summary>
  ''' Used for populating this object from a database Sql Select statement
  ''' </summary>
  ''' <returns>Select Sql statement</returns>
  ''' <remarks>Used in conjunction with the OpenRecord() method</remarks>
  Public Overrides Function GetOpenRecordSelect() As String
    ' Must select the same columns as FieldNames.OpenRecordSelect and the list queries.
    Return "SELECT  PackStatusID, PackStatusDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackStatus]"
  End Function
#End Region
#Region "RECORD DATA"
  Public Overrides Property RecordData() As Generic.Dictionary(Of Object, Object)
    Get
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal dictionary As Generic.Dictionary(Of Object, Object))
      ' Setting RecordData on an instance with no row creates one first.
      If mDataRow Is Nothing Then NewData()
      Torvovia.Core.Data.RecordDataToDataRow(dictionary, mDataRow)
      ' OldId must be set from the loaded row, because the UPDATE targets OldId through
      ' @WhereId, not the current ID.
      Me.OldId = Me.ID
      ' A row loaded with PackStatusID 0 is treated as new, so the next SaveRecord inserts
      ' instead of updating.
      mbIsNew = CInt(mDataRow("PackStatusID")) = 0
      Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
    End Set
  End Property

#End Region
#Region "DATA TABLE INITIALISATION"
  Protected Overrides Sub mDataTableInit()
    mDataTable = New System.Data.DataTable
    With mDataTable
      'Data fields - contain all underlying table fields
      Dim column As New System.Data.DataColumn("PackStatusID", GetType(System.Int32))  'Primary key
      ' Default 0 is what marks a fresh row as new.
      column.DefaultValue = 0
      .Columns.Add(column)

      column = New DataColumn(PackStatus.DISPLAY_FIELDNAME, GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)

      column = New DataColumn("DeletedDate", GetType(Date))
      ' New rows start as active, so RecordIsDeleted stays False until DeletedDate is changed.
      column.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(column)

      column = New DataColumn("CreatedDateTime", GetType(Date))
      ' No default, so CreatedDateTime is DBNull until AddNew or a load fills it.
      .Columns.Add(column)

      'Note: Timestamp specified as 'Binary' in MS SQL Server
      column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      ' A Nothing default is stored as DBNull, so a new row reads back Nothing for the
      ' timestamp.
      column.DefaultValue = Nothing
      .Columns.Add(column)
    End With
  End Sub
#End Region
#Region "Business logic specific to a particular customer"
  ''' <summary>
  ''' Returns True with the status packs may be reassigned from, or False with 0 when reassignment
  ''' is not restricted to in-store packs.
  ''' </summary>
  Public Shared Function GetValidReassignPackStatus(ByVal sysArgs As ISystemArguments, ByVal trans As System.Data.Common.DbTransaction, ByRef validStatusId As Integer) As Boolean
    validStatusId = 0 'Unknown
    Dim rl As AppRegistryWraper = Registry.AppReg(sysArgs, trans)
    If rl.ReassignInstorePacksOnly Then
      validStatusId = PackStatusIndex.Instore
      ' PalletsCreatedInPackedStatus overrides Instore, e.g. both settings on gives Packed (1),
      ' only ReassignInstorePacksOnly on gives Instore (2).
      If rl.PalletsCreatedInPackedStatus Then validStatusId = PackStatusIndex.Packed
    End If
    rl = Nothing

    If validStatusId > 0 Then Return True Else Return False
  End Function

  Public Function FetchListForComboControlByDeletedDateByPackStatusId(ByVal value As Date, ByVal nPackStatusId As Integer) As DataTable
    Dim filterArgs As New FilterArguments
    With filterArgs
      ' Clearing the defaults drops the built-in DeletedDate filter, so only the two conditions
      ' below apply.
      .ClearFilterParameters()
      .DeletedDate(">=") = value
      ' With nPackStatusId = 3, only rows with PackStatusID 1 to 3 pass, i.e. Packed, Instore
      ' and Despatched if the table IDs follow PackStatusIndex.
      .Id("<=") = nPackStatusId
    End With
    Return Me.FetchListForComboControl(filterArgs)
  End Function
#End Region
End Class
