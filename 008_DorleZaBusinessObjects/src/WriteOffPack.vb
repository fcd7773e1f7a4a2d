' Maps one row of the [dbo].[WriteOffPack] table to a business object that loads, validates,
' saves, soft-deletes, reactivates and lists write-off records for a pack, with Pack, Pallet and
' AppUser objects loaded lazily behind its key fields. Every field value lives in the inherited
' mDataRow, whose columns and defaults come from mDataTableInit. mbIsNew, OldId and
' ConcurTimeStamp decide whether a save inserts or updates and which stored version it may
' overwrite. Most operations branch on mSysArgs.ClientType: Classic and MTS clients hand the work
' to DalvaVanProvider, while other clients build SQL here and run it through Torvovia.Core.Data.
' Queries are described by the nested FilterArguments class, whose constructor adds a default
' DeletedDate parameter, and FieldNames lists the columns in select order.
Option Strict On
Option Explicit On
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.CoolstoreMap
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports System.Data.SqlClient
Imports System.Linq
Imports System.ServiceModel.Security
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations


''' <summary>
''' Business object for one WriteOffPack row. Each property reads and writes mDataRow by column
''' name, so a property, its column in mDataTableInit, its FieldNames constant and the SQL strings
''' below must be changed together.
''' </summary>
<DataContract()>
Public Class WriteOffPack
  Inherits Torvovia.Core.BaseBusinessClass

  Public Const DISPLAY_FIELDNAME As String = "PackID"

  Public Const ClassNameToText As String = "Write Off Pack"

  ''' <summary>
  ''' Schema-qualified, bracketed table name; it is the table key for every filter in
  ''' FilterArguments and for the RadPropertyKey attributes.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[WriteOffPack]"

  ''' <summary>
  ''' Returns the nested filter type, so base-class code that builds filters generically gets the
  ''' columns defined in this class.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
    Return New WriteOffPack.FilterArguments
  End Function

  ''' <summary>Maps property name to db field name.</summary>
  Public Overloads Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ID" : Return "WriteOffPackId"
      Case "PackId" : Return DISPLAY_FIELDNAME
      Case "PalletId" : Return "PalletId"
      Case "DeletedDate" : Return "DeletedDate"
      Case "CreatedDateTime" : Return "CreatedDateTime"
      Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
      Case "AppUserId" : Return "AppUserId"
      Case "ComputerName" : Return "ComputerName"
      Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

#Region " Framework Overrides "

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

#End Region


#Region " Class Properties "

  Public SkipDbUniquesness As Boolean

#End Region

  ''' <summary>
  ''' Reported under the ConcurTimeStamp field by ValidateRecordUsingDatabase when
  ''' IsTimeStampCurrent returns False.
  ''' </summary>
  Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "Text Overrides"
  'Text used by subclasses  to display the selected item in a combo box.
  Public Overrides Function ToString() As String
    ' Delegates to UniqueDescription, which reads the Pack property, so ToString may open a Pack
    ' record from the database and throws ApplicationException when that open fails.
    Return Me.UniqueDescription
  End Function

  ''' <summary>A string that uniquely describes this object.</summary>
  Public Overrides ReadOnly Property UniqueDescription As String
    Get
      Dim szTemp As Text.StringBuilder
      szTemp = New Text.StringBuilder
      If szTemp.Length > 0 Then szTemp.Append(", ")
      ' The text comes entirely from the referenced Pack's UniqueDescription, not from any column
      ' of this table.
      szTemp.Append(Me.Pack.UniqueDescription)

      Return szTemp.ToString
    End Get
  End Property

  ''' <summary>Name of the field used to locate a field in a combobox</summary>
  Public Overrides ReadOnly Property FindMember() As String
    Get
      ' FindMember and DisplayMember give PackID, while PrimaryKeyFieldName and ValueMember give
      ' WriteOffPackId, so a combo bound through these members shows the pack key and returns the
      ' row key.
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>Name of primary key field</summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      Return "WriteOffPackId"
    End Get
  End Property

  ''' <summary>Name of primary key field</summary>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return "WriteOffPackId"
    End Get
  End Property

  ''' <summary>Name of the field displayed in a combobox</summary>
  Public Overrides ReadOnly Property DisplayMember() As String
    Get
      Return DISPLAY_FIELDNAME
    End Get
  End Property

  ''' <summary>Name of table or view used to get data</summary>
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

#Region "PK and FK"

  Public Overrides Property ID As Object
    Get
      ' A DBNull key reads as 0. A new row already holds 0 from the column default, and
      ' OpenRecord, DeleteRecord and the RecordData setter all treat 0 as meaning no stored
      ' record.
      If (IsDBNull(mDataRow("WriteOffPackId"))) Then
        Return 0
      Else
        Return mDataRow("WriteOffPackId")
      End If
    End Get
    Set(ByVal value As Object)
      ' Nothing and DBNull are both stored as DBNull, after which the getter reads 0.
      If value Is Nothing OrElse IsDBNull(value) Then
        mDataRow("WriteOffPackId") = System.DBNull.Value
      Else
        mDataRow("WriteOffPackId") = value
      End If
    End Set
  End Property


  ''' <summary>FK field or the Lookup table or object</summary>
  <DisplayName("Pack")>
  <RadPropertyKey(WriteOffPack.TABLE_NAME, "PackID")>
  <Required(ErrorMessage:="Pack is required")>
  <UIHint("DDLPacks")>
  <RadListFilter(True)>
  Public Property PackId() As Integer
    Get
      ' The column defaults to 0, so an unset pack reads 0, which ValidateRecord rejects.
      Return CInt(Me.mDataRow(WriteOffPack.DISPLAY_FIELDNAME))


    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow(WriteOffPack.DISPLAY_FIELDNAME) = Value


    End Set
  End Property

  ''' <summary>
  ''' Cached Pack behind the Pack property. It is kept between reads and reloaded only when its ID
  ''' no longer matches PackId.
  ''' </summary>
  Dim _pack As Pack
  ''' <summary>ObjectClass of FK</summary>
  Public ReadOnly Property Pack() As Pack
    Get
      ' On first use the Pack is created with this object's arguments and transaction and starts
      ' as a blank new record, so later loads run inside the same transaction.
      If _pack Is Nothing Then
        _pack = New Pack(Me.mSysArgs, Me.mDbTransaction)
        _pack.AddNew()
      End If
      With _pack
        ' Reloads only when the key has changed. For example, with PackId 42 and a cached pack
        ' whose ID is 17, record 42 is opened. A key of -1 resets the cache to a blank new Pack
        ' instead of reading the database.
        If CInt(.ID) <> Me.PackId Then
          If Me.PackId = -1 Then
            .AddNew()
          Else
            Dim MR As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PackId)
            ' The cache is cleared before throwing, so the next read starts from scratch instead
            ' of returning a half-opened object.
            If MR.Result <> IMethodResult.MethodResultStatus.Success Then
              _pack = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MR.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _pack
    End Get
  End Property

  ''' <summary>FK field or the Lookup table or object</summary>
  <DisplayName("Pallet")>
  <RadPropertyKey(WriteOffPack.TABLE_NAME, "PalletId")>
  <Required(ErrorMessage:="Pallet is required")>
  <UIHint("DDLPallets")>
  <RadListFilter(True)>
  Public Property PalletId() As Integer
    Get
      ' The column defaults to -1, not 0, so a fresh row reads -1 here.
      Return CInt(Me.mDataRow("PalletId"))


    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("PalletId") = Value


    End Set
  End Property

  ''' <summary>
  ''' Cached Pallet, following the same pattern as Pack. A PalletId of -1 gives a blank new Pallet
  ''' with no database read, and a failed open clears the cache and throws.
  ''' </summary>
  Dim _pallet As Pallet
  ''' <summary>ObjectClass of FK</summary>
  Public ReadOnly Property Pallet() As Pallet
    Get
      If _pallet Is Nothing Then
        _pallet = New Pallet(Me.mSysArgs, Me.mDbTransaction)
        _pallet.AddNew()
      End If
      With _pallet
        If CInt(.ID) <> Me.PalletId Then
          If Me.PalletId = -1 Then
            .AddNew()
          Else
            Dim MR As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.PalletId)
            If MR.Result <> IMethodResult.MethodResultStatus.Success Then
              _pallet = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MR.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _pallet
    End Get
  End Property

#End Region

#Region "Normal Property"

  <DisplayName("Deleted Date")>
  <RadPropertyKey(WriteOffPack.TABLE_NAME, "DeletedDate")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public Property DeletedDate() As Date
    Get
      ' AddNew and the column default both put Constants.EmptyDateValue here, so a record that was
      ' never deleted holds that value rather than DBNull.
      Return CDate(Me.mDataRow("DeletedDate"))

    End Get
    Set(ByVal Value As Date)
      ' A Date compares equal to Nothing when it holds the default Date, so an unset value is
      ' normalised to EmptyDateValue. RecordIsDeleted becomes true for any other date: setting
      ' today's date marks the record deleted, and setting EmptyDateValue reactivates it.
      If Value = Nothing Then Value = Constants.EmptyDateValue
      Me.RecordIsDeleted = Value <> Constants.EmptyDateValue
      Me.mDataRow("DeletedDate") = Value
    End Set
  End Property


  <DisplayName("Created Date Time")>
  <RadPropertyKey(WriteOffPack.TABLE_NAME, "CreatedDateTime")>
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
  Public ReadOnly Property CreatedDateTime() As Date
    Get
      ' The column has no default, so before AddNew or a load the value is DBNull and the default
      ' Date is returned. The insert and update commands never send this column.
      If IsDBNull(Me.mDataRow("CreatedDateTime")) Then Return Nothing
      Return CDate(Me.mDataRow("CreatedDateTime"))

    End Get
  End Property

  <DisplayName("Concur Time Stamp")>
  <RadPropertyKey(WriteOffPack.TABLE_NAME, "ConcurTimeStamp")>
  <UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' Nothing means no stored version is known yet. After each write, SaveRecord replaces this
      ' with the value read back from the database, and CreateUpdateDbCommand's companion
      ' parameter sends it as the compare value.
      If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then Return Nothing
      Return CType(Me.mDataRow("ConcurTimeStamp"), Byte())

    End Get
    Set(ByVal Value As Byte())
      Me.mDataRow("ConcurTimeStamp") = Value


    End Set
  End Property


  ''' <summary>FK field or the Lookup table or object</summary>
  <DisplayName("App User")>
  <RadPropertyKey(WriteOffPack.TABLE_NAME, "AppUserId")>
  <Required(ErrorMessage:="App User is required")>
  <UIHint("DDLAppUsers")>
  <RadListFilter(True)>
  Public Property AppUserId() As Integer
    Get
      ' The column defaults to -1, so a fresh row reads -1 and fails the AppUserId <= 0 test in
      ' ValidateRecord.
      Return CInt(Me.mDataRow("AppUserId"))


    End Get
    Set(ByVal Value As Integer)
      Me.mDataRow("AppUserId") = Value


    End Set
  End Property

  ''' <summary>
  ''' Cached AppUser, following the same load-on-key-change pattern as Pack, including the -1 blank
  ''' case and clearing the cache on a failed open.
  ''' </summary>
  Dim _appUser As Torvovia.Core.AppUser
  ''' <summary>ObjectClass of FK</summary>
  Public ReadOnly Property AppUser() As Torvovia.Core.AppUser
    Get
      If _appUser Is Nothing Then
        _appUser = New Torvovia.Core.AppUser(Me.mSysArgs, Me.mDbTransaction)
        _appUser.AddNew()
      End If
      With _appUser
        If CInt(.ID) <> Me.AppUserId Then
          If Me.AppUserId = -1 Then
            .AddNew()
          Else
            Dim MR As Torvovia.Interfaces.IMethodResult = .OpenRecord(Me.AppUserId)
            If MR.Result <> IMethodResult.MethodResultStatus.Success Then
              _appUser = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & MR.ErrorMessage)
            End If
          End If
        End If
      End With
      Return _appUser
    End Get
  End Property


  <DisplayName("Computer Name")>
  <RadPropertyKey(WriteOffPack.TABLE_NAME, "ComputerName")>
  <StringLength(50)>
  <Required(ErrorMessage:="Computer Name is required")>
  Public Property ComputerName() As String
    Get
      Return CStr(Me.mDataRow("ComputerName"))


    End Get
    Set(ByVal Value As String)
      ' The value is trimmed before storage. "  PC1 " is stored as "PC1", and a name of only
      ' spaces becomes "", which fails the computer name check in ValidateRecord.
      Me.mDataRow("ComputerName") = Trim(Value)


    End Set
  End Property

#End Region


#Region " AddNew "

  ''' <summary>
  ''' Initializes the business object for inserting a new child record. 
  ''' </summary>
  Public Overrides Sub AddNew()
    ' Makes the next SaveRecord an insert. OldId is 0 because there is no stored row for an update
    ' WHERE or a timestamp check. The data row is replaced, discarding every earlier value.
    Me.mbIsNew = True
    Me.OldId = 0
    Me.RecordIsDeleted = False
    mDataRow = Me.CreateDataRow()
    ' CreatedDateTime has no column default, so it is filled here from the local clock, not the
    ' server date.
    mDataRow("CreatedDateTime") = Date.Now
    mDataRow("DeletedDate") = Constants.EmptyDateValue
  End Sub
#End Region

#Region " Clone "

  ''' <summary>
  ''' Keeps every field value but zeroes the key and marks the object new, so the next save inserts
  ''' a copy. The old ConcurTimeStamp is not sent, because an insert treats that parameter as output
  ''' only.
  ''' </summary>
  Public Overrides Sub Clone()
    Me.mbIsNew = True
    Me.OldId = 0
    MyBase.mDataRow("WriteOffPackId") = 0
  End Sub
#End Region

#Region " Record Exists "

  Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean

    Return MyBase.RecordExists(filterArgs)


  End Function


  ''' <summary>
  ''' DBNull gives False without a query. Any other value is converted with CType to Integer, so a
  ''' non-numeric value throws.
  ''' </summary>
  Public Overrides Function RecordExists(ByVal value As Object) As Boolean
    If IsDBNull(value) Then Return (False)
    Dim parms As New WriteOffPack.FilterArguments
    With parms
      .ClearFilterParameters()
      .Id = CType(value, Integer)
    End With
    Return RecordExists(parms)
  End Function

#End Region

#Region " Init Data Row "

  ''' <summary>Initializes a data row for the class</summary>
  Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)

    ' A throwaway WriteOffPack supplies a blank row from its own mDataTable, carrying this table's
    ' columns and defaults. That row and the FieldNames column list are handed to the base
    ' InitDataRow.
    Dim ClassObject As New WriteOffPack(Me.mSysArgs, Me.mDbTransaction)
    Dim SourceRow As DataRow
    SourceRow = ClassObject.mDataTable.NewRow
    Me.InitDataRow(dataRow, SourceRow, WriteOffPack.FieldNames.ToArray)

  End Sub

#End Region

#Region " Id/Code "

  ''' <summary>Gets the Id of a ObjectClass using the value of the Object's display member</summary>
  Public Overloads Function GetIdByCode(ByVal value As String) As Integer
    ' Base lookup by the display member PackID, returning the matching key as an Integer.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

#End Region

#Region " Get FieldNames "
  Public Overrides Function GetFieldNames() As String()
    Return WriteOffPack.FieldNames.ToArray
  End Function

#End Region


#Region " Select Object "

  Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
    ' CInt(Nothing) is 0 in Visual Basic, so both Nothing and 0 return an Error result without
    ' touching the database. Any other value becomes an Id filter.
    If CInt(value) = 0 Then
      Return (New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified."))
    Else
      Dim parms As New WriteOffPack.FilterArguments
      With parms
        ' ClearFilterParameters runs after the FilterArguments constructor has added its default
        ' DeletedDate parameter, and only the Id is set after it.
        .ClearFilterParameters()
        .Id = CType(value, Integer)
      End With
      Return OpenRecordByFilterArguments(parms)
    End If
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)


  End Function


  ''' <summary>
  ''' Loads the record found by PackID instead of by key. If several rows match, the base
  ''' OpenRecordByFilterArguments decides which one is taken.
  ''' </summary>
  Public Function OpenRecordByPackId(ByVal packId As Integer) As Torvovia.Interfaces.IMethodResult
    Dim parms As New WriteOffPack.FilterArguments
    With parms
      .ClearFilterParameters()
      .PackId = packId
    End With
    Return (OpenRecordByFilterArguments(parms))
  End Function

  ''' <summary>
  ''' Uses the same pack filter as OpenRecordByPackId but only asks whether a match exists.
  ''' </summary>
  Public Function RecordExistsForPackId(ByVal packId As Integer) As Boolean

    Dim parms As New WriteOffPack.FilterArguments
    With parms
      .ClearFilterParameters()
      .PackId = packId
      Return (RecordExists(parms))
    End With
  End Function


#End Region

#Region " Save "

  Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

    Return MyBase.SaveRecord()

  End Function

  Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult

    ' Insert or update is fixed from mbIsNew before any work. The same value drives the broadcast
    ' and the audit entry.
    Dim EventType As IObjectEvents.zalbeRexAction
    Dim msg As IMethodResult = New Torvovia.Core.MethodResult
    Dim ValidateResults As System.Collections.Generic.List(Of IValidateRecordResult)

    If mbIsNew Then
      EventType = IObjectEvents.zalbeRexAction.Insert
    Else
      EventType = IObjectEvents.zalbeRexAction.Update
    End If
    ' Classic and MTS clients hand the whole save to DalvaVanProvider. ValidateRecord, the
    ' uniqueness check and the concurrency check in the other branch do not run on this path.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS
        Dim MethodResult As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, MethodResult.ErrorMessage) Then
          ' The broadcast happens only after the provider reports success, and it uses ID as it
          ' stands after the provider's save.
          If broadCastEvents Then Me.Broadcast(EventType, ID)
          MethodResult.Result = IMethodResult.MethodResultStatus.Success
        Else
          MethodResult.Result = IMethodResult.MethodResultStatus.Exception
        End If
        Return (MethodResult)

      Case Else

        ' Cleared first so a flag left by an earlier save does not survive. It is set again only
        ' when the write touches no row.
        Me.ReOpenRequired = False
        ' Field checks and database checks feed one list, so the caller sees every problem at
        ' once. Any entry stops the save before a command is built.
        ValidateResults = Me.ValidateRecord
        Me.ValidateRecordUsingDatabase(ValidateResults)
        If ValidateResults.Count > 0 Then
          Return (New Torvovia.Core.MethodResult(ValidateResults))
        ElseIf Not Me.HasChanges Then
          Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))
        End If

        Dim myDbCommand As System.Data.Common.DbCommand

        Try
          myDbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, mbIsNew)
          ' Zero affected rows means the UPDATE's WHERE matched nothing: the row was removed, or
          ' its ConcurTimeStamp changed after validation ran. The caller gets ReopenRequired, and
          ' the data row keeps its pending changes because AcceptChanges is not reached.
          If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
            Me.ReOpenRequired = True
            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.ReopenRequired))
          End If
          ' Only inserts take the new key from the ReturnId output filled by SCOPE_IDENTITY;
          ' updates keep the key they already hold.
          If mbIsNew Then mDataRow("WriteOffPackId") = CInt(Me.mDb.GetParameterValue(myDbCommand, "ReturnId"))
          If "ConcurTimeStamp".Length > 0 Then
            ' The timestamp is refreshed after each write, so the next update compares against the
            ' version now stored. Without it, the next save would match no row and return
            ' ReopenRequired.
            mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
          End If
          Me.SaveRecordAudit(EventType)
          ' AcceptChanges marks the DataRow unchanged, and it runs only after the audit entry has
          ' been written.
          mDataRow.AcceptChanges()

          If broadCastEvents Then Broadcast(EventType, ID)
          ' OldId follows the saved key, so the next update's @WhereId and IsTimeStampCurrent
          ' address this row. Clearing mbIsNew turns the next save into an update.
          Me.OldId = ID
          mbIsNew = False
          msg.Result = IMethodResult.MethodResultStatus.Success
        Catch ex As Exception
          ' Any exception, including one raised while building the command, is returned as a
          ' result instead of thrown. In that case mbIsNew and OldId keep their earlier values.
          msg = New Torvovia.Core.MethodResult("Error Saving Write Off Pack", ex)
        End Try
        Return (msg)

    End Select


  End Function

  ''' <summary>Saves changes for a DataObject implementing IHasFilterArguments, e.g. This is used to implement the logic that deletes and records which have been 'unchecked' by the user.  In theory it could also add missing records for checked items.</summary>
  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

    ' Classic and MTS clients pass the whole checked-list save, with both value arrays, to
    ' DalvaVanProvider.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS
        Dim MR As New MethodResult
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, MR.ErrorMessage) Then
          MR.Result = IMethodResult.MethodResultStatus.Success
        Else
          MR.Result = IMethodResult.MethodResultStatus.Exception
        End If
        Return (MR)

      Case Else

        Dim intId As Integer
        Dim L As Integer
        Dim parms As WriteOffPack.FilterArguments
        intId = CInt(parentId)
        parms = New WriteOffPack.FilterArguments
        With parms
          For L = 0 To checkedValues.Length - 1
            intId = CInt(checkedValues(L))
            .ClearFilterParameters()

            If Not Me.RecordExists(parms) Then
              Me.AddNew()
              Dim MR As IMethodResult = Me.SaveRecord(False)
              ' The first failing save returns its result at once, and records saved before it
              ' stay saved.
              If MR.Result <> IMethodResult.MethodResultStatus.Success Then Return (MR)
            End If

          Next
          ' Each unchecked value is used as a WriteOffPackId. A matching row is deleted with
          ' EnforceDelete set and no broadcast, and EnforceDelete stays set on this object
          ' afterwards. The first failing delete returns at once.
          For L = 0 To unCheckedValues.Length - 1
            intId = CInt(unCheckedValues(L))
            .ClearFilterParameters()
            .Id = intId

            If Me.RecordExists(parms) Then
              Me.EnforceDelete = True
              Dim MR As IMethodResult = Me.DeleteRecordsByFilterArguments(parms, False, True)
              If MR.Result <> IMethodResult.MethodResultStatus.Success Then Return (MR)
            End If

          Next

        End With
        Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))

    End Select

  End Function

  ''' <summary>
  ''' SaveRecord relies on this to skip writing when nothing changed, so any check added here
  ''' decides whether such saves run at all.
  ''' </summary>
  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get


      Return MyBase.HasChanges 'Add any object specific data check here.

    End Get
  End Property


  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    Dim myDbCommand As System.Data.Common.DbCommand


    ' The statement is chosen from mbIsNew, while bIsInsert only sets the timestamp parameter's
    ' direction. SaveRecord passes mbIsNew for both, so they agree on that path.
    If mbIsNew Then
      myDbCommand = Me.CreateInsertDbCommand(myDb)
    Else
      myDbCommand = Me.CreateUpdateDbCommand(myDb)
    End If

    ' One shared parameter set serves both statements, so it must name every placeholder either
    ' SQL string uses, apart from @WhereId, which only the update adds.
    Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

    Return (myDbCommand)

  End Function


  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim Sql As StringBuilder

    Sql = New Text.StringBuilder
    ' Columns and placeholders must stay in the same order. WriteOffPackId, CreatedDateTime and
    ' ConcurTimeStamp are not inserted.
    Sql.Append("INSERT INTO [dbo].[WriteOffPack](")
    Sql.Append(WriteOffPack.DISPLAY_FIELDNAME)
    Sql.Append(", PalletId")
    Sql.Append(", DeletedDate")
    Sql.Append(", AppUserId")
    Sql.Append(", ComputerName")
    Sql.Append(") VALUES(")
    Sql.Append(" @PackID")
    Sql.Append(", @PalletId")
    Sql.Append(", @DeletedDate")
    Sql.Append(", @AppUserId")
    Sql.Append(", @ComputerName")
    ' SCOPE_IDENTITY returns the identity created in this batch's own scope, so an identity
    ' created by a trigger is not read back. The same SELECT copies the database-generated
    ' timestamp of the new row into the @ConcurTimeStamp output.
    Sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[WriteOffPack] WHERE WriteOffPackId= SCOPE_IDENTITY()")

    Return (myDb.GetSqlStringCommand(Sql.ToString))

  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand

    Dim Sql As StringBuilder
    Dim myDbCommand As System.Data.Common.DbCommand

    Sql = New Text.StringBuilder
    Sql.Append("UPDATE [dbo].[WriteOffPack] SET ")
    ' The SET list comes from the base SaveRecordUpdateSQLGet.
    Sql.Append(Me.SaveRecordUpdateSQLGet)
    ' Optimistic concurrency: the row changes only when its key (OldId) and its stored timestamp
    ' both still match what was loaded. If another user saved in between, the timestamp differs,
    ' no row is updated, and SaveRecord returns ReopenRequired.
    Sql.Append(" WHERE WriteOffPackId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' Reads the new timestamp back in the same batch. @ReturnId is filled from @WhereId, so
    ' inserts and updates expose the same outputs.
    Sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[WriteOffPack] WHERE WriteOffPackId=@WhereId")
    myDbCommand = myDb.GetSqlStringCommand(Sql.ToString)
    ' OldId, not ID, so the stored row is still found after the key value in the data row has
    ' changed.
    myDb.AddInParameter(myDbCommand, "WhereId", System.Data.DbType.Int32, Me.OldId)

    Return (myDbCommand)

  End Function


  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

    With Me
      myDb.AddInParameter(myDbCommand, WriteOffPack.DISPLAY_FIELDNAME, System.Data.DbType.Int32, .PackId)
      myDb.AddInParameter(myDbCommand, "PalletId", System.Data.DbType.Int32, .PalletId)

      'Skip Created Date Time and record is Deleted
      myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, .DeletedDate)
      myDb.AddInParameter(myDbCommand, "AppUserId", System.Data.DbType.Int32, .AppUserId)
      myDb.AddInParameter(myDbCommand, "ComputerName", System.Data.DbType.String, .ComputerName)

      'Add parameters for ConcurTimeStamp and ReturnId
      Dim myTStampParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
      ' On insert the database supplies the value. On update the same parameter sends the loaded
      ' version for the WHERE test and receives the new one.
      If bIsInsert Then
        myTStampParam.Direction = ParameterDirection.Output
      Else
        myTStampParam.Direction = ParameterDirection.InputOutput
        myTStampParam.Value = .ConcurTimeStamp
      End If
      ' Integer output read by SaveRecord only after inserts.
      myDb.AddOutParameter(myDbCommand, "ReturnId", System.Data.DbType.Int32, 4)
    End With

  End Sub

#End Region

#Region " Validate Record "

  ''' <summary>
  ''' All failures are collected, not just the first, and an empty list means valid. For the pack
  ''' and the pallet only 0 counts as unset (a loose pack's write-off stores pallet -1); for the app
  ''' user any value below 1 counts as unset.
  ''' </summary>
  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
    ' Worked example: a row straight from AddNew has PackID 0, PalletId -1, AppUserId -1 and
    ' ComputerName "". It therefore gets three errors, for pack, app user and computer name, and
    ' none for pallet.
    Dim colErrors As New System.Collections.Generic.List(Of IValidateRecordResult)


    'Ensure pack is entered
    If Me.PackId = 0 Then
      colErrors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Pack must be specified."))
    End If


    'Ensure pallet is entered
    If Me.PalletId = 0 Then
      colErrors.Add(New Torvovia.Core.ValidateRecordResult("PalletId", "Pallet must be specified."))
    End If


    'Ensure app user is entered
    If Me.AppUserId <= 0 Then
      colErrors.Add(New Torvovia.Core.ValidateRecordResult("AppUserId", "App User must be specified."))
    End If


    'Ensure computer name is entered
    If String.IsNullOrEmpty(Me.ComputerName) Then
      colErrors.Add(New Torvovia.Core.ValidateRecordResult("ComputerName", "Computer Name must be specified."))
    End If


    Return (colErrors)

  End Function


  Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As System.Collections.Generic.List(Of IValidateRecordResult))


    'Ensure pack is unique
    Dim parms As New WriteOffPack.FilterArguments
    ' Uniqueness counts other rows with the same PackID, leaving out this record's own key through
    ' the "<>" operator. For a new record ID is 0, so every other row with that pack counts. For
    ' example, saving pack 42 while row 7 already holds pack 42 adds one error.
    With parms
      .ClearFilterParameters()
      .PackId = Me.PackId

      .Id("<>") = CInt(Me.ID) 'ignore record when checking for existence.
      If Me.RecordCount(parms) > 0 Then
        errors.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Pack already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
      End If
    End With
    ' This also runs for inserts, where OldId is 0 and the timestamp may be Nothing; the outcome
    ' then depends on the base IsTimeStampCurrent overload.
    If Not Me.IsTimeStampCurrent() Then
      errors.Add(New Torvovia.Core.ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage)) 'Ensure changes made by another user are accounted for
    End If


  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return (True)
    Dim parms As New WriteOffPack.FilterArguments
    With parms
      .ClearFilterParameters()
      .Id = CInt(Me.OldId) 'Using Old ID ensures that the correct record is found, if the PK has been updated.
      ' The filter pairs the key with the timestamp this object holds, and the base overload
      ' decides from it whether the stored version is unchanged.
      .ConcurTimeStamp = Me.ConcurTimeStamp
      Return (Me.IsTimeStampCurrent(parms))
    End With
  End Function

#End Region

#Region " Delete "

  Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' The test compares with a boxed Integer zero, so only an Integer 0 is rejected here before
    ' any database work.
    If value.Equals(0) Then
      Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error, "Unable to delete " & Me.ClassNameAsWords & " & record where " & "WriteOffPackId" & " has not been specified."))
    End If
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS
        Dim MR As New MethodResult
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, MR.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          MR.Result = IMethodResult.MethodResultStatus.Success
        Else
          MR.Result = IMethodResult.MethodResultStatus.Exception
        End If
        Return (MR)

      Case Else

        Try
          Dim MR As Torvovia.Interfaces.IMethodResult
          MR = Me.OpenRecord(value)

          ' A record whose DeletedDate is already earlier than the server date counts as deleted:
          ' success is returned and nothing else runs, unless EnforceDelete is set.
          If MR.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not Me.EnforceDelete Then
            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))
          End If
          If MR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return (MR)
          ' ignoreWarnings is passed as True whatever the caller gave, so only errors from
          ' DeleteRecordOK stop the delete.
          MR = Me.DeleteRecordOK(value, True)
          If MR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return (MR)
          ' Children are handled before the row itself. DeleteChildren in this class deletes
          ' nothing and returns success.
          MR = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
          If MR.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return (MR)

          Dim parms As New WriteOffPack.FilterArguments
          With parms
            .ClearFilterParameters()
            .Id = CInt(value)

            'Try to delete the record
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(parms)
              Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using
            ' These flags are set only after the command has run without an exception.
            Me.RecordIsDeleted = True
            Me.DeleteRecordAudit()
            If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))
          End With

        Catch ex As Exception
          'Check for specific constraint exceptions:  e.g. #547 = A Foreign Key Constraint Fails.
          If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlException).Number = 547 Then
            Return (New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex))
          End If
          Return (New Torvovia.Core.MethodResult("Error Deleting 'Write Off Pack' Record: " & ex.Message, ex))
        End Try

    End Select

  End Function

  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult


    ' The result starts with Error status. On the non-classic path it turns into Success only
    ' after the message tests below.
    Dim MR As New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Error)

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS

        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, MR.ErrorMessage, MR.WarningMessage, ignoreWarnings) Then
          MR.Result = IMethodResult.MethodResultStatus.Success
        Else
          MR.Result = IMethodResult.MethodResultStatus.Error
        End If
        Return (MR)

      Case Else

        Dim strClassName As String = Me.ClassNameAsWords

        ' Checks added here must fill MR.ErrorMessage or MR.WarningMessage before these tests.
        ' Errors block the delete even when ignoreWarnings is set, while warnings block it only
        ' when ignoreWarnings is not set.
        If Len(MR.ErrorMessage) > 0 Then
          Return (MR)
        ElseIf ignoreWarnings Then
          Return (New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success))
        ElseIf Len(MR.WarningMessage) > 0 Then
          Return (MR)
        End If

        'Everything is ok.
        MR.Result = IMethodResult.MethodResultStatus.Success
        Return (MR)

    End Select

  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' Passes a new WriteOffPack built from mSysArgs only, without this object's transaction, to
    ' the base batch delete.
    Return (Me.DeleteRecordsByIds(New WriteOffPack(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete))
  End Function

  ''' <summary>Deletes all records.</summary>
  Public Overrides Function DeleteAllRecords() As IMethodResult
    ' The default filter keeps the DeletedDate parameter its constructor adds. Events are not
    ' broadcast and warnings are not ignored.
    Dim parms As New WriteOffPack.FilterArguments
    Return (Me.DeleteRecordsByFilterArguments(parms, False, False))
  End Function

  ''' <summary>Delete any child records for the selected WriteOffPack.</summary>
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim MR As Torvovia.Interfaces.IMethodResult


    ' Nothing here can throw, so success is always returned. Child deletes placed inside this Try
    ' would have their exceptions turned into an error result.
    Try
      'Return success by default.
      MR = New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)

    Catch ex As Exception

      MR = New Torvovia.Core.MethodResult("Error deleting child records for Write Off Pack", ex)

    End Try

    Return MR
  End Function

  Private Function GetDeleteFilterArguments() As WriteOffPack.FilterArguments
    Dim parms As New WriteOffPack.FilterArguments
    ' With EnforceDelete set, ClearFilterParameters runs on the new filter after its constructor
    ' has added the default DeletedDate parameter; otherwise that default stays in place.
    If Me.EnforceDelete Then parms.ClearFilterParameters()
    Return parms
  End Function

  ''' <summary>
  ''' Each DeleteRecordsBy method sets one key on the filter from GetDeleteFilterArguments and hands
  ''' it to the base batch delete with the caller's broadcast and warning flags.
  ''' </summary>
  Public Function DeleteRecordsByPackId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim parms As WriteOffPack.FilterArguments = Me.GetDeleteFilterArguments
    With parms
      .PackId = value
    End With
    Return (Me.DeleteRecordsByFilterArguments(parms, bBroadCastEvents, bIgnoreWarnings))
  End Function
  Public Function DeleteRecordsByPalletId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim parms As WriteOffPack.FilterArguments = Me.GetDeleteFilterArguments
    With parms
      .PalletId = value
    End With
    Return (Me.DeleteRecordsByFilterArguments(parms, bBroadCastEvents, bIgnoreWarnings))
  End Function
  Public Function DeleteRecordsByAppUserId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim parms As WriteOffPack.FilterArguments = Me.GetDeleteFilterArguments
    With parms
      .AppUserId = value
    End With
    Return (Me.DeleteRecordsByFilterArguments(parms, bBroadCastEvents, bIgnoreWarnings))
  End Function

#End Region

#Region "ReActivate"
  Public Overrides Sub ReActivateRecord(ByVal value As Object)
    If "DeletedDate".Length = 0 Then Exit Sub
    ' A separate instance is opened and saved, so this object's own row and state are left
    ' untouched.
    Dim obj As New WriteOffPack(mSysArgs, Me.mDbTransaction)
    Dim MR As IMethodResult
    MR = obj.OpenRecord(value)
    If MR.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(MR.ErrorMessage)
    ' For example, a record deleted at 10:30 passes 10:29 to ReActivateChildRecords, which in this
    ' class has nothing to restore.
    Dim originalDeletedDate = obj.DeletedDate.AddMinutes(-1)
    ' Setting the property also resets RecordIsDeleted. The save runs the full SaveRecord path, so
    ' validation, uniqueness and the timestamp check all apply, and a failure throws
    ' InvalidOperationException before child records are touched.
    obj.DeletedDate = Constants.EmptyDateValue
    MR = obj.SaveRecord()
    If MR.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(MR.ErrorMessage)
    Me.ReActivateChildRecords(value, originalDeletedDate)
  End Sub
  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
    'Nothing to do.
  End Sub
#End Region

#Region " List Objects "

  ''' <summary>Gets an strongly typed list of object.</summary>
  Public Function ListByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of WriteOffPack)
    Dim colWriteOffPacks As New System.Collections.Generic.List(Of WriteOffPack)
    Dim dat As DataTable
    Dim ClassObject As WriteOffPack
    Dim Sql As String
    Dim OrderBySql As String
    ' Full column list in FieldNames order with no ORDER BY, so row order is whatever the database
    ' returns.
    Sql = "SELECT  WriteOffPackId, PackID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, AppUserId, ComputerName FROM [dbo].[WriteOffPack]"
    OrderBySql = String.Empty
    Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, Sql, OrderBySql)
      dat = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
    End Using

    For Each Row As DataRow In dat.Rows
      ' Each row becomes a separate object that shares this object's arguments and transaction and
      ' is loaded through OpenRecordByDataRow.
      ClassObject = New WriteOffPack(mSysArgs, Me.mDbTransaction)
      ClassObject.OpenRecordByDataRow(Row)
      colWriteOffPacks.Add(ClassObject)
    Next Row

    Return (colWriteOffPacks)

  End Function

  ''' <summary>Gets an strongly typed list of object.</summary>
  Public Function WriteOffPacks() As IQueryable(Of WriteOffPack)
    ' Uses a fresh filter, so the constructor's default DeletedDate parameter applies.
    Return (Me.WriteOffPacks(New WriteOffPack.FilterArguments()))
  End Function

  Private Function WriteOffPacks(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of WriteOffPack)

    Dim colWriteOffPacks As New System.Collections.Generic.List(Of WriteOffPack)
    Dim dat As DataTable
    Dim ClassObject As WriteOffPack
    Dim Sql As String
    Dim OrderBySql As String
    Sql = "SELECT  WriteOffPackId, PackID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, AppUserId, ComputerName FROM [dbo].[WriteOffPack]"
    OrderBySql = String.Empty
    Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, Sql, OrderBySql)
      dat = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
    End Using

    For Each Row As DataRow In dat.Rows
      ClassObject = New WriteOffPack(mSysArgs, Me.mDbTransaction)
      ClassObject.OpenRecordByDataRow(Row)
      colWriteOffPacks.Add(ClassObject)
    Next Row

    ' The rows are materialised first, so LINQ operators applied to the returned IQueryable run in
    ' memory over this array, not as SQL.
    Return (colWriteOffPacks.ToArray.AsQueryable())

  End Function


  ''' <summary>Gets a DataTable or all data.  Note - The defualt object Sql select statement is used here, e.g. 'SELECT  WriteOffPackId, ... FROM [dbo].[WriteOffPack]'.</summary>
  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    Return (Me.ListAsDataTable(New WriteOffPack.FilterArguments))
  End Function

  ''' <summary>Gets a DataTable of Objects using the passed in FilterArguments.  Note - The defualt object Sql select statement is used here, e.g. 'SELECT  WriteOffPackId, ... FROM [dbo].[WriteOffPack]'.</summary>
  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Dim datTable As DataTable
    Dim listArg As String
    Dim Sql As String
    Dim OrderBySql As String
    Dim GroupBySql As String
    Dim WhereSql As String

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS

        ' Classic and MTS clients fetch through DalvaVanProvider, so OptionalStringArgument is
        ' not checked on this path.
        Return (mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs))

      Case Else

        ' Visual Basic string comparison treats Nothing as equal to "", so an unset
        ' OptionalStringArgument takes the "" case. Any other value throws
        ' NotImplementedException.
        listArg = filterArgs.OptionalStringArgument


        Select Case listArg
          Case ""

            ' LIST_SQL returns only the key and PackID (as [Pack]), ordered by PackID through
            ' LIST_SQL_ORDER_BY.
            Sql = Me.LIST_SQL
            OrderBySql = LIST_SQL_ORDER_BY
            GroupBySql = ""

          Case Else

            Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' The WHERE text is built from the filter's parameters, separately from the SELECT.
        WhereSql = Data.CreateWhereFromArrayList(filterArgs)
        Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, Sql, WhereSql, OrderBySql, GroupBySql)
          datTable = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
        End Using

        Return (datTable)

    End Select

  End Function


  ''' <summary>
  ''' Narrow list query: only the key and the pack key, with the pack key under the caption [Pack].
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT WriteOffPackId, PackID As [Pack] FROM [dbo].[WriteOffPack]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackID"


#End Region

#Region " Fetch List For Combo Control "

  Public Overrides Function FetchListForComboControl() As System.Data.DataTable
    Return (Me.FetchListForComboControl(New WriteOffPack.FilterArguments))
  End Function

  Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Dim szSQL As String
    Dim SQLWhere As String
    Dim SqlOrderBy As String = ""
    Dim SqlGroupBy As String = ""

    Select Case filterArgs.OptionalStringArgument
      Case ""
        SqlGroupBy = ""
        SqlOrderBy = ""
        ' The LEFT OUTER JOIN keeps write-offs whose PackID has no Pack row, which then show a
        ' null [Pack]. The caption is the pack number, not the raw PackID used as DisplayMember.
        szSQL = "SELECT  [dbo].[WriteOffPack].WriteOffPackId As [ID], [dbo].[Pack].PackNumber AS [Pack] FROM [dbo].[WriteOffPack] " &
          " LEFT OUTER JOIN [dbo].[Pack] ON [dbo].[WriteOffPack].PackID = [dbo].[Pack].PackID"
        SqlOrderBy = " ORDER BY dbo.Pack.PackNumber ASC"
      Case Else
        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    SQLWhere = Data.CreateWhereFromArrayList(filterArgs)
    Return (Me.FetchListForComboControl(filterArgs, szSQL, SQLWhere, SqlOrderBy, SqlGroupBy))

  End Function

  ''' <summary>
  ''' Tests whether PackID is unique inside an already fetched table, mapping the field name first
  ''' in case the list query joins another table.
  ''' </summary>
  Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean

    'Define the field name(s) of the unique key(s) of the filtered list to be tested.
    Dim Fields() As String = {DISPLAY_FIELDNAME}
    'Map the fields if there is a unique join used in the list sql.
    Fields = Me.GetMappedFieldNames(Fields)
    'Call Data.IsRecordUniqueInDataTable and return the result passing in the datatable, current row and array of field names.
    Return (Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, Fields))

  End Function

#End Region

#Region " Fetch List "

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
    'Use an empty string for OrderBy
    Dim orderBy As String = String.Empty
    'and pass into FetchList with orderBy argument.
    Return (Me.FetchList(filterArgs, orderBy))
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

    Dim Sql, GroupSql, where As String


    ' A Nothing filter is replaced by a new FilterArguments, so its default DeletedDate parameter
    ' applies.
    If filterArgs Is Nothing Then filterArgs = New WriteOffPack.FilterArguments
    Select Case filterArgs.OptionalStringArgument
      Case ""


        ' The INNER JOINs leave out any row whose PackID, PalletId or AppUserId has no match in
        ' Pack, Pallet or Core.AppUser, unlike the combo list's LEFT JOIN. The aliases containing
        ' spaces are the captions callers see.
        Sql = "SELECT [dbo].[WriteOffPack].WriteOffPackId AS [ID], dbo.Pack.PackID, dbo.Pack.PackNumber AS [Pack], dbo.Pallet.PalletId, dbo.Pallet.PalletNumber AS [Pallet], [dbo].[WriteOffPack].DeletedDate AS [Deleted Date], [dbo].[WriteOffPack].ConcurTimeStamp AS [Concur Time Stamp], Core.AppUser.AppUserId, Core.AppUser.AppUserName AS [App User], [dbo].[WriteOffPack].ComputerName AS [Computer Name] FROM [dbo].[WriteOffPack] " &
          " INNER JOIN dbo.Pack ON [dbo].[WriteOffPack].[PackID] = dbo.Pack.[PackID]" &
          " INNER JOIN dbo.Pallet ON [dbo].[WriteOffPack].[PalletId] = dbo.Pallet.[PalletId]" &
          " INNER JOIN Core.AppUser ON [dbo].[WriteOffPack].[AppUserId] = Core.AppUser.[AppUserId]"
        GroupSql = ""

      Case Else
        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
    End Select

    where = Data.CreateWhereFromArrayList(filterArgs)
    Return (FetchList(filterArgs, Sql, where, orderBySql, GroupSql))

  End Function

#End Region

#Region " Generic Methods "

  ''' <summary>Used to implement generic fetches for an object.</summary>
  Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

    ' Non-classic clients have no fetch names defined, so every call throws
    ' NotImplementedException naming the fetch and this type.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS
        Return (mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs))
      Case Else
        Select Case fetchName
          Case Else
            Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS
        Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg))
      Case Else
        ' Every method name fails here with errmsg set and False returned; a supported operation
        ' needs its own Case above Case Else.
        Select Case methodName
          Case Else
            errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
            Return (False)
        End Select
    End Select

  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Classic, ISystemArguments.ClientTypeIndex.MTS
        Return (mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg))
      Case Else
        Select Case fetchName
          Case Else
            errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
            Return (False)
        End Select
    End Select

  End Function

  Public Function ListAsWriteOffPacks() As System.Collections.Generic.List(Of WriteOffPack)
    ' Passes Nothing rather than a new FilterArguments, so the constructor's default DeletedDate
    ' parameter is not created on this call, unlike WriteOffPacks().
    Return (Me.ListAsWriteOffPacks(Nothing))
  End Function

  Private Function ListAsWriteOffPacks(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Collections.Generic.List(Of WriteOffPack)

    Dim colWriteOffPacks As New System.Collections.Generic.List(Of WriteOffPack)
    Dim dat As DataTable
    Dim ClassObject As WriteOffPack
    Dim Sql As String
    Dim OrderBySql As String
    Sql = "SELECT  WriteOffPackId, PackID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, AppUserId, ComputerName FROM [dbo].[WriteOffPack]"
    OrderBySql = String.Empty
    Using myDbCommand As System.Data.Common.DbCommand = Data.CreateCommand(Me.mDb, mDbTransaction, filterArgs, Sql, OrderBySql)
      dat = Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, myDbCommand)
    End Using

    For Each Row As DataRow In dat.Rows
      ClassObject = New WriteOffPack(mSysArgs, Me.mDbTransaction)
      ClassObject.OpenRecordByDataRow(Row)
      colWriteOffPacks.Add(ClassObject)
    Next Row

    Return (colWriteOffPacks)

  End Function

  Public Function ListAsWriteOffPacksWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As System.Collections.Generic.List(Of WriteOffPack)

    Dim colWriteOffPacks As New System.Collections.Generic.List(Of WriteOffPack)
    ' The columns come from the base FetchListWithProperties for the named properties. The result
    ' is cast to DataTable, and each row is loaded into its own object.
    Dim dat As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), System.Data.DataTable)
    Dim ClassObject As WriteOffPack

    For Each Row As DataRow In dat.Rows
      ClassObject = New WriteOffPack(mSysArgs, Me.mDbTransaction)
      ClassObject.OpenRecordByDataRow(Row)
      colWriteOffPacks.Add(ClassObject)
    Next Row

    Return colWriteOffPacks

  End Function


#Region "WriteOffPacksByPackId QueryMethod"

  ''' <summary>
  ''' Each query method below pairs one key filter with DeletedDate "&gt;=" the given date, so only
  ''' rows whose DeletedDate is on or after that date and whose key matches are returned, here as an
  ''' in-memory IQueryable.
  ''' </summary>
  Public Function WriteOffPacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackId = value
    Return (Me.WriteOffPacks(filterArgs))
  End Function

  ''' <summary>
  ''' The same pack and date filter passed to ListAsDataTable, which returns only the LIST_SQL
  ''' columns.
  ''' </summary>
  Public Function ListAsDataTableByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackId = value
    Return (Me.ListAsDataTable(filterArgs))
  End Function

  ''' <summary>
  ''' The same filter, with each row loaded into its own WriteOffPack through the private
  ''' ListAsWriteOffPacks.
  ''' </summary>
  Public Function ListAsWriteOffPacksByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackId = value
    Return (Me.ListAsWriteOffPacks(filterArgs))
  End Function

  ''' <summary>
  ''' The same filter passed to the combo query, which joins Pack for the displayed number.
  ''' </summary>
  Public Function FetchListForComboControlByPackId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackId = value
    Return (Me.FetchListForComboControl(filterArgs))
  End Function


#End Region

#Region "WriteOffPacksByPalletId QueryMethod"

  Public Function WriteOffPacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PalletId = value
    Return (Me.WriteOffPacks(filterArgs))
  End Function

  Public Function ListAsDataTableByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PalletId = value
    Return (Me.ListAsDataTable(filterArgs))
  End Function

  Public Function ListAsWriteOffPacksByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PalletId = value
    Return (Me.ListAsWriteOffPacks(filterArgs))
  End Function

  Public Function FetchListForComboControlByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PalletId = value
    Return (Me.FetchListForComboControl(filterArgs))
  End Function


#End Region

#Region "WriteOffPacksByDeletedDate QueryMethod"

  ''' <summary>
  ''' Only the DeletedDate "&gt;=" condition is set here; no key filter is added.
  ''' </summary>
  Public Function WriteOffPacksByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return (Me.WriteOffPacks(filterArgs))
  End Function

  Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return (Me.ListAsDataTable(filterArgs))
  End Function

  Public Function ListAsWriteOffPacksByDeletedDate(ByVal value As Date) As System.Collections.Generic.List(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return (Me.ListAsWriteOffPacks(filterArgs))
  End Function

  Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return (Me.FetchListForComboControl(filterArgs))
  End Function


#End Region

#Region "WriteOffPacksByAppUserId QueryMethod"

  Public Function WriteOffPacksByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId = value
    Return (Me.WriteOffPacks(filterArgs))
  End Function

  Public Function ListAsDataTableByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId = value
    Return (Me.ListAsDataTable(filterArgs))
  End Function

  Public Function ListAsWriteOffPacksByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As System.Collections.Generic.List(Of WriteOffPack)
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId = value
    Return (Me.ListAsWriteOffPacks(filterArgs))
  End Function

  Public Function FetchListForComboControlByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId = value
    Return (Me.FetchListForComboControl(filterArgs))
  End Function


#End Region

#Region "RecordCountByPackId QueryMethod"

  ''' <summary>
  ''' Counts rows for the pack and date filter through the base RecordCount without loading them.
  ''' </summary>
  Public Function RecordCountByPackId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PackId = value
    Return (Me.RecordCount(filterArgs))
  End Function

#End Region

#Region "RecordCountByPalletId QueryMethod"

  Public Function RecordCountByPalletId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.PalletId = value
    Return (Me.RecordCount(filterArgs))
  End Function

#End Region

#Region "RecordCountByDeletedDate QueryMethod"

  Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = value
    Return (Me.RecordCount(filterArgs))
  End Function

#End Region

#Region "RecordCountByAppUserId QueryMethod"

  Public Function RecordCountByAppUserId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
    Dim filterArgs As New WriteOffPack.FilterArguments
    filterArgs.DeletedDate(">=") = deletedDate
    filterArgs.AppUserId = value
    Return (Me.RecordCount(filterArgs))
  End Function

#End Region

#End Region

#Region " New / Constructors "

  ''' <summary>Create a new instance of this object.</summary>
  Public Sub New()
    MyBase.New()
  End Sub

  ''' <summary>Create a new instance of this object.</summary>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
    MyBase.New(sysArgs)
  End Sub

  ''' <summary>Create a new instance of this object.</summary>
  Public Sub New(ByVal transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub

  ''' <summary>Create a new instance of this object.</summary>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub

  ''' <summary>
  ''' Runs the base setup first, then sets the words used in DeleteRecord's error text and turns on
  ''' DeletedDate handling.
  ''' </summary>
  Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

    MyBase.NewCommon(sysArgs, transaction)

    Me.ClassNameAsWords = ClassNameToText
    'Set the 'UsesDeletedDate' Property here to enable delete and reactivate.  Note: requires to have a public DeletedDate property.
    Me.UsesDeletedDate = True

  End Sub

#End Region

#Region " Sql / List SQL / Objects lookups "

  ''' <summary>
  ''' Same columns and order as FieldNames.OpenRecordSelect and the list queries, so a new column
  ''' has to be added to each of them.
  ''' </summary>
  Public Overrides Function GetOpenRecordSelect() As String
    Return "SELECT  WriteOffPackId, PackID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, AppUserId, ComputerName FROM [dbo].[WriteOffPack]"
  End Function

#End Region

#Region " Adding Record Data "

  Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      ' Converts the current data row to a dictionary through Torvovia.Core.Data.
      Return (Torvovia.Core.Data.DataRowToRecordData(mDataRow))
    End Get
    Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' A row is created first when none exists, so values can be assigned before any AddNew or
      ' load.
      If mDataRow Is Nothing Then Me.NewData()
      Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
      Me.OldId = ID
      ' OldId is taken from the incoming key so an update targets that row. A dictionary with
      ' WriteOffPackId 0 makes the object new, and the next save inserts.
      mbIsNew = CInt(mDataRow("WriteOffPackId")) = 0
      'Value defaults need to be checked, for example (all date fields need to be reset to the default EmptyDatevalue).
      Me.RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
    End Set
  End Property

#End Region

#Region "mDataTable Init"

  Protected Overrides Sub mDataTableInit()

    ' Defaults: WriteOffPackId and PackID 0, PalletId and AppUserId -1, DeletedDate
    ' EmptyDateValue, ComputerName "". CreatedDateTime has no default, and a DefaultValue of
    ' Nothing becomes DBNull, so ConcurTimeStamp also starts as DBNull.
    mDataTable = New DataTable
    With mDataTable
      Dim Col As DataColumn
      'Init table columns 
      Col = New DataColumn("WriteOffPackId", GetType(Integer))
      Col.DefaultValue = 0
      .Columns.Add(Col)
      Col = New DataColumn("PackID", GetType(Integer))
      Col.DefaultValue = 0
      .Columns.Add(Col)
      Col = New DataColumn("PalletId", GetType(Integer))
      Col.DefaultValue = -1
      .Columns.Add(Col)
      Col = New DataColumn("DeletedDate", GetType(Date))
      Col.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(Col)
      Col = New DataColumn("CreatedDateTime", GetType(Date))
      .Columns.Add(Col)
      Col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
      Col.DefaultValue = Nothing
      .Columns.Add(Col)
      Col = New DataColumn("AppUserId", GetType(Integer))
      Col.DefaultValue = -1
      .Columns.Add(Col)
      Col = New DataColumn("ComputerName", GetType(String))
      Col.DefaultValue = ""
      .Columns.Add(Col)
    End With

  End Sub

#End Region

#Region " Filter Arguments "

  ''' <summary>
  ''' Filter values are keyed by TABLE_NAME and column. Each property's optional arithOperator picks
  ''' the comparison, defaulting to "=", and each getter passes a fallback (0, "", Nothing or an
  ''' empty list) to GetFilterValue.
  ''' </summary>
  Public Class FilterArguments

    Inherits BaseFilterArguments
    ''' <summary>
    ''' A list filter on the same PackID column that PackId uses.
    ''' </summary>
    Public Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Get
        Dim vals As New List(Of Integer)
        Return (GetFilterValue(Of List(Of Integer))(WriteOffPack.TABLE_NAME, WriteOffPack.DISPLAY_FIELDNAME, vals))
      End Get
      Set(value As List(Of Integer))
        SetFilter(WriteOffPack.TABLE_NAME, WriteOffPack.DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property


    ''' <summary>
    ''' Filters on WriteOffPackId. ValidateRecordUsingDatabase sets it with "&lt;&gt;" to leave the
    ''' record's own row out of the count.
    ''' </summary>
    Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(WriteOffPack.TABLE_NAME, "WriteOffPackId", 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(WriteOffPack.TABLE_NAME, "WriteOffPackId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(WriteOffPack.TABLE_NAME, WriteOffPack.DISPLAY_FIELDNAME, 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(WriteOffPack.TABLE_NAME, WriteOffPack.DISPLAY_FIELDNAME, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(WriteOffPack.TABLE_NAME, "PalletId", 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(WriteOffPack.TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>The DeletedDate column of the WriteOffPack is used to flag a record as deleted when required.  <para>Filtering on this value can be used to effectively return a list of active data only.</para><para>Note: It is recommended to set this filter to ensure that all active records are used to support uniqueness and repetition checks.</para></summary>
    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return (GetFilterValue(Of Date)(WriteOffPack.TABLE_NAME, "DeletedDate", Nothing))
      End Get
      Set(ByVal value As Date)
        SetFilter(WriteOffPack.TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets both ends of a DeletedDate range in one call through the base SetDateRange.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(WriteOffPack.TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub
    Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return (GetFilterValue(Of Date)(WriteOffPack.TABLE_NAME, "CreatedDateTime", Nothing))
      End Get
      Set(ByVal value As Date)
        SetFilter(WriteOffPack.TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property

    Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(WriteOffPack.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
    End Sub
    Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
      Get
        Return (GetFilterValue(Of Byte())(WriteOffPack.TABLE_NAME, "ConcurTimeStamp", Nothing))
      End Get
      Set(ByVal value As Byte())
        SetFilter(WriteOffPack.TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property AppUserId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return (GetFilterValue(Of Integer)(WriteOffPack.TABLE_NAME, "AppUserId", 0))
      End Get
      Set(ByVal value As Integer)
        SetFilter(WriteOffPack.TABLE_NAME, "AppUserId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ComputerName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return (GetFilterValue(Of String)(WriteOffPack.TABLE_NAME, "ComputerName", ""))
      End Get
      Set(ByVal value As String)
        ' The filter sends ComputerName as DbType.AnsiString, while saves send it as
        ' DbType.String.
        SetFilter(WriteOffPack.TABLE_NAME, "ComputerName", System.Data.DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      MyBase.New()
      ' Every new filter starts with a default DeletedDate parameter before any other property is
      ' set; ClearFilterParameters called afterwards runs after this.
      Me.AddDefaultDeletedDateParameter(WriteOffPack.TABLE_NAME, "DeletedDate")
    End Sub

  End Class

  ''' <summary>
  ''' Column-name constants. Id and WriteOffPackId hold the same string.
  ''' </summary>
  Public Class FieldNames

    ''' <summary>Can be used by FormKey to locate an object in a combo box.</summary>

    Public Const Id As String = "WriteOffPackId"

    Public Const WriteOffPackId As String = "WriteOffPackId"
    Public Const PackId As String = "PackID"

    Public Const PalletId As String = "PalletId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const AppUserId As String = "AppUserId"
    Public Const ComputerName As String = "ComputerName"

    Public Const OpenRecordSelect As String = "SELECT  WriteOffPackId, PackID, PalletId, DeletedDate, CreatedDateTime, ConcurTimeStamp, AppUserId, ComputerName FROM [dbo].[WriteOffPack]"

    ''' <summary>Returns an array of all fieldnames in this objects primary table.</summary>
    Public Shared Function ToArray() As String()

      ' The order matches the SELECT column lists; InitDataRow and GetFieldNames both use this
      ' array.
      Dim arrFieldNames() As String = {"WriteOffPackId", _
                                       "PackID", _
                                       PalletId, _
                                       DeletedDate, _
                                       CreatedDateTime, _
                                       ConcurTimeStamp, _
                                       AppUserId, _
                                       ComputerName}

      Return (arrFieldNames)

    End Function

  End Class

#End Region


End Class
