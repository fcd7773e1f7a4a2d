' Maps one row of the [dbo].[LocationRow] table to a business object. The row's values are held in
' an in-memory DataRow (mDataRow), which the typed properties read and write, and the base class
' supplies the shared load, count and delete plumbing. Save, delete and list calls first check the
' client type. Socket and WCF clients forward the call to DalvaVanProvider, while the default
' client builds SQL here and runs it through Torvovia.Core.Data. Saving validates the fields,
' checks that the code is unique within its room area and compares timestamps, then inserts or
' runs a timestamp-guarded update and reads the id and ConcurTimeStamp back. The nested
' FilterArguments class builds the conditions used by the query, count and delete helpers.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

<DataContract()> _
Public Class LocationRow
  Inherits Torvovia.Core.BaseBusinessClass

  ''' <summary>
  ''' DISPLAY_FIELDNAME serves several roles at once: the code column name, the property name
  ''' matched in GetPropertysFieldName, the find and display member, and the insert parameter name.
  ''' Changing it changes all of these together.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "LocationRowCode"
  ''' <summary>
  ''' Used as the table qualifier in every FilterArguments property and in each RadPropertyKey
  ''' attribute, so filters and property metadata point at the same bracketed table name.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[LocationRow]"
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' Reported against the ConcurTimeStamp field when ValidateRecordUsingDatabase finds that the
  ''' stamp held by this object no longer matches the stored row.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

  ''' <summary>
  ''' Column names as constants. ToArray lists them in the same order as the columns in
  ''' OpenRecordSelect, and it is what GetFieldNames returns and what InitDataRow hands to the base.
  ''' </summary>
  Public Class FieldNames
    ''' <summary>
    ''' Id and LocationRowId hold the same column name, so filters and lookups can use either one.
    ''' </summary>
    Public Const Id As String = "LocationRowId"
    Public Const LocationRowId As String = "LocationRowId"
    Public Const LocationRowCode As String = "LocationRowCode"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const LocationRowTypeId As String = "LocationRowTypeId"
    Public Const LocationRoomAreaId As String = "LocationRoomAreaId"
    Public Const Columns As String = "Columns"
    Public Const Height As String = "Height"
    Public Const PalletRacking As String = "PalletRacking"
    ''' <summary>
    ''' Unfiltered base select for whole records. LocationRows, ListAsLocationRows and
    ''' GetOpenRecordSelect start from it, and Torvovia.Core.Data.CreateCommand adds the conditions
    ''' from the filter arguments.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  LocationRowId, LocationRowCode, DeletedDate, CreatedDateTime, ConcurTimeStamp, LocationRowTypeId, LocationRoomAreaId, Columns, Height, PalletRacking FROM [dbo].[LocationRow]"
    Public Shared Function ToArray() As String()
      Return New String() {FieldNames.LocationRowId, FieldNames.LocationRowCode, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.LocationRowTypeId, FieldNames.LocationRoomAreaId, FieldNames.Columns, FieldNames.Height, FieldNames.PalletRacking}
    End Function
  End Class

#Region "Constructors"
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>
  ''' The constructors differ only in whether system arguments and a transaction are supplied. The
  ''' transaction is kept in mDbTransaction, which is passed on to the related and child objects
  ''' created here and to each ExecuteNonQuery and ExecuteDataTable call.
  ''' </summary>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Sets per-instance defaults after the base setup. UsesDeletedDate goes with the DeletedDate
  ''' column that the DeletedDate setter and ReActivateRecord maintain. EnforceDelete starts True,
  ''' which DeleteRecord, DeleteChildren and GetDeleteFilterArguments read.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    Me.ClassNameAsWords = ClassNameToText
    Me.UsesDeletedDate = True
    Me.EnforceDelete = True
  End Sub

#End Region 'Constructors

#Region "Properties"
  Public Const ClassNameToText As String = "Location Row"
  ''' <summary>
  ''' Hands the base a filter typed for this table. Because the object is a
  ''' LocationRow.FilterArguments, it arrives already carrying the default DeletedDate parameter
  ''' added by that class's constructor.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New LocationRow.FilterArguments()
  End Function

  ''' <summary>
  ''' Translates a property used in a filter expression into its column name. "ID" becomes
  ''' LocationRowId, and the other supported names match their columns unchanged. Any other member,
  ''' for example LocationRowType or LocationRoomArea, throws NotSupportedException, so only direct
  ''' column properties can be used in expressions.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID"
        Return FieldNames.LocationRowId
      Case DISPLAY_FIELDNAME
        Return DISPLAY_FIELDNAME
      Case "DeletedDate"
        Return FieldNames.DeletedDate
      Case "CreatedDateTime"
        Return FieldNames.CreatedDateTime
      Case "ConcurTimeStamp"
        Return FieldNames.ConcurTimeStamp
      Case "LocationRowTypeId"
        Return FieldNames.LocationRowTypeId
      Case "LocationRoomAreaId"
        Return FieldNames.LocationRoomAreaId
      Case "Columns"
        Return FieldNames.Columns
      Case "Height"
        Return FieldNames.Height
      Case "PalletRacking"
        Return FieldNames.PalletRacking
      Case Else
        Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
    End Select
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Function ToString() As String
    Return Me.UniqueDescription
  End Function

  ''' <summary>
  ''' The description is just LocationRowCode, and ToString returns it, so a row with code "R01"
  ''' displays as "R01" in lists and messages.
  ''' </summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim sb As New System.Text.StringBuilder()
      If sb.Length > 0 Then
        sb.Append(", ")
      End If
      sb.Append(LocationRowCode)
      Return sb.ToString
    End Get
  End Property

  ''' <summary>
  ''' FindMember and DisplayMember name the code column, while ValueMember and PrimaryKeyFieldName
  ''' name the id column. Bound lists therefore show codes and return ids.
  ''' </summary>
  Public Overrides ReadOnly Property FindMember As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property PrimaryKeyFieldName As String
    Get
      Return FieldNames.LocationRowId
    End Get
  End Property

  Public Overrides ReadOnly Property ValueMember As String
    Get
      Return FieldNames.LocationRowId
    End Get
  End Property

  Public Overrides ReadOnly Property DisplayMember As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  Public Overrides ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
    Get
      Return MyBase.ObjectHasBeenUpdated
    End Get
  End Property

  ''' <summary>
  ''' A DBNull id reads back as 0, which OpenRecord, DeleteRecord and the RecordData setter treat as
  ''' "no id". The setter stores DBNull for both Nothing and DBNull, so the two cannot be told apart
  ''' afterwards.
  ''' </summary>
  Public Overrides Property ID As Object
    Get
      If IsDBNull(mDataRow.Item(FieldNames.LocationRowId)) Then
        Return 0
      Else
        Return mDataRow.Item(FieldNames.LocationRowId)
      End If
    End Get
    Set(ByVal Value As Object)
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow.Item(FieldNames.LocationRowId) = DBNull.Value
      Else
        mDataRow.Item(FieldNames.LocationRowId) = Value
      End If
    End Set
  End Property

  <DisplayName("Code"), _
  RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), _
  StringLength(10), _
  Required(ErrorMessage:="Code is required")> _
  Public Property LocationRowCode() As String
    Get
      ' CType on a DBNull column would throw InvalidCastException. The "" column default set in
      ' mDataTableInit keeps fresh rows readable. The setter trims, so " R01 " is stored as "R01"
      ' before validation and the uniqueness query see it.
      Return CType(mDataRow.Item(DISPLAY_FIELDNAME), String)
    End Get
    Set(ByVal Value As String)
      mDataRow.Item(DISPLAY_FIELDNAME) = Trim(Value)
    End Set
  End Property

  <DisplayName("Deleted Date"), _
  RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate), _
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As Date
    Get
      ' The getter casts directly. Rows built by mDataTableInit and AddNew hold EmptyDateValue
      ' here rather than DBNull.
      Return CType(mDataRow.Item(FieldNames.DeletedDate), DateTime)
    End Get
    Set(ByVal Value As Date)
      ' An unset Date (Nothing) is normalised to EmptyDateValue before it is stored.
      ' RecordIsDeleted follows the value: EmptyDateValue marks the record active and any other
      ' date marks it deleted. ReActivateRecord relies on this to undelete a record.
      If Value = Nothing Then
        Value = Torvovia.Interfaces.Constants.EmptyDateValue
      End If
      RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
      mDataRow.Item(FieldNames.DeletedDate) = Value
    End Set
  End Property

  <DisplayName("Created Date Time"), _
  RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime), _
  DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' CreatedDateTime has no column default, so on a row that came neither from AddNew nor from
      ' the database it is DBNull and the property returns Nothing. The property is read-only
      ' here: AddNew stamps it, and the insert command does not send it.
      If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
        Return Nothing
      Else
        Return mDataRow.Item(FieldNames.CreatedDateTime)
      End If
    End Get
  End Property

  <DisplayName("Concur Time Stamp"), _
  RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp), _
  UIHint("HiddenInput")> _
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' The stamp is returned to the server on update, so the update's WHERE matches only a row
      ' that has not changed since it was loaded. A DBNull stamp reads as Nothing.
      If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
        Return Nothing
      Else
        Return mDataRow.Item(FieldNames.ConcurTimeStamp)
      End If
    End Get
    Set(ByVal Value As Byte())
      mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
    End Set
  End Property

  <DisplayName("Type"), _
  RadPropertyKey(TABLE_NAME, FieldNames.LocationRowTypeId), _
  Required(ErrorMessage:="Type is required"), _
  UIHint("DDLLocationRowTypes"), _
  RadListFilterAttribute(True, 0)> _
  Public Property LocationRowTypeId() As Integer
    Get
      ' ValidateRecord treats 0 as unset. The LocationRowType property treats -1 as "disabled" and
      ' hands out a blank object for it.
      Return CType(mDataRow.Item(FieldNames.LocationRowTypeId), Integer)
    End Get
    Set(ByVal Value As Integer)
      mDataRow.Item(FieldNames.LocationRowTypeId) = Value
    End Set
  End Property

  ''' <summary>
  ''' Cached related LocationRowType, created on first read and reused while its ID still matches
  ''' LocationRowTypeId.
  ''' </summary>
  Private _locationRowType As LocationRowType
  Public ReadOnly Property LocationRowType() As LocationRowType
    Get
      ' The first read builds the related object with this object's system arguments and
      ' transaction, then calls AddNew so that it starts as a blank record.
      If _locationRowType Is Nothing Then
        _locationRowType = New LocationRowType(mSysArgs, mDbTransaction)
        _locationRowType.AddNew()
      End If
      With _locationRowType
        ' The related object is refetched only when its ID differs from LocationRowTypeId. For
        ' example, if the cache holds 3 and LocationRowTypeId becomes 5, OpenRecord(5) runs, and a
        ' second read with 5 reuses the cache. For -1 the cache is reset with AddNew and no query
        ' is made.
        If CInt(.ID) <> Me.LocationRowTypeId Then
          If Me.LocationRowTypeId = -1 Then
            'Passing -1 to disable the object. (Set from UIObjectControl.EnabledDisable to -1)
            .AddNew()
          Else
            Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.LocationRowTypeId)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              ' The field is cleared before the throw so the next read builds a fresh object. The
              ' With block still refers to the object that failed, so ClassNameAsWords in the
              ' message is read from it.
              _locationRowType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _locationRowType
    End Get
  End Property

  <DisplayName("Location Room Area"), _
  RadPropertyKey(TABLE_NAME, FieldNames.LocationRoomAreaId), _
  Required(ErrorMessage:="Location Room Area is required"), _
  UIHint("DDLLocationRoomAreas"), _
  RadListFilterAttribute(True, 0)> _
  Public Property LocationRoomAreaId() As Integer
    Get
      Return CType(mDataRow.Item(FieldNames.LocationRoomAreaId), Integer)
    End Get
    Set(ByVal Value As Integer)
      mDataRow.Item(FieldNames.LocationRoomAreaId) = Value
    End Set
  End Property

  Private _locationRoomArea As LocationRoomArea
  ''' <summary>
  ''' Same lazy caching as LocationRowType, keyed on LocationRoomAreaId.
  ''' FetchListForComboControlByRoomWithLocationRoomAreaId reads this property for its TableName,
  ''' which can trigger the open or the exception below.
  ''' </summary>
  Public ReadOnly Property LocationRoomArea() As LocationRoomArea
    Get
      If _locationRoomArea Is Nothing Then
        _locationRoomArea = New LocationRoomArea(mSysArgs, mDbTransaction)
        _locationRoomArea.AddNew()
      End If
      With _locationRoomArea
        If CInt(.ID) <> Me.LocationRoomAreaId Then
          If Me.LocationRoomAreaId = -1 Then
            'Passing -1 to disable the object. (Set from UIObjectControl.EnabledDisable to -1)
            .AddNew()
          Else
            Dim mr As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.LocationRoomAreaId)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
              _locationRoomArea = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mr.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _locationRoomArea
    End Get
  End Property

  <DisplayName("Columns"), _
  RadPropertyKey(TABLE_NAME, FieldNames.Columns), _
  Required(ErrorMessage:="Columns is required")> _
  Public Property Columns() As Integer
    Get
      ' ValidateRecord rejects 0 for Columns.
      Return CType(mDataRow.Item(FieldNames.Columns), Integer)
    End Get
    Set(ByVal Value As Integer)
      mDataRow.Item(FieldNames.Columns) = Value
    End Set
  End Property

  <DisplayName("Height"), _
  RadPropertyKey(TABLE_NAME, FieldNames.Height), _
  StringLength(8), _
  Required(ErrorMessage:="Height is required")> _
  Public Property Height() As String
    Get
      ' Height is text of up to 8 characters. The setter trims it, and ValidateRecord rejects an
      ' empty value.
      Return CType(mDataRow.Item(FieldNames.Height), String)
    End Get
    Set(ByVal Value As String)
      mDataRow.Item(FieldNames.Height) = Trim(Value)
    End Set
  End Property

  <DisplayName("Pallet Racking"), _
  RadPropertyKey(TABLE_NAME, FieldNames.PalletRacking), _
  StringLength(10), _
  Required(ErrorMessage:="Pallet Racking is required")> _
  Public Property PalletRacking() As String
    Get
      ' The setter trims the value. Despite the Required attribute, ValidateRecord checks this
      ' field only for one row type.
      Return CType(mDataRow.Item(FieldNames.PalletRacking), String)
    End Get
    Set(ByVal Value As String)
      mDataRow.Item(FieldNames.PalletRacking) = Trim(Value)
    End Set
  End Property

#End Region 'Properties

#Region "Shared Database Functions"

#End Region 'Shared Database Functions

#Region "General Database Functions"

  ''' <summary>
  ''' A fresh row from CreateDataRow replaces the current one, so every column takes its
  ''' mDataTableInit default: id 0, empty strings and zero foreign keys. Marking the object new with
  ''' OldId 0 makes SaveRecord choose the insert command. CreatedDateTime gets local Date.Now, and
  ''' DeletedDate is set explicitly to EmptyDateValue.
  ''' </summary>
  Public Overrides Sub AddNew()
    mbIsNew = True
    OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = CreateDataRow()

    mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now

    mDataRow.Item(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
  End Sub

  ''' <summary>
  ''' Keeps every current field value but resets LocationRowId to 0 and marks the object new, so the
  ''' next SaveRecord inserts a copy that receives its own identity. CreatedDateTime and DeletedDate
  ''' keep their copied values.
  ''' </summary>
  Public Overrides Sub Clone()
    mbIsNew = True
    OldId = 0

    mDataRow.Item(FieldNames.LocationRowId) = 0
  End Sub

  Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    Return MyBase.RecordExists(filterArgs)
  End Function

  ''' <summary>
  ''' Existence check by primary key. A DBNull value returns False without a query. Any other value
  ''' goes into an Id equality filter that still carries the default DeletedDate parameter.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then
      Return False
    End If
    Dim fa As New LocationRow.FilterArguments
    With fa
      .ClearFilterParameters()
      .Id("=") = value
    End With
    Return Me.RecordExists(fa)
  End Function

#Region "Lists"

  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
    ' A throwaway LocationRow supplies an empty row that has the mDataTableInit columns and
    ' defaults. The base then fills dataRow from this template for the columns listed in
    ' FieldNames.ToArray.
    Dim dr As DataRow = New LocationRow(mSysArgs, mDbTransaction).mDataTable.NewRow()
    MyBase.InitDataRow(dataRow, dr, FieldNames.ToArray())
  End Sub

  Public Function GetIdByCode(value As String) As Integer
    ' Resolves a LocationRowCode to its id through the base's generic lookup, typed to Integer.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray
  End Function

#End Region 'Lists

  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    ' CInt turns Nothing into 0 and throws on non-numeric text. An id of 0 returns a
    ' WarningMessage result without querying, and any other id loads through an Id equality
    ' filter.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.WarningMessage, "Unable to open record where Id has not been specified.")
    End If
    Dim fa As New LocationRow.FilterArguments
    With fa
      .ClearFilterParameters()
      .Id("=") = value
    End With
    Return Me.OpenRecordByFilterArguments(fa)
  End Function

#Region "OpenRecordByFilterArguments"
  Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ''' <summary>
  ''' The code is unique only within a room area (see ValidateRecordUsingDatabase), so when several
  ''' areas share a code, which row is loaded is left to the base OpenRecordByFilterArguments.
  ''' </summary>
  Public Function OpenRecordByLocationRowCode(ByVal locationRowCode As String) As Torvovia.Interfaces.IMethodResult
    Dim fa As New LocationRow.FilterArguments
    With fa
      .ClearFilterParameters()
      .LocationRowCode("=") = locationRowCode
    End With
    Return OpenRecordByFilterArguments(fa)
  End Function
#End Region 'OpenRecordByFilterArguments

  ''' <summary>
  ''' Like OpenRecordByLocationRowCode, this matches the code across all room areas, so True means
  ''' the code exists in at least one area.
  ''' </summary>
  Public Function RecordExistsForLocationRowCode(ByVal locationRowCode As String) As Boolean
    Dim fa As New LocationRow.FilterArguments
    With fa
      .ClearFilterParameters()
      .LocationRowCode("=") = locationRowCode
    End With
    Return RecordExists(fa)
  End Function

  Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    Return MyBase.SaveRecord()
  End Function

  ''' <summary>
  ''' Every outcome comes back as a MethodResult rather than an exception: validation errors,
  ''' nothing to save, a concurrency conflict, an exception or success. rAction is fixed before
  ''' saving because mbIsNew is cleared afterwards, and both the audit and the broadcast need to
  ''' know whether this was an insert.
  ''' </summary>
  Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim mr As Torvovia.Interfaces.IMethodResult = New MethodResult
    Dim rAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
    If mbIsNew Then
      rAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.rsaOnNew
    Else
      rAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.rsaOnUpdate
    End If
    ' Socket and WCF clients hand the whole save to DalvaVanProvider. No local validation,
    ' concurrency check or audit runs on that path, and any failure is reported as
    ' ServiceNotAvailable with the reason in ErrorMessage.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient

        Dim mrTemp As MethodResult = New MethodResult
        ' The provider writes its failure reason into ErrorMessage by reference. The broadcast
        ' runs only after the provider reports success, and only if broadCastEvents is set.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mrTemp.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(rAction, ID)
          End If
          mrTemp.Result = IMethodResult.MethodResultStatus.Success
        Else
          mrTemp.Result = IMethodResult.MethodResultStatus.ServiceNotAvailable
        End If
        Return mrTemp

      Case Else 'ISystemArguments.ClientTypeIndex.Default
        Dim errors As List(Of IValidateRecordResult)
        ' ReOpenRequired is cleared first so that a flag left by an earlier failed save does not
        ' survive. Field rules run first, and then the database checks append duplicate-code and
        ' timestamp errors to the same list, so the caller receives every problem in one result.
        Me.ReOpenRequired = False 'ReOpen only required if Concurrency Error occurs.
        errors = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          Return New MethodResult(errors)
        End If

        ' When nothing has changed, the method reports Success without touching the database, the
        ' audit or the broadcast. Change detection comes from the base HasChanges.
        If HasChanges = False Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        Try
          Dim cmdUpdate As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
          ' Zero affected rows follows from the update's WHERE, which requires both OldId and the
          ' stamp that was loaded. An insert has no such condition.
          If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmdUpdate) = 0 Then
            'No record was saved, the user will have to Re-Open this record as the
            'record data has changed (either a Time Stamp change or deleted by another user).
            Me.ReOpenRequired = True
            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
          End If

          If mbIsNew Then
            ' For an insert, the identity comes back through the ReturnId output parameter, which
            ' the insert batch fills from SCOPE_IDENTITY().
            Me.mDataRow(FieldNames.LocationRowId) = CInt(mDb.GetParameterValue(cmdUpdate, "ReturnId"))
          End If
          If "ConcurTimeStamp".Length > 0 Then
            ' The server's new stamp replaces the old one in the row. Without it, a second save
            ' from this same object would send a stale stamp, the update would match no row, and
            ' the save would report a concurrency error.
            Me.mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmdUpdate, "ConcurTimeStamp")
          End If
          ' The audit, AcceptChanges and the broadcast run only after the id and stamp have been
          ' written back, so each sees the final values. AcceptChanges, as a standard DataRow
          ' call, makes the current values the row's original values.
          SaveRecordAudit(rAction)

          mDataRow.AcceptChanges()

          If broadCastEvents Then
            Broadcast(rAction, ID)
          End If

          ' OldId becomes the saved id. The next update targets it through @WhereId, and
          ' IsTimeStampCurrent filters on it.
          OldId = ID
          mbIsNew = False
          mr.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          ' Any exception, including a database error or the SqlCommand cast in the parameter
          ' setup, becomes a failed MethodResult that wraps the exception. The Success status
          ' below is not reached in that case.
          mr = New Torvovia.Core.MethodResult("Error Saving Location Row", ex)
        End Try
        Return mr
    End Select
  End Function

  '''#########################################################################################################################
  ''' <summary>
  ''' Saves any checked list changes.  Assumes all checked items are 'Location Row'
  ''' and the 'parentId' is the child object.
  ''' </summary>
  ''' <param name="parentObjectTypeName">IDataObject.TableName of the parent object supplying the 'checkedValues'.</param>
  ''' <param name="parentId">The parent Id of the child objects associated with the 'checkedValues'.</param>
  ''' <param name="checkedValues">An Array of Id(s) of child objects.</param>
  ''' <param name="unCheckedValues">An Array of Id(s) of child objects.</param>
  ''' <param name="optionalArgument">Not used.  Pass Nothing.</param>
  ''' <returns>A MethodResult object (as IMethodResult).</returns>
  ''' <remarks>This function will update the 'LocationRow' object with new or modify values passed in.</remarks>
  Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
    Select Case mSysArgs.ClientType
      ' Remote clients hand the whole checked-list save to DalvaVanProvider. A False return
      ' becomes ServiceNotAvailable, with the reason in ErrorMessage.
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient

        Dim mr As Torvovia.Interfaces.IMethodResult = New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.ServiceNotAvailable
        End If
        Return mr

      Case Else 'ISystemArguments.ClientTypeIndex.Default
        Dim parentIdx As Integer = CType(parentId, Integer)
        Dim iLoop As Integer
        Dim fa As LocationRow.FilterArguments = New LocationRow.FilterArguments()
        With fa
          'Add any checked items (that do not exist) to the list.
          For iLoop = 0 To checkedValues.Length - 1
            Dim childId As Integer = CType(checkedValues(iLoop), Integer)
            .ClearFilterParameters()
            If Not RecordExists(fa) Then
              AddNew()
              Dim srMr As IMethodResult = SaveRecord(False)
              If srMr.Result <> IMethodResult.MethodResultStatus.Success Then
                Return srMr
              End If
            End If
          Next
          'Remove any unchecked items (that do exist) from the list.
          For iLoop = 0 To unCheckedValues.Length - 1
            ' Each unchecked value is matched against LocationRowId. A match is removed through
            ' DeleteRecordsByFilterArguments with events off and warnings ignored, and the first
            ' failed delete is returned at once, leaving any later values untouched.
            Dim childId As Integer = CType(unCheckedValues(iLoop), Integer)
            .ClearFilterParameters()
            .Id("=") = childId
            If RecordExists(fa) Then
              EnforceDelete = True
              'Code Note: We only Hard Delete these as the view that uses the Deleted Field is
              'will only use active children joins, so the presence of the Deleted Date field
              'will cause no effect on the UI when in 'Deleted Records' mode.
              Dim dmr As IMethodResult = DeleteRecordsByFilterArguments(fa, False, True)
              If dmr.Result <> IMethodResult.MethodResultStatus.Success Then
                Return dmr
              End If
            End If
          Next
        End With
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Select
  End Function

#Region "Save Record DB Functions"

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  ''' <summary>
  ''' Chooses insert or update from mbIsNew, while the stamp parameter's direction follows
  ''' bIsInsert. SaveRecord passes mbIsNew for both, so on that path they agree.
  ''' </summary>
  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim cmd As DbCommand
    If mbIsNew Then
      cmd = CreateInsertDbCommand(myDb)
    Else
      cmd = CreateUpdateDbCommand(myDb)
    End If
    SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
    Return cmd
  End Function

  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
    Dim sb As New StringBuilder()
    sb.Append("INSERT INTO [dbo].[LocationRow](")
    sb.Append(DISPLAY_FIELDNAME)
    sb.Append(", " & FieldNames.DeletedDate)
    sb.Append(", " & FieldNames.LocationRowTypeId)
    sb.Append(", " & FieldNames.LocationRoomAreaId)
    sb.Append(", " & FieldNames.Columns)
    sb.Append(", " & FieldNames.Height)
    sb.Append(", " & FieldNames.PalletRacking)
    sb.Append(") VALUES(")
    sb.Append(" @" & DISPLAY_FIELDNAME)
    sb.Append(", @" & FieldNames.DeletedDate)
    sb.Append(", @" & FieldNames.LocationRowTypeId)
    sb.Append(", @" & FieldNames.LocationRoomAreaId)
    sb.Append(", @" & FieldNames.Columns)
    sb.Append(", @" & FieldNames.Height)
    sb.Append(", @" & FieldNames.PalletRacking)
    ' This second statement runs in the same batch. SCOPE_IDENTITY() returns the identity created
    ' in this scope, and the statement copies both that value and the new row's server-assigned
    ' ConcurTimeStamp into output parameters.
    sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRow] WHERE " & FieldNames.LocationRowId & "= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(sb.ToString())
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
    Dim sb As New StringBuilder()
    sb.Append("UPDATE [dbo].[LocationRow] SET ")
    ' The SET clause comes from the base SaveRecordUpdateSQLGet, and the parameters it refers to
    ' are added by SaveRecordDbCommandCreateAddParameters.
    sb.Append(Me.SaveRecordUpdateSQLGet())
    sb.Append(" WHERE " & FieldNames.LocationRowId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[LocationRow] WHERE " & FieldNames.LocationRowId & "=@WhereId")
    Dim cmd As DbCommand = myDb.GetSqlStringCommand(sb.ToString())
    ' @WhereId is OldId, the id the object was loaded or last saved with, rather than the current
    ' ID value.
    myDb.AddInParameter(cmd, "WhereId", System.Data.DbType.Int32, OldId)
    Return cmd
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' Values are read through the properties, so trimming and the DeletedDate normalisation have
    ' already been applied when they are bound.
    myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, Me.LocationRowCode)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
    myDb.AddInParameter(myDbCommand, FieldNames.LocationRowTypeId, DbType.Int32, Me.LocationRowTypeId)
    myDb.AddInParameter(myDbCommand, FieldNames.LocationRoomAreaId, DbType.Int32, Me.LocationRoomAreaId)
    myDb.AddInParameter(myDbCommand, FieldNames.Columns, DbType.Int32, Me.Columns)
    myDb.AddInParameter(myDbCommand, FieldNames.Height, DbType.String, Me.Height)
    myDb.AddInParameter(myDbCommand, FieldNames.PalletRacking, DbType.String, Me.PalletRacking)
    'ConcurTimeStamp
    Dim prmStamp As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
    If bIsInsert Then
      prmStamp.Direction = ParameterDirection.Output
    Else
      prmStamp.Direction = ParameterDirection.InputOutput
      prmStamp.Value = ConcurTimeStamp
    End If

    ' ReturnId receives the new identity on an insert and echoes @WhereId on an update. SaveRecord
    ' reads it only for an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
  End Sub

#End Region

#Region "Validate Record"

  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    ' Integer fields count as unset at 0 and text fields at Nothing or "". Every rule is checked,
    ' so several errors can be returned together.
    If String.IsNullOrEmpty(Me.LocationRowCode) Then
      errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
    End If
    If Me.LocationRowTypeId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.LocationRowTypeId, "Type must be specified."))
    End If
    If Me.LocationRoomAreaId = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.LocationRoomAreaId, "Location Room Area must be specified."))
    End If
    If Me.Columns = 0 Then
      errors.Add(New ValidateRecordResult(FieldNames.Columns, "Columns must be specified."))
    End If
    If String.IsNullOrEmpty(Me.Height) Then
      errors.Add(New ValidateRecordResult(FieldNames.Height, "Height must be specified."))
    End If

    ' Pallet Racking is checked here only when LocationRowTypeId is Racking. For any other type an
    ' empty value passes this method.
    If Me.LocationRowTypeId = LocationRowType.LocationRowTypeIndex.Racking AndAlso String.IsNullOrEmpty(Me.PalletRacking) Then
      errors.Add(New ValidateRecordResult(FieldNames.PalletRacking, "Pallet Racking must be specified."))
    End If
    Return errors
  End Function

  ''' <summary>
  ''' The code must be unique only within its room area: "R01" may exist in areas 4 and 7, but a
  ''' second "R01" in area 4 is rejected. Id &lt;&gt; Me.ID leaves the record itself out of the
  ''' count, and a new record has ID 0, so it is compared with every row in the area.
  ''' </summary>
  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
    'Check the Code is unique in this Location Room Area
    Dim fa As New LocationRow.FilterArguments
    With fa
      .ClearFilterParameters()
      .LocationRowCode("=") = Me.LocationRowCode
      .LocationRoomAreaId("=") = Me.LocationRoomAreaId
      .Id("<>") = Me.ID
      If RecordCount(fa) > 0 Then
        errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With

    'Code Note: See SAR GE-MFA-4
    'Verify that the TimeStamp is current and correct.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If

  End Sub

  ''' <summary>
  ''' The stored row is matched on OldId together with the stamp held here. The base overload that
  ''' takes a filter decides from that match whether the stamp is still current.
  ''' </summary>
  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim fa As New LocationRow.FilterArguments
    With fa
      .ClearFilterParameters()
      .Id("=") = CType(OldId, Integer)
      .ConcurTimeStamp("=") = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(fa)
  End Function

#End Region 'Validate Record


#Region "Delete Record"
  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Equals(0) matches only a boxed Integer 0. For example, a Long 0 fails this test and reaches
    ' OpenRecord, where CInt gives 0 and a WarningMessage result is returned instead.
    If value.Equals(0) Then
      Return New MethodResult(IMethodResult.MethodResultStatus.WarningMessage, "Unable to delete " & Me.ClassNameAsWords & " record where " & FieldNames.LocationRowId & " has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient
        Dim mr As Torvovia.Interfaces.IMethodResult = New MethodResult
        ' The provider decides both the checks and the delete, and receives EnforceDelete and
        ' ignoreWarnings. A False return becomes ServiceNotAvailable, with the reason in
        ' ErrorMessage.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mr.ErrorMessage) Then
          If broadCastEvents Then
            Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.rsaOnDelete, value)
          End If
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.ServiceNotAvailable
        End If
        Return mr

      Case Else 'ISystemArguments.ClientTypeIndex.Default
        Try
          ' Loading the record into this object makes DeletedDate below refer to the record being
          ' deleted, and it replaces any values this object held before.
          Dim mr As IMethodResult = OpenRecord(value)

          'Record has already been deleted.
          If mr.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
          End If

          If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mr
          End If

          ' DeleteRecordOK is called with True here, so warnings never stop this step and only
          ' errors, such as assigned pallets, do. The check runs before the children are deleted,
          ' so a blocked delete leaves the child links in place.
          mr = Me.DeleteRecordOK(value, True)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mr
          End If

          ' Child link records are removed before the row's own delete command runs. A child
          ' failure returns before that command.
          mr = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mr
          End If

          Dim fa As New LocationRow.FilterArguments
          With fa
            .ClearFilterParameters()
            .Id("=") = value

            'Flag record as deleted.
            Using cmd As DbCommand = CreateDeleteDbCommand(fa)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
            End Using
          End With

          'Code Note: See SAR GE-MFA-5
          RecordIsDeleted = True
          DeleteRecordAudit()

          If broadCastEvents Then
            Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.rsaOnDelete, value)
          End If

          Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
          ' A SqlException with this Number gets the framework's foreign-key wording. Every
          ' other exception gets the generic delete message with the raw text.
          If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
            ' 547 is the SQL Server error number for a statement that conflicts with a constraint.
            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
          Else
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
          End If
        End Try
    End Select
  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' The result starts as WarningMessage and becomes Success only at the end, so an early return
    ' carries that status with its message.
    Dim mr As New MethodResult(IMethodResult.MethodResultStatus.WarningMessage)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.WarningMessage
        End If
        Return mr

      Case Else 'ISystemArguments.ClientTypeIndex.Default
        Dim sObjectName As String = Me.ClassNameAsWords
        Dim iRecordCount As Integer
        Dim palletObj As Pallet

        palletObj = New Pallet(mSysArgs, mDbTransaction)
        ' Date.Now is passed as the date argument to the pallet count. With 3 pallets,
        ' ErrorMessage gains "Location Row is currently assigned to 3 " plus the pallet class
        ' words and " record(s), cannot delete", followed by a line break.
        iRecordCount = palletObj.RecordCountByLocationRowId(value, Date.Now)
        If iRecordCount > 0 Then
          mr.ErrorMessage &= sObjectName & " is currently assigned to " & iRecordCount & " " & palletObj.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
        End If

        'Check Warnings
        If Len(mr.ErrorMessage) > 0 Then
          Return mr
        ElseIf ignoreWarnings Then
          Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        ElseIf Len(mr.WarningMessage) > 0 Then
          Return mr
        End If
        mr.Result = IMethodResult.MethodResultStatus.Success
        Return mr
    End Select

  End Function

  Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
    ' The base receives a new LocationRow built from mSysArgs only, without mDbTransaction, as the
    ' object it works with for the given ids.
    Return MyBase.DeleteRecordsByIds(New LocationRow(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    ' The filter holds only the default DeletedDate parameter from the FilterArguments
    ' constructor. Events are not broadcast and warnings are not ignored.
    Dim fa As New LocationRow.FilterArguments
    Return DeleteRecordsByFilterArguments(fa, False, False)
  End Function

  ''' <summary>
  ''' Column links are removed before height links. Each child copies this object's EnforceDelete,
  ''' so a forced parent delete also forces the child deletes. A failed first step stops before the
  ''' second, and an exception is wrapped in a failed result rather than rethrown.
  ''' </summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    'Delete all child records.
    Try
      Dim mr As Torvovia.Interfaces.IMethodResult
      Dim child As LocationRowToLocationColumn
      child = New LocationRowToLocationColumn(mSysArgs, mDbTransaction)
      child.EnforceDelete = EnforceDelete
      mr = child.DeleteRecordsByLocationRowId(value, broadCastEvents, ignoreWarnings)
      If mr.Result <> IMethodResult.MethodResultStatus.Success Then
        Return mr
      End If
      Dim child2 As LocationRowToLocationHeight
      child2 = New LocationRowToLocationHeight(mSysArgs, mDbTransaction)
      child2.EnforceDelete = EnforceDelete
      mr = child2.DeleteRecordsByLocationRowId(value, broadCastEvents, ignoreWarnings)
      If mr.Result <> IMethodResult.MethodResultStatus.Success Then
        Return mr
      End If

      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      Return New MethodResult("Error deleting child records for Location Row", ex)
    End Try
  End Function

#End Region 'Delete Record

#Region "DeleteRecords By "

  ''' <summary>
  ''' When EnforceDelete is set, the filter parameters already present are cleared, and these
  ''' include the default DeletedDate parameter added by the constructor. When it is not set, that
  ''' default stays in the delete filter.
  ''' </summary>
  Private Function GetDeleteFilterArguments() As LocationRow.FilterArguments
    Dim fa As New LocationRow.FilterArguments
    If EnforceDelete Then
      fa.ClearFilterParameters()
    End If
    Return fa
  End Function

  Public Function DeleteRecordsByLocationRowTypeId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Bulk delete of the rows with a given type. It goes through the base
    ' DeleteRecordsByFilterArguments, using the filter prepared by GetDeleteFilterArguments.
    Dim fa As LocationRow.FilterArguments = GetDeleteFilterArguments()
    fa.LocationRowTypeId("=") = value
    Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Function DeleteRecordsByLocationRoomAreaId(ByVal value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim fa As LocationRow.FilterArguments = GetDeleteFilterArguments()
    fa.LocationRoomAreaId("=") = value
    Return DeleteRecordsByFilterArguments(fa, bBroadCastEvents, bIgnoreWarnings)
  End Function

  ''' <summary>
  ''' The work is done on a separate instance, so this object's own row is left untouched. dDate is
  ''' one minute before the stored deletion time (deleted at 10:30 gives 10:29) and is passed on as
  ''' originalDeletedDate. Clearing DeletedDate through its setter resets RecordIsDeleted.
  ''' SaveRecord then runs the full validation, so a duplicate code or a stale stamp throws
  ''' ApplicationException with the result's message.
  ''' </summary>
  Public Overrides Sub ReActivateRecord(value As Object)
    If "DeletedDate".Length = 0 Then
      Exit Sub
    End If

    Dim obj As New LocationRow(mSysArgs, mDbTransaction)
    Dim mr As IMethodResult = obj.OpenRecord(value)
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(mr.ErrorMessage)
    End If

    Dim dDate As Date = obj.DeletedDate.AddMinutes(-1)
    obj.DeletedDate() = Torvovia.Interfaces.Constants.EmptyDateValue
    mr = obj.SaveRecord
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then
      Throw New ApplicationException(mr.ErrorMessage)
    End If

    ReActivateChildRecords(value, dDate)
  End Sub

  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

  End Sub
#End Region 'DeleteRecords By

#Region "LocationRows"

  Public Function LocationRows() As IQueryable(Of LocationRow) 'LINQ functions.
    ' Starts from a new FilterArguments, so the default DeletedDate parameter applies to the LINQ
    ' source.
    Return LocationRows(New LocationRow.FilterArguments)
  End Function

  Private Function LocationRows(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of LocationRow)
    Dim iLoop As Integer
    Dim aList As New List(Of LocationRow)
    Dim obj As LocationRow
    Dim dTable As DataTable
    Dim sSQL As String = FieldNames.OpenRecordSelect
    Dim sWhere As String = String.Empty
    ' CreateCommand combines the base select, the filter and an empty WHERE seed. Each returned
    ' row becomes its own LocationRow loaded with OpenRecordByDataRow, sharing this object's
    ' arguments and transaction.
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
      dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For iLoop = 0 To dTable.Rows.Count - 1
      obj = New LocationRow(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dTable.Rows(iLoop))
      aList.Add(obj)
    Next

    ' The list is copied to an array, and AsQueryable wraps that array in memory. LINQ run on the
    ' result therefore filters objects already loaded, not the database.
    Return aList.ToArray.AsQueryable
  End Function

  Public Overrides Function ListAsDataTable() As DataTable
    Return ListAsDataTable(New LocationRow.FilterArguments)
  End Function

  ''' <summary>
  ''' Locally, only an empty OptionalStringArgument is supported, and any other value throws
  ''' SystemException. The WHERE text is always rebuilt from filterArgs, so the "" set in the Case
  ''' branch is replaced. The result holds the id and the code aliased as [Location Row Code],
  ''' ordered by code.
  ''' </summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
      Case Else 'ISystemArguments.ClientTypeIndex.Default
        'Get Standard List View
        Dim select_sql As String
        Dim order_by_sql As String
        Dim where_sql As String
        Select Case filterArgs.OptionalStringArgument
          Case ""
            select_sql = LIST_SQL
            order_by_sql = LIST_SQL_ORDER_BY
            where_sql = ""
          Case Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        where_sql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dTable As DataTable
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, select_sql, where_sql, order_by_sql, "")
          dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Return dTable
    End Select
  End Function
  Private Const LIST_SQL As String = "SELECT LocationRowId, LocationRowCode As [Location Row Code] " & _
                                     "FROM [dbo].[LocationRow]"
  'Code Note: ORDER BY also required due to SQL 2005 issue.
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY LocationRowCode"

  Public Overrides Function FetchListForComboControl() As DataTable
    Return FetchListForComboControl(New LocationRow.FilterArguments)
  End Function
  ''' <summary>
  ''' This method expects a LocationRow.FilterArguments: the cast throws InvalidCastException for
  ''' any other filter type. It also changes the caller's filter object by adding Id &gt; -1. Rows
  ''' are ordered by code ascending.
  ''' </summary>
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim selectSql As String
    Dim orderBySql As String
    Dim groupBySql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        selectSql = "SELECT  [dbo].[LocationRow].LocationRowId As [ID], [dbo].[LocationRow].LocationRowCode AS [Code] FROM [dbo].[LocationRow]"

        orderBySql = " ORDER BY [dbo].[LocationRow].LocationRowCode ASC"
        If filterArgs Is Nothing Then
          filterArgs = New LocationRow.FilterArguments()
        End If
        CType(filterArgs, LocationRow.FilterArguments).Id(">") = -1
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    'Code Note: The following is necessary when we are 'Fetching' a list for a
    'drop down list.  We should ensure that the selected item is always
    'populated in the list. 
    Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
  End Function

  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' The code column is mapped through GetMappedFieldNames before the comparison, so the check
    ' uses whatever column name the fetched table actually has.
    Dim compareColumns() As String = {LocationRow.DISPLAY_FIELDNAME}
    compareColumns = Me.GetMappedFieldNames(compareColumns)
    Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, compareColumns)
  End Function

  Public Overloads Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    Dim orderBySql As String = String.Empty
    ' The master FetchList is called with an empty order-by, so the list comes back in whatever
    ' order the database returns.
    Return FetchList(filterArgs, orderBySql)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object 'Master Fetch List.

    'Code Note: The following is necessary when we are 'Fetching' a list for a
    'detail grid.
    If filterArgs Is Nothing Then
      ' A missing filter is replaced with a new FilterArguments, so the default DeletedDate
      ' parameter still applies to the list.
      filterArgs = New LocationRow.FilterArguments()
    End If

    Dim selectSql As String
    Dim groupBySql As String
    Dim whereSql As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        ' The inner joins to LocationRowType, LocationRoomArea and LocationRoom leave out any row
        ' whose type or area, or the area's room, has no matching record. The aliases such as Type
        ' and [Location Room Area] become the grid column names.
        selectSql = "SELECT LocationRow.LocationRowId AS ID, LocationRow.LocationRowCode AS Code, LocationRow.DeletedDate AS [Deleted Date], LocationRow.ConcurTimeStamp AS [Concur Time Stamp], LocationRowType.LocationRowTypeId, " & vbCrLf & _
                    "                                     LocationRowType.LocationRowTypeDescription AS Type, LocationRoomArea.LocationRoomAreaId, LocationRoomArea.LocationRoomAreaCode AS [Location Room Area], LocationRow.Columns, LocationRow.Height, " & vbCrLf & _
                    "                                     LocationRow.PalletRacking AS [Pallet Racking]" & vbCrLf & _
                    "                                FROM LocationRow INNER JOIN" & vbCrLf & _
                    "                                     LocationRowType ON LocationRow.LocationRowTypeId = LocationRowType.LocationRowTypeId INNER JOIN" & vbCrLf & _
                    "                                     LocationRoomArea ON LocationRow.LocationRoomAreaId = LocationRoomArea.LocationRoomAreaId INNER JOIN" & vbCrLf & _
                    "                                     LocationRoom ON LocationRoomArea.LocationRoomId = LocationRoom.LocationRoomId"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

  End Function


  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient
        ' Remote clients delegate. Locally, no fetch names are handled, so any name throws
        ' SystemException naming this class.
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
      Case Else 'ISystemArguments.ClientTypeIndex.Default
        Select Case fetchName
          Case Else
            Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient
        ' Remote clients delegate. Locally, no method name is handled, so the result is False with
        ' errmsg naming the method and this class.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
      Case Else 'ISystemArguments.ClientTypeIndex.Default
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.SocketClient, ISystemArguments.ClientTypeIndex.WCFClient
        ' Same as the string overload: remote clients delegate, and locally any fetch name returns
        ' False with errMsg set.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
      Case Else 'ISystemArguments.ClientTypeIndex.Default
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return False
        End Select
    End Select
  End Function

  Public Function ListAsLocationRows() As List(Of LocationRow) 'LINQ functions.
    ' Passes Nothing rather than a new FilterArguments, unlike LocationRows, so the default
    ' DeletedDate parameter from that constructor is not added here.
    Return ListAsLocationRows(Nothing)
  End Function

  Private Function ListAsLocationRows(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of LocationRow)
    Dim iLoop As Integer
    Dim aList As New List(Of LocationRow)
    Dim obj As LocationRow
    Dim dTable As DataTable
    Dim sSQL As String = FieldNames.OpenRecordSelect
    Dim sWhere As String = String.Empty
    Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSQL, sWhere)
      dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For iLoop = 0 To dTable.Rows.Count - 1
      obj = New LocationRow(mSysArgs, mDbTransaction)
      obj.OpenRecordByDataRow(dTable.Rows(iLoop))
      aList.Add(obj)
    Next

    Return aList
  End Function

  ''' <summary>
  ''' Keeps rows whose DeletedDate is on or after the given cut-off. The ByDeletedDate,
  ''' ByLocationRowTypeId and ByLocationRoomAreaId helpers below build the same kind of filter and
  ''' differ only in the shape they return: IQueryable, DataTable, List or combo table.
  ''' </summary>
  Public Function LocationRowsByDeletedDate(ByVal value As Date) As IQueryable(Of LocationRow) 'LINQ functions.
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = value
    End With
    Return LocationRows(fa)
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = value
    End With
    Return ListAsDataTable(fa)
  End Function

  Public Function ListAsLocationRowsByDeletedDate(ByVal value As Date) As List(Of LocationRow)
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = value
    End With
    Return ListAsLocationRows(fa)
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = value
    End With
    Return FetchListForComboControl(fa)
  End Function

  ''' <summary>
  ''' Combines the DeletedDate cut-off with an exact LocationRowTypeId match, so a type with no rows
  ''' on or after the cut-off yields an empty result.
  ''' </summary>
  Public Function LocationRowsByLocationRowTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LocationRow) 'LINQ functions.
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRowTypeId("=") = value
    End With
    Return LocationRows(fa)
  End Function

  Public Function ListAsDataTableByLocationRowTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRowTypeId("=") = value
    End With
    Return ListAsDataTable(fa)
  End Function

  Public Function ListAsLocationRowsByLocationRowTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LocationRow)
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRowTypeId("=") = value
    End With
    Return ListAsLocationRows(fa)
  End Function

  Public Function FetchListForComboControlByLocationRowTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRowTypeId("=") = value
    End With
    Return FetchListForComboControl(fa)
  End Function

  ''' <summary>
  ''' Combines the DeletedDate cut-off with an exact LocationRoomAreaId match.
  ''' </summary>
  Public Function LocationRowsByLocationRoomAreaId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of LocationRow) 'LINQ functions.
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRoomAreaId("=") = value
    End With
    Return LocationRows(fa)
  End Function

  Public Function ListAsDataTableByLocationRoomAreaId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRoomAreaId("=") = value
    End With
    Return ListAsDataTable(fa)
  End Function

  Public Function ListAsLocationRowsByLocationRoomAreaId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of LocationRow)
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRoomAreaId("=") = value
    End With
    Return ListAsLocationRows(fa)
  End Function

  Public Function FetchListForComboControlByLocationRoomAreaId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRoomAreaId("=") = value
    End With
    Return FetchListForComboControl(fa)
  End Function

#End Region 'LocationRows

#Region "Record Count By"
  ''' <summary>
  ''' Counts use the same filters as the list helpers, so each count matches the length of the
  ''' corresponding list.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = value
    End With
    Return RecordCount(fa)
  End Function
  Public Function RecordCountByLocationRowTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRowTypeId("=") = value
    End With
    Return RecordCount(fa)
  End Function
  Public Function RecordCountByLocationRoomAreaId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRoomAreaId("=") = value
    End With
    Return RecordCount(fa)
  End Function
#End Region 'Record Count By


  Public Overloads Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      ' Converts the whole current row into a dictionary through Torvovia.Core.Data. This is the
      ' form the setter below accepts back.
      Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
    End Get
    Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
      If mDataRow Is Nothing Then
        ' NewData creates a row when none exists yet. After the values are copied, OldId, mbIsNew
        ' and RecordIsDeleted are recomputed from them. For example, a dictionary with
        ' LocationRowId 12 later saves as an update of id 12, while 0 saves as an insert.
        ' LocationRowId must not be DBNull here, because CInt on DBNull throws.
        NewData()
      End If
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      OldId = ID
      mbIsNew = (CInt(mDataRow.Item(FieldNames.LocationRowId)) = 0)
      Me.RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
    End Set
  End Property

  ''' <summary>
  ''' Defines the columns and their types. The defaults keep the direct CType getters from meeting
  ''' DBNull on fresh rows. CreatedDateTime has no default and stays DBNull until AddNew or a load
  ''' sets it.
  ''' </summary>
  Protected Overrides Sub mDataTableInit()
    mDataTable = New DataTable
    With mDataTable
      Dim column As DataColumn
      column = New DataColumn(FieldNames.LocationRowId, GetType(System.Int32))

      column.DefaultValue = 0
      .Columns.Add(column)

      'Name of Location Row.
      column = New DataColumn(LocationRow.DISPLAY_FIELDNAME, GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)

      'Dropped.
      column = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
      column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
      .Columns.Add(column)

      'Date Created.
      column = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
      .Columns.Add(column)

      'Concurrency(TimeStamp).
      column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
      column.DefaultValue = Nothing
      .Columns.Add(column)

      'LocationRowTypeId.
      column = New DataColumn(FieldNames.LocationRowTypeId, GetType(System.Int32))
      column.DefaultValue = 0
      .Columns.Add(column)

      'LocationRoomAreaId.
      column = New DataColumn(FieldNames.LocationRoomAreaId, GetType(System.Int32))
      column.DefaultValue = 0
      .Columns.Add(column)

      'Columns.
      column = New DataColumn(FieldNames.Columns, GetType(System.Int32))
      column.DefaultValue = 0
      .Columns.Add(column)

      'Height.
      column = New DataColumn(FieldNames.Height, GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)

      'PalletRacking.
      column = New DataColumn(FieldNames.PalletRacking, GetType(System.String))
      column.DefaultValue = ""
      .Columns.Add(column)

    End With
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' Returns the same base select that the list loaders start from.
    Return FieldNames.OpenRecordSelect
  End Function

  ''' <summary>
  ''' Each property records one condition on a column of TABLE_NAME, using the optional operator
  ''' argument. For example, .Id("&lt;&gt;") = 5 adds a LocationRowId &lt;&gt; 5 condition, and each
  ''' getter returns its default (0, "", Date.MinValue or Nothing) when that condition is absent.
  ''' Text columns are bound as AnsiString.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LocationRowId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.LocationRowId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property LocationRowCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
      ' Sets a from/to range on DeletedDate through the base SetDateRange, instead of a single
      ' comparison.
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(ByVal value As Byte())
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property LocationRowTypeId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LocationRowTypeId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.LocationRowTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property LocationRoomAreaId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.LocationRoomAreaId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.LocationRoomAreaId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Columns(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Columns, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.Columns, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Height(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Height, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.Height, DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property PalletRacking(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletRacking, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.PalletRacking, DbType.AnsiString, value, arithOperator)
      End Set
    End Property


    Public Sub New()
      ' Every new filter starts with the default DeletedDate parameter. ClearFilterParameters
      ' removes it, which is why several methods here clear the filter before setting their own
      ' conditions.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub
  End Class

#End Region 'General Database Functions

#Region "Methods"

  ''' <summary>
  ''' Filters on roomAreaId and the DeletedDate cut-off, then uses the standard combo list, which
  ''' also adds Id &gt; -1.
  ''' </summary>
  Public Function FetchListForComboControlByLocationRoomIdRoomAreaId(ByVal value As Integer, ByVal deletedDate As Date, ByVal roomAreaId As Integer) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      .LocationRoomAreaId("=") = roomAreaId
    End With
    Return FetchListForComboControl(fa)
  End Function


  ''' <summary>
  ''' Adds a RoomId column taken from the joined LocationRoomArea, so the list can be narrowed by
  ''' room. The filter gets Id &lt;&gt; -1. The inner join leaves out rows whose area record is
  ''' missing, and the cast requires a LocationRow.FilterArguments.
  ''' </summary>
  Public Function FetchListForComboControlForHandheld(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim selectSql As String
    Dim orderBySql As String
    Dim groupBySql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        selectSql = "SELECT  [dbo].[LocationRow].LocationRowId As [ID], [dbo].[LocationRow].LocationRowCode AS [Code], [dbo].[LocationRoomArea].LocationRoomId AS [RoomId] FROM [dbo].[LocationRow] " & _
          " INNER JOIN" & vbCrLf & _
          "LocationRoomArea ON LocationRow.LocationRoomAreaId = LocationRoomArea.LocationRoomAreaId"
        orderBySql = " ORDER BY [dbo].[LocationRow].LocationRowCode ASC"
        If filterArgs Is Nothing Then
          filterArgs = New LocationRow.FilterArguments()
        End If
        CType(filterArgs, LocationRow.FilterArguments).Id("<>") = -1
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    'Code Note: The following is necessary when we are 'Fetching' a list for a
    'drop down list.  We should ensure that the selected item is always
    'populated in the list. 
    Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
  End Function
  Public Function FetchListForComboControlWithLocationRoomAreas(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Dim selectSql As String
    Dim orderBySql As String
    Dim groupBySql As String

    Select Case filterArgs.OptionalStringArgument
      Case ""
        groupBySql = ""
        orderBySql = ""
        ' Each entry shows the area code and the row code joined by " - ", for example "A2 - R01".
        ' Entries are sorted by area code and then by row id, not by row code.
        selectSql = "SELECT        LocationRow.LocationRowId, LocationRoomArea.LocationRoomAreaCode + ' - ' + LocationRow.LocationRowCode AS Code" & vbCrLf & _
          "FROM          LocationRoomArea INNER JOIN" & vbCrLf & _
          "LocationRow ON LocationRoomArea.LocationRoomAreaId = LocationRow.LocationRoomAreaId"
        orderBySql = " ORDER BY [dbo].[LocationRoomArea].LocationRoomAreaCode, [dbo].[LocationRow].LocationRowId  ASC"
        If filterArgs Is Nothing Then
          filterArgs = New LocationRow.FilterArguments()
        End If
        CType(filterArgs, LocationRow.FilterArguments).Id(">") = -1
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    'Code Note: The following is necessary when we are 'Fetching' a list for a
    'drop down list.  We should ensure that the selected item is always
    'populated in the list. 
    Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderBySql, groupBySql)
  End Function
  Public Function FetchListForComboControlByRoomWithLocationRoomAreaId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
    Dim fa As New LocationRow.FilterArguments
    With fa
      .DeletedDate(">=") = deletedDate
      ' The condition is on the LocationRoomId column of the LocationRoomArea table, which the
      ' join in FetchListForComboControlWithLocationRoomAreas makes available. The table name is
      ' read through the LocationRoomArea property.
      .AddParameter(Me.LocationRoomArea.TableName, "LocationRoomId", DbType.Int32, value, "=")
    End With
    Return FetchListForComboControlWithLocationRoomAreas(fa)
  End Function

  Public Function FetchLocationRackingData(rowId As Integer) As DataTable
    Try
      Dim selectSql As String = String.Empty
      Dim groupBySql As String = String.Empty

      ' Returns each racking height linked to the given row through
      ' LocationRowToLocationHeightRacking. The Id filter comes from this class's FilterArguments,
      ' so it also carries the default DeletedDate parameter.
      Dim commandText As String = "SELECT        LocationRow.LocationRowId, LocationHeightRacking.RackingHeight" & vbCrLf & _
                                  "FROM           LocationRowToLocationHeightRacking INNER JOIN" & vbCrLf & _
                                  "LocationHeightRacking ON LocationRowToLocationHeightRacking.LocationHeightRackingId = LocationHeightRacking.LocationHeightRackingId INNER JOIN" & vbCrLf & _
                                  "LocationRow ON LocationRowToLocationHeightRacking.LocationRowId = LocationRow.LocationRowId"

      Dim filterArgs As New LocationRow.FilterArguments
      filterArgs.Id("=") = rowId
      Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

      Return FetchListForComboControl(filterArgs, commandText, whereSql, selectSql, groupBySql)
    Catch ex As Exception
      Throw
    End Try
  End Function
#End Region 'Methods

End Class
