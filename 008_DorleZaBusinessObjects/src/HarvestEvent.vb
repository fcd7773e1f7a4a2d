' Holds one harvest event in a DataRow and moves it between that row, SQL Server and the provider.
' Typed properties read and write the row. The local SaveRecord runs ValidateRecord and
' ValidateRecordUsingDatabase before any SQL, then runs an insert, or an update guarded by id and
' timestamp, built by SaveRecordDbCommandCreate. DeleteRecord counts child rows through
' DeleteRecordOK before removing the row. Planting, Product, PalletType and Facility are opened
' lazily and cached, and reopened when their id changes. The nested FilterArguments builds the
' column filters that the list, count, existence and delete-by-key methods hand to the base class,
' and FieldNames supplies the shared column names.
Imports System.Text
Imports System.Data.Common
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports DorleZa.RegistryWrappers

''' <summary>
''' Business object for one HarvestEvent row held in mDataRow. Local client types run their SQL
''' directly. Web, Windows_Service_Layer and Service_Mirror clients hand save, delete, list and
''' fetch calls to mSysArgs.DalvaVanProvider instead. Records carry a DeletedDate, and updates are
''' guarded by ConcurTimeStamp.
''' </summary>
<DataContract()> Public Class HarvestEvent
  Inherits BaseBusinessClass

  ''' <summary>
  ''' DISPLAY_FIELDNAME holds the same column name as FieldNames.HarvestEventCode. The
  ''' HarvestEventCode property, its filter and both uniqueness checks reach the column through this
  ''' constant, so the two strings must stay equal.
  ''' </summary>
  Public Const DISPLAY_FIELDNAME As String = "HarvestEventCode"
  ''' <summary>
  ''' NewCommon copies this text into ClassNameAsWords, which then appears in messages such as
  ''' "Unable to delete Harvest Event record where HarvestEventId has not been specified."
  ''' </summary>
  Public Const ClassNameToText As String = "Harvest Event"
  ''' <summary>
  ''' Schema-qualified, bracketed table name. TableName returns it, and every FilterArguments
  ''' property uses it as the table part of its filter.
  ''' </summary>
  Public Const TABLE_NAME As String = "[dbo].[HarvestEvent]"
  Public SkipDbUniquesness As Boolean
  ''' <summary>
  ''' ValidateRecordUsingDatabase attaches this message to the ConcurTimeStamp field when
  ''' IsTimeStampCurrent finds the stored stamp no longer matches.
  ''' </summary>
  Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
  ''' <summary>
  ''' The short list returns only the id and the planting id, captioned Planting. ListAsDataTable
  ''' appends the WHERE clause built from its filters and then LIST_SQL_ORDER_BY.
  ''' </summary>
  Private Const LIST_SQL As String = "SELECT HarvestEventId, PlantingId As [Planting] FROM [dbo].[HarvestEvent]"
  Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PlantingId"

  ''' <summary>
  ''' The base class gets filter arguments of this class's own type from here. Each one therefore
  ''' starts with the default DeletedDate parameter added by the FilterArguments constructor.
  ''' </summary>
  Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
    Return New FilterArguments()
  End Function

  ''' <summary>
  ''' Turns a property's member name into its column name so that filter expressions over this class
  ''' can become SQL. For example, ID gives "HarvestEventId" and HarvestEventCode gives
  ''' "HarvestEventCode". Any other member, including the navigation properties Planting, Product,
  ''' PalletType and Facility, throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Dim propName As String

    Select Case m.Name
      Case "ID" : propName = FieldNames.HarvestEventId
      Case "HarvestEventDate" : propName = FieldNames.HarvestEventDate
      Case "NoOfCardsPrinted" : propName = FieldNames.NoOfCardsPrinted
      Case "PlantingId" : propName = FieldNames.PlantingId
      Case "ProductId" : propName = FieldNames.ProductId
      Case "PalletTypeId" : propName = FieldNames.PalletTypeId
      Case "FacilityId" : propName = FieldNames.FacilityId
      Case "DeletedDate" : propName = FieldNames.DeletedDate
      Case "CreatedDateTime" : propName = FieldNames.CreatedDateTime
      Case "ConcurTimeStamp" : propName = FieldNames.ConcurTimeStamp
      Case "PickDateStart" : propName = FieldNames.PickDateStart
      Case "PickDateEnd" : propName = FieldNames.PickDateEnd
      Case "HarvestEventCode" : propName = FieldNames.HarvestEventCode
      Case "BinCardComment" : propName = FieldNames.BinCardComment
      Case Else
        Throw New NotSupportedException(String.Format("Using the property '{0}' in filter expressions is not supported.", m.Name))
    End Select
    Return propName
  End Function

  Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
    Get
      Return False
    End Get
  End Property

  ' Override ToString to reference UniqueDescription
  Public Overrides Function ToString() As String
    ' Delegates to UniqueDescription, so anything that calls ToString on this object shows the
    ' harvest event code as text.
    Return UniqueDescription
  End Function

  ' Return a Unique Description for this object usually a concatination of the main fields which in most
  ' cases must be unique in the table.
  Public Overrides ReadOnly Property UniqueDescription() As String
    Get
      Dim sb As New StringBuilder
      If sb.Length > 0 Then sb.Append(", ")
      ' Only HarvestEventCode is appended, so the description is the integer code as text. Code 42
      ' gives "42", and a new record still holding the column default gives "0".
      sb.Append(HarvestEventCode.ToString)
      Return sb.ToString
    End Get
  End Property

  ' If this class is treeView enabled the FindMember is used to specify which childnode
  ' should be selected after a StandardUI.Find has been done for the matching record.
  Public Overrides ReadOnly Property FindMember() As String
    Get
      ' FindMember and DisplayMember both name PlantingId. After a find, and in display lists, the
      ' record is identified by its planting id rather than by its own code.
      Return FieldNames.PlantingId
    End Get
  End Property
  ''' <summary>
  ''' The Field name of the Primary Key(Unique ID) field 
  ''' </summary>
  Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
    Get
      ' PrimaryKeyFieldName and ValueMember both return HarvestEventId, the column that the ID
      ' property reads and writes.
      Return FieldNames.HarvestEventId
    End Get
  End Property
  ''' <summary>
  ''' ValueMember returns the Unique id of this object
  ''' </summary>
  Public Overrides ReadOnly Property ValueMember() As String
    Get
      Return FieldNames.HarvestEventId
    End Get
  End Property


  Public Overrides ReadOnly Property DisplayMember As String
    Get
      Dim strMember As String = FieldNames.PlantingId
      Return strMember
    End Get
  End Property


  Public Overrides ReadOnly Property TableName() As String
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
  ''' ID contains the unique numeric id of this object which is generally represented
  ''' by the Id of the primary key of the table where this data is stored.
  ''' </summary>
  Public Overrides Property ID() As Object
    Get
      ' A null id reads as 0, which OpenRecord, DeleteRecord and the RecordData setter treat as
      ' "no record". Any other value is returned boxed, as stored in the row.
      If IsDBNull(mDataRow(FieldNames.HarvestEventId)) Then Return 0
      Return mDataRow(FieldNames.HarvestEventId)
    End Get
    Set(ByVal Value As Object)
      ' Nothing and DBNull both store DBNull, which the getter then reports as 0.
      If Value Is Nothing OrElse IsDBNull(Value) Then
        mDataRow(FieldNames.HarvestEventId) = DBNull.Value
      Else
        mDataRow(FieldNames.HarvestEventId) = Value
      End If
    End Set
  End Property


  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.HarvestEventDate), DisplayName("Date")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Date is required")> _
  Public Property HarvestEventDate() As DateTime
    Get
      ' The column value is converted to DateTime on return. mDataTableInit gives this column an
      ' EmptyDateValue default so that a new row has a convertible value.
      Return mDataRow(FieldNames.HarvestEventDate)
    End Get
    Set(ByVal Value As DateTime)
      mDataRow(FieldNames.HarvestEventDate) = Value
    End Set
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.NoOfCardsPrinted), DisplayName("No Of Cards Printed")> _
  <Required(ErrorMessage:="No Of Cards Printed is required")> _
  Public Property NoOfCardsPrinted() As Integer
    Get
      ' A new row holds 0 here from the column default. The value is written as DbType.Int32 on
      ' save.
      Return mDataRow(FieldNames.NoOfCardsPrinted)
    End Get
    Set(ByVal Value As Integer)
      mDataRow(FieldNames.NoOfCardsPrinted) = Value
    End Set
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.PlantingId), DisplayName("Planting")> _
  <Required(ErrorMessage:="Planting is required"), UIHint("DDLPlantings")> _
  <RadListFilter(True, 0)> Public Property PlantingId() As Integer
    Get
      ' PlantingId defaults to -1 in mDataTableInit, and the Planting property reads -1 as "no
      ' planting chosen".
      Return mDataRow(FieldNames.PlantingId)
    End Get
    Set(ByVal Value As Integer)
      mDataRow(FieldNames.PlantingId) = Value
    End Set
  End Property

  ''' <summary>
  ''' Caches the Planting opened for this record. It is built with this object's mSysArgs and
  ''' mDbTransaction, so its loads run inside the same transaction.
  ''' </summary>
  Dim _planting As Planting
  Public ReadOnly Property Planting() As Planting 'Because Planting may have been defined in the same schema as its parent object.
    Get
      ' On first access the cache is created and started as a new record before the id comparison
      ' below decides whether to load.
      If _planting Is Nothing Then
        _planting = New Planting(mSysArgs, mDbTransaction)
        _planting.AddNew()
      End If
      With _planting
        ' The record is reloaded only when the cached id differs from PlantingId. If the cache
        ' holds 5 and PlantingId is now 8, record 8 is opened. Further reads while PlantingId
        ' stays 8 reuse the cache without a query.
        If CInt(.ID) <> Me.PlantingId Then
          ' -1 is the column default for "no planting", so the cached object is reset to a blank
          ' new record instead of being opened.
          If Me.PlantingId = -1 Then
            .AddNew()
          Else
            'Is in the same schema so use openrecord function.
            Dim res As IMethodResult
            res = .OpenRecord(Me.PlantingId)
            ' On a failed open the cache is dropped before the exception is thrown, so the next
            ' read starts over rather than reusing a partly loaded object. The message joins the
            ' related class's words with the result's error text.
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
              _planting = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _planting
    End Get
  End Property
  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.ProductId), DisplayName("Product")> _
  <Required(ErrorMessage:="Product is required"), UIHint("DDLProducts")> _
  <RadListFilter(True, 0)> Public Property ProductId() As Integer
    Get
      Return mDataRow(FieldNames.ProductId)
    End Get
    Set(ByVal Value As Integer)
      mDataRow(FieldNames.ProductId) = Value
    End Set
  End Property

  ''' <summary>
  ''' Caches the Product for ProductId in the same way as the Planting cache, sharing this object's
  ''' transaction.
  ''' </summary>
  Dim _product As Product
  Public ReadOnly Property Product() As Product 'Because Product may have been defined in the same schema as its parent object.
    Get
      If _product Is Nothing Then
        _product = New Product(mSysArgs, mDbTransaction)
        _product.AddNew()
      End If
      With _product
        ' A cached id that matches ProductId returns the cache untouched. A changed id is
        ' reopened, and the default -1 resets the cache to a new blank record.
        If CInt(.ID) <> Me.ProductId Then
          If Me.ProductId = -1 Then
            .AddNew()
          Else
            'Is in the same schema so use openrecord function.
            Dim res As IMethodResult
            res = .OpenRecord(Me.ProductId)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared before the ApplicationException so that a later read retries
              ' the open.
              _product = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _product
    End Get
  End Property
  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.PalletTypeId), DisplayName("Pallet Type")> _
  <Required(ErrorMessage:="Pallet Type is required"), UIHint("DDLPalletTypes")> _
  <RadListFilter(True, 0)> Public Property PalletTypeId() As Integer
    Get
      Return mDataRow(FieldNames.PalletTypeId)
    End Get
    Set(ByVal Value As Integer)
      mDataRow(FieldNames.PalletTypeId) = Value
    End Set
  End Property

  ''' <summary>
  ''' Caches the PalletType for PalletTypeId, following the same load-on-change rules as Planting.
  ''' </summary>
  Dim _palletType As PalletType
  Public ReadOnly Property PalletType() As PalletType 'Because PalletType may have been defined in the same schema as its parent object.
    Get
      If _palletType Is Nothing Then
        _palletType = New PalletType(mSysArgs, mDbTransaction)
        _palletType.AddNew()
      End If
      With _palletType
        ' The comparison converts the cached ID with CInt. A cached object that is still a new
        ' record is reopened as soon as PalletTypeId holds a real id.
        If CInt(.ID) <> Me.PalletTypeId Then
          If Me.PalletTypeId = -1 Then
            .AddNew()
          Else
            'Is in the same schema so use openrecord function.
            Dim res As IMethodResult
            res = .OpenRecord(Me.PalletTypeId)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The failed lookup clears the cache and reports the provider or database message
              ' through an ApplicationException.
              _palletType = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _palletType
    End Get
  End Property
  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.FacilityId), DisplayName("Facility")> _
  <Required(ErrorMessage:="Facility is required"), UIHint("DDLFacilitys")> _
  <RadListFilter(True, 0)> Public Property FacilityId() As Integer
    Get
      Return mDataRow(FieldNames.FacilityId)
    End Get
    Set(ByVal Value As Integer)
      mDataRow(FieldNames.FacilityId) = Value
    End Set
  End Property

  ''' <summary>
  ''' Caches the Facility for FacilityId. Reading this property inside a transaction opens the
  ''' facility within that same transaction.
  ''' </summary>
  Dim _facility As Facility
  Public ReadOnly Property Facility() As Facility 'Because Facility may have been defined in the same schema as its parent object.
    Get
      If _facility Is Nothing Then
        _facility = New Facility(mSysArgs, mDbTransaction)
        _facility.AddNew()
      End If
      With _facility
        ' The Facility is reloaded only when FacilityId changed since the last read; -1 produces a
        ' blank new Facility.
        If CInt(.ID) <> Me.FacilityId Then
          If Me.FacilityId = -1 Then
            .AddNew()
          Else
            'Is in the same schema so use openrecord function.
            Dim res As IMethodResult
            res = .OpenRecord(Me.FacilityId)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
              ' The cache is cleared so that the next access opens the record again rather than
              ' returning stale data.
              _facility = Nothing
              Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
            End If
          End If
        End If
      End With

      Return _facility
    End Get
  End Property
  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.DeletedDate), DisplayName("Deleted Date")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public Property DeletedDate() As DateTime
    Get
      ' The value read back is EmptyDateValue for a live record. Any other date is the time the
      ' record was marked deleted.
      Return mDataRow(FieldNames.DeletedDate)
    End Get
    Set(ByVal Value As DateTime)
      ' Nothing for a DateTime is DateTime.MinValue. It is normalised to EmptyDateValue so that
      ' the deleted test below and the saved column use one marker for "not deleted".
      If Value = Nothing Then Value = Constants.EmptyDateValue
      ' RecordIsDeleted follows the column: any value other than EmptyDateValue marks the record
      ' deleted, and clearing the date reactivates it.
      RecordIsDeleted = (Value <> Constants.EmptyDateValue)
      mDataRow(FieldNames.DeletedDate) = Value
    End Set
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.CreatedDateTime), DisplayName("Created Date Time")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
  Public ReadOnly Property CreatedDateTime() As DateTime
    Get
      ' The column has no default, so a row that never went through AddNew can hold DBNull; that
      ' reads as Nothing (DateTime.MinValue). With no setter, the value changes only through
      ' AddNew or by loading a stored row.
      If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
      Return mDataRow(FieldNames.CreatedDateTime)
    End Get
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.ConcurTimeStamp), DisplayName("Concur Time Stamp"),
UIHint("HiddenInput")>
  Public Overrides Property ConcurTimeStamp() As Byte()
    Get
      ' A new record has no stamp until its insert returns one, so this returns Nothing until
      ' then.
      If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
      Return mDataRow(FieldNames.ConcurTimeStamp)
    End Get
    Set(ByVal Value() As Byte)
      ' After each local save, SaveRecord overwrites this with the stamp the database returned.
      ' The next update's WHERE clause needs that exact value.
      mDataRow(FieldNames.ConcurTimeStamp) = Value
    End Set
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.PickDateStart), DisplayName("Pick Date Start")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Pick Date Start is required")> _
  Public Property PickDateStart() As DateTime
    Get
      ' Compared with PickDateEnd in ValidateRecord only when the UseScaleRebates registry flag is
      ' on.
      Return mDataRow(FieldNames.PickDateStart)
    End Get
    Set(ByVal Value As DateTime)
      mDataRow(FieldNames.PickDateStart) = Value
    End Set
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.PickDateEnd), DisplayName("Pick Date End")> _
  <DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Pick Date End is required")> _
  Public Property PickDateEnd() As DateTime
    Get
      ' An end date equal to the start date passes validation. Only an end date earlier than the
      ' start is rejected, and only under UseScaleRebates.
      Return mDataRow(FieldNames.PickDateEnd)
    End Get
    Set(ByVal Value As DateTime)
      mDataRow(FieldNames.PickDateEnd) = Value
    End Set
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.HarvestEventCode), DisplayName("Code")> _
  <Required(ErrorMessage:="Code is required")> _
  Public Property HarvestEventCode() As Integer
    Get
      ' Reads the column through DISPLAY_FIELDNAME. The value comes back as Integer, and 0 means
      ' "no code" to ValidateRecord.
      Return mDataRow(DISPLAY_FIELDNAME)
    End Get
    Set(ByVal Value As Integer)
      mDataRow(DISPLAY_FIELDNAME) = Value
    End Set
  End Property

  <RadPropertyKey("[dbo].[HarvestEvent]", FieldNames.BinCardComment), DisplayName("Bin Card Comment")> _
  <DataType(DataType.MultilineText)> _
  <Required(ErrorMessage:="Bin Card Comment is required")> _
  Public Property BinCardComment() As String
    Get
      Return mDataRow(FieldNames.BinCardComment)
    End Get
    Set(ByVal Value As String)
      ' Leading and trailing spaces are removed before storing. VB's Trim turns Nothing into an
      ' empty string, so the column never receives Nothing from this setter.
      mDataRow(FieldNames.BinCardComment) = Trim(Value)
    End Set
  End Property

  Public Overrides Sub AddNew()
    ' Marks the object new and zeroes OldId, so the next SaveRecord inserts and no update or
    ' timestamp check targets a previously loaded id.
    mbIsNew = True
    OldId = 0
    RecordIsDeleted = False
    ' The old row is replaced, so any unsaved values and the previous id are discarded.
    mDataRow = CreateDataRow()
    ' Initialize CreatedDateTime field with current date and time. 
    mDataRow(FieldNames.CreatedDateTime) = Date.Now

    'Initialize Deleted Date as a "Empty/Nothing" date value.
    mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

  End Sub

  Public Overrides Sub Clone()
    ' Clone keeps every field value of the current row but zeroes the id and OldId and marks the
    ' object new, so the next SaveRecord inserts a copy. The copied ConcurTimeStamp is not sent on
    ' insert, because that parameter is output-only there.
    mbIsNew = True
    OldId = 0
    mDataRow(FieldNames.HarvestEventId) = 0
  End Sub

  Public Overloads Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
    ' Passes the filters to the base check unchanged. The overload below feeds this one.
    Return MyBase.RecordExists(filterArgs)
  End Function

  ' Test to see if a record with this value exists.
  Public Overloads Overrides Function RecordExists(ByVal value As Object) As Boolean
    ' DBNull returns False without a query. Other values are converted with CInt and looked up by
    ' id through the filter overload.
    If IsDBNull(value) Then
      Return False
    Else
      Dim filterArgs As New FilterArguments()
      With filterArgs
        .ClearFilterParameters()
        .ID = CInt(value)
      End With
      Return RecordExists(filterArgs)
    End If
  End Function

  Public Overloads Overrides Sub InitDataRow(ByRef dataRow As DataRow)
    ' Create an object instance with a empty DataTable and then copy the structure from the DataRow passed
    ' into a newly created DataTable to avoid an Argument Exception.
    Dim emptyObject As New HarvestEvent(mSysArgs, mDbTransaction)
    ' The new row is taken from a fresh object's table so it has this class's column layout. The
    ' base InitDataRow then copies the columns named in FieldNames.ToArray from the passed row
    ' into it.
    Dim myDataRow As DataRow = emptyObject.mDataTable.NewRow
    InitDataRow(dataRow, myDataRow, FieldNames.ToArray)
  End Sub

  Public Function GetIdByCode(ByVal value As String) As Integer
    ' Narrows the base generic lookup to Integer, the type of HarvestEventId.
    Return MyBase.GetIdByCode(Of Integer)(value)
  End Function

  Public Overrides Function GetFieldNames() As String()
    Return FieldNames.ToArray()
  End Function

  ' Fills the DataRow based on the value of the primary key(Id). False is returned if the record is not found.
  Public Overrides Function OpenRecord(value As Object) As IMethodResult
    ' An id that converts to 0, including Nothing (CInt(Nothing) is 0), gives an Error result
    ' without touching the database.
    If CInt(value) = 0 Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")
    End If
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      ' The id filter is set after ClearFilterParameters, and the base opens whatever row matches
      ' it into mDataRow.
      .ID = CInt(value)
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IMethodResult
    Return MyBase.OpenRecordByFilterArguments(filterArgs)
  End Function

  ' Finds a record based on its unique key field(s) and sets the record to current.
  Public Function OpenRecordByHarvestEventCode(harvestEventCode As Integer) As IMethodResult
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      ' Opens by exact code instead of by id. The Planting, Product and other caches are then
      ' compared against the ids of the newly loaded row on their next read.
      .HarvestEventCode("=") = harvestEventCode
    End With
    Return OpenRecordByFilterArguments(filterArgs)
  End Function

  ' Checks to see if a record with the field value(s) exists and returns True if it does exist.
  Public Function RecordExistsForHarvestEventCode(harvestEventCode As Integer) As Boolean
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      .HarvestEventCode("=") = harvestEventCode
    End With
    ' Uses the same code filter as OpenRecordByHarvestEventCode but only asks whether a match
    ' exists, leaving the current row untouched.
    Return RecordExists(filterArgs)
  End Function

  Public Overloads Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
    Return MyBase.SaveRecord()
  End Function

  Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim result As Torvovia.Interfaces.IMethodResult
    Dim res As New MethodResult
    Dim softAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
    ' The Add or Edit action is fixed before saving, because mbIsNew is cleared on success while
    ' the broadcast and the audit still need the original kind.
    If mbIsNew Then
      softAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Add
    Else
      softAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Edit
    End If

    ' These client types hand the whole save to DalvaVanProvider. No local validation, timestamp
    ' check or audit runs in this branch.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        ' This implementation is only suitable when SysArg.AllowDirectDatabaseUpdates = FALSE otherwise
        ' the record will be saved twice.
        res = New MethodResult()
        ' The provider performs the whole save. On success an event is broadcast when asked and
        ' Success is returned. On failure the result is CouldNotSaveRecord, with whatever text the
        ' provider wrote into ErrorMessage.
        If mSysArgs.DalvaVanProvider.SaveRecordData(Me, res.ErrorMessage) Then
          If broadCastEvents Then Broadcast(softAction, ID)
          res.Result = IMethodResult.MethodResultStatus.Success
        Else
          res.Result = IMethodResult.MethodResultStatus.CouldNotSaveRecord
        End If
        result = res


      Case Else
        ' Reset at the start so that ReOpenRequired is True after this call only when this save
        ' hit a concurrency miss.
        ReOpenRequired = False
        ' Field rules run first and database rules then add to the same list, so every problem is
        ' reported together. Any error stops the save before SQL is built.
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
          result = New MethodResult(errors)
        ElseIf Not HasChanges Then
          result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        Else
          Try
            Dim myDbCommand As DbCommand  'Database Command object.

            ' SaveRecordDbCommandCreate picks insert or update from mbIsNew and attaches every
            ' parameter the SQL expects.
            myDbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew) ' Returns specific update or insert instance. 

            ' Zero affected rows means the update's WHERE on id and stamp matched nothing, for
            ' example because another user saved the row after it was loaded. ReOpenRequired tells
            ' the caller to reload. The early Return skips the id and stamp copy, the audit and
            ' AcceptChanges.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
              ReOpenRequired = True
              Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            ' On insert the new identity comes back in the ReturnId output parameter and becomes
            ' this row's id before OldId is set from it below.
            If mbIsNew Then mDataRow(FieldNames.HarvestEventId) = CInt(mDb.GetParameterValue(myDbCommand, "ReturnId"))

            ' The fresh stamp returned by either command is copied into the row so that the next
            ' update and IsTimeStampCurrent compare against the stored value.
            If "ConcurTimeStamp".Length > 0 Then _
                  mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")

            ' The audit is written with the Add or Edit action chosen at the top, after the id of
            ' a new record is known.
            SaveRecordAudit(softAction)

            ' Accept the DataRow in its new state.
            mDataRow.AcceptChanges()
            ' Broadcast happens only after AcceptChanges, so the saved id and values are already
            ' in place.
            If broadCastEvents Then Broadcast(softAction, ID)
            ' OldId now holds the saved id, so later updates, whose WhereId is OldId, and
            ' timestamp checks target this row. Clearing mbIsNew makes the next save an update.
            OldId = ID
            mbIsNew = False
            res.Result = IMethodResult.MethodResultStatus.Success

          Catch ex As Exception
            ' Any exception thrown while executing becomes an error result carrying the exception
            ' instead of propagating to the caller.
            res = New MethodResult("Error Saving Harvest Event", ex)
          End Try
          result = res
        End If
    End Select
    Return result
  End Function

  Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
    Select Case mSysArgs.ClientType
      ' Remote client types pass the whole checked-list save to the provider and return its
      ' outcome; nothing below runs for them.
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        Dim res As New MethodResult()
        If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, res.ErrorMessage) Then
          res.Result = IMethodResult.MethodResultStatus.Success
        Else
          res.Result = IMethodResult.MethodResultStatus.CouldNotSaveRecord
        End If
        Return res
    End Select
    Dim parentPrimaryId As Integer = CInt(parentId)
    Dim args As New FilterArguments
    With args
      For i As Integer = 0 To checkedValues.Length - 1
        Dim primaryId As Integer = CInt(checkedValues(i))
        .ClearFilterParameters()

        If Not RecordExists(args) Then
          AddNew()
          Dim mr As IMethodResult = Me.SaveRecord(False)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mr
          End If
        End If
      Next


      For i As Integer = 0 To unCheckedValues.Length - 1
        Dim primaryId As Integer = CInt(unCheckedValues(i))
        .ClearFilterParameters()
        ' Each unchecked id that still exists is deleted by id with EnforceDelete set,
        ' broadcasting off and warnings ignored. The first failure is returned at once, and
        ' deletes already made in this call remain.
        .Id = primaryId
        If RecordExists(args) Then
          EnforceDelete = True
          Dim mr As IMethodResult = Me.DeleteRecordsByFilterArguments(args, False, True)
          If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            Return mr
          End If
        End If
      Next
    End With
    ' Success is reached only after both loops have finished without returning a failed result.
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function

  Public Overrides ReadOnly Property HasChanges() As Boolean
    Get
      Return MyBase.HasChanges
    End Get
  End Property

  Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
    ' myDBCommand:  string which will be used to update or insert a record into the database.
    ' Parameters myDBCommand Are bounded here.
    ' Finally the BounDCommand isReturned
    Dim myDbCommand As DbCommand

    ' The command type follows mbIsNew, while bIsInsert only steers the timestamp parameter's
    ' direction. SaveRecord passes mbIsNew for both, so the two agree on that path.
    If mbIsNew Then
      myDbCommand = CreateInsertDbCommand(myDb)
    Else
      myDbCommand = CreateUpdateDbCommand(myDb)
    End If

    ' Parameters are attached after the SQL is built. Their names match the @-placeholders of
    ' either statement.
    SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
    Return myDbCommand
  End Function

  '   This SQL works for SQL Server. If SQL syntax is different for other database systems then
  '   override this function to provide the correct variation.
  Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim strSQL As New StringBuilder

    ' The insert names eleven columns. HarvestEventId, CreatedDateTime and ConcurTimeStamp are
    ' left out, so the table supplies their stored values.
    strSQL.Append("INSERT INTO [dbo].[HarvestEvent](")
    ' Add the insert fields from table definition here.
    strSQL.Append(FieldNames.HarvestEventDate)
    strSQL.Append(", " & FieldNames.NoOfCardsPrinted)
    strSQL.Append(", " & FieldNames.PlantingId)
    strSQL.Append(", " & FieldNames.ProductId)
    strSQL.Append(", " & FieldNames.PalletTypeId)
    strSQL.Append(", " & FieldNames.FacilityId)
    strSQL.Append(", " & FieldNames.DeletedDate)
    strSQL.Append(", " & FieldNames.PickDateStart)
    strSQL.Append(", " & FieldNames.PickDateEnd)
    strSQL.Append(", " & FieldNames.HarvestEventCode)
    strSQL.Append(", " & FieldNames.BinCardComment)
    strSQL.Append(") VALUES(")
    ' Add the insert values from table definition here.
    strSQL.Append(" @" & FieldNames.HarvestEventDate)
    strSQL.Append(", @" & FieldNames.NoOfCardsPrinted)
    strSQL.Append(", @" & FieldNames.PlantingId)
    strSQL.Append(", @" & FieldNames.ProductId)
    strSQL.Append(", @" & FieldNames.PalletTypeId)
    strSQL.Append(", @" & FieldNames.FacilityId)
    strSQL.Append(", @" & FieldNames.DeletedDate)
    strSQL.Append(", @" & FieldNames.PickDateStart)
    strSQL.Append(", @" & FieldNames.PickDateEnd)
    strSQL.Append(", @" & FieldNames.HarvestEventCode)
    strSQL.Append(", @" & FieldNames.BinCardComment)
    ' The same batch reads back SCOPE_IDENTITY into @ReturnId and the new row's stamp into
    ' @ConcurTimeStamp. Both are generated by the database and are copied into the row by
    ' SaveRecord.
    strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HarvestEvent] WHERE HarvestEventId= SCOPE_IDENTITY()")

    Return myDb.GetSqlStringCommand(strSQL.ToString)
  End Function

  Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
    Dim strSQL As New StringBuilder
    Dim result As DbCommand
    strSQL.Append("UPDATE [dbo].[HarvestEvent] SET ")
    ' The SET list comes from the base SaveRecordUpdateSQLGet.
    strSQL.Append(SaveRecordUpdateSQLGet())
    ' The WHERE clause requires both the id and the stamp held since loading. A stale stamp
    ' therefore updates zero rows, which SaveRecord reports as ConcurrencyError.
    strSQL.Append(" WHERE HarvestEventId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
    ' The second statement returns the stamp the update produced and echoes WhereId into
    ' @ReturnId, so both command kinds fill the same output parameters.
    strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HarvestEvent] WHERE HarvestEventId=@WhereId")

    result = myDb.GetSqlStringCommand(strSQL.ToString)
    ' WhereId is bound to OldId, the id set when the record was loaded or last saved. If the
    ' record was loaded with id 17, the update targets row 17.
    myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
    Return result
  End Function

  Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
    ' Parameter names must match the field names in the database.
    myDb.AddInParameter(myDbCommand, FieldNames.HarvestEventDate, DbType.DateTime, HarvestEventDate)
    myDb.AddInParameter(myDbCommand, FieldNames.NoOfCardsPrinted, DbType.Int32, NoOfCardsPrinted)
    myDb.AddInParameter(myDbCommand, FieldNames.PlantingId, DbType.Int32, PlantingId)
    myDb.AddInParameter(myDbCommand, FieldNames.ProductId, DbType.Int32, ProductId)
    myDb.AddInParameter(myDbCommand, FieldNames.PalletTypeId, DbType.Int32, PalletTypeId)
    myDb.AddInParameter(myDbCommand, FieldNames.FacilityId, DbType.Int32, FacilityId)
    myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
    '' Dont save CreatedDateTime field only write when a record is created.
    myDb.AddInParameter(myDbCommand, FieldNames.PickDateStart, DbType.DateTime, PickDateStart)
    myDb.AddInParameter(myDbCommand, FieldNames.PickDateEnd, DbType.DateTime, PickDateEnd)
    myDb.AddInParameter(myDbCommand, FieldNames.HarvestEventCode, DbType.Int32, HarvestEventCode)
    myDb.AddInParameter(myDbCommand, FieldNames.BinCardComment, DbType.String, BinCardComment)

    ' The cast assumes the Database produces SqlClient commands; any other command type throws
    ' InvalidCastException here.
    Dim parm As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

    If bIsInsert Then
      ' On insert the stamp is output only, because a new row has no stamp until the database
      ' creates one.
      parm.Direction = ParameterDirection.Output
    Else
      ' On update the stamp travels both ways: the loaded value feeds the WHERE clause and the new
      ' value comes back.
      parm.Direction = ParameterDirection.InputOutput
      parm.Value = ConcurTimeStamp
    End If

    ' Both statements fill ReturnId. SaveRecord reads it only for an insert.
    myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

  End Sub

  Public Overrides Function IsTimeStampCurrent() As Boolean
    If "ConcurTimeStamp".Length = 0 Then Return True
    Dim filterArgs As New FilterArguments()
    With filterArgs
      .ClearFilterParameters()
      ' Asks whether the row stored under OldId still carries the stamp held here.
      ' ValidateRecordUsingDatabase runs this before every local save; a new record has OldId 0.
      .ID = CInt(OldId)
      .ConcurTimeStamp = ConcurTimeStamp
    End With
    Return IsTimeStampCurrent(filterArgs)
  End Function

  Public Overloads Overrides Function DeleteRecord(ByVal value As Object, _
                                          ByVal broadCastEvents As Boolean, _
                                          ByVal ignoreWarnings As Boolean) As IMethodResult
    ' Deletes the record which the Id has been previously set to.

    If value.Equals(0) Then
      ' Id 0 is refused before any provider call or query.
      Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " record where HarvestEventId has not been specified.")
    End If

    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        Dim returnMr As New MethodResult()
        ' Remote client types pass ignoreWarnings and EnforceDelete to the provider. A failed
        ' remote delete is reported as CouldNotSaveRecord.
        If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, returnMr.ErrorMessage) Then
          If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
          returnMr.Result = IMethodResult.MethodResultStatus.Success
        Else
          returnMr.Result = IMethodResult.MethodResultStatus.CouldNotSaveRecord
        End If
        Return returnMr
    End Select
    Try
      Dim mr As IMethodResult
      ' The record is loaded into this object first, so this object's current row is replaced by
      ' the one being deleted. A failed open is returned unchanged.
      mr = Me.OpenRecord(value)
      If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

      ' A record whose DeletedDate is earlier than the server's current date is treated as already
      ' deleted and returns Success without changes. If DeletedDate is the previous day, nothing
      ' happens unless EnforceDelete is set.
      If DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
      End If

      ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, so only its
      ' errors, such as child rows still referencing this id, stop the delete.
      mr = DeleteRecordOK(value, True)
      If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

      ' Children are handled before the row itself. A failure returns before the delete command
      ' runs.
      mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
      If mr.Result <> IMethodResult.MethodResultStatus.Success Then Return mr

      Dim filterArgs As New FilterArguments
      With filterArgs
        .ClearFilterParameters()
        .ID = CInt(value)
      End With

      ' The delete command comes from the base CreateDeleteDbCommand, built from the id filter,
      ' and is disposed by Using after it runs.
      Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
        ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
      End Using

      ' The flag, the audit and the broadcast follow only after the delete command ran without an
      ' exception.
      RecordIsDeleted = True


      DeleteRecordAudit()


      If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, value)
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch dbEx As System.Data.SqlClient.SqlException
      ' 547 is SQL Server's constraint-conflict error number. That case gets a message formatted
      ' by CoreApplication; other SQL errors keep their own text.
      If dbEx.Number = 547 Then
        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(dbEx.Message), dbEx)
      Else
        Return New MethodResult("Error Deleting 'Harvest Event' Record: " & dbEx.Message, dbEx)
      End If
    Catch ex As Exception
      ' An unrecoverable error has occurred.
      ' Throwing back the execption is a simple way of generating and error message.
      Return New MethodResult("Error Deleting 'Harvest Event' Record: " & ex.Message, ex)
    End Try

  End Function

  Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
    ' Hands the ids to the base overload together with a new HarvestEvent, which is created from
    ' mSysArgs only, without this object's transaction.
    Return Me.DeleteRecordsByIds(New HarvestEvent(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
  End Function

  Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As New FilterArguments
    ' Passes a fresh FilterArguments carrying only its constructor's default DeletedDate
    ' parameter, with broadcasting off and warnings not ignored.
    Return DeleteRecordsByFilterArguments(filterArgs, False, False)
  End Function

  ' This function should be overloaded to delete all the child records etc
  Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
    Try

      ' No child tables are deleted here. DeleteRecord relies on DeleteRecordOK's child counts to
      ' block deletes that would leave references.
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    Catch dbEx As System.Data.SqlClient.SqlException
      ' Catch any database specific execptions.
      Return New MethodResult("Error deleting child records for Harvest Event", dbEx)
    Catch ex As Exception
      ' Unexpected error.
      Return New MethodResult("Error deleting child records for Harvest Event", ex)
    End Try
  End Function

  Private Function GetDeleteFilterArguments() As FilterArguments
    Dim filterArgs As New FilterArguments
    ' When EnforceDelete is set, ClearFilterParameters runs on the new arguments before the caller
    ' adds its foreign-key filter. Otherwise the arguments keep what their constructor added.
    If EnforceDelete Then
      filterArgs.ClearFilterParameters()
    End If
    Return filterArgs
  End Function
  ' Deletes records used in a foreign key relationship to PlantingId
  Public Function DeleteRecordsByPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    ' Deletes every record matching the planting id. Broadcasting and warnings follow the caller's
    ' flags.
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    filterArgs.PlantingId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ' Deletes records used in a foreign key relationship to ProductId
  Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    ' The ProductId equality filter is added to the shared delete arguments from
    ' GetDeleteFilterArguments.
    filterArgs.ProductId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ' Deletes records used in a foreign key relationship to PalletTypeId
  Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    ' Deletes by PalletTypeId; records with another pallet type are left alone.
    filterArgs.PalletTypeId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function
  ' Deletes records used in a foreign key relationship to FacilityId
  Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
    Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
    ' Deletes by FacilityId through the same filtered base delete as the other three foreign-key
    ' methods.
    filterArgs.FacilityId("=") = value
    Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
  End Function

  Public Overrides Sub ReActivateRecord(value As Object)
    ' If the Table's policy is to never deleted so DeletedDate field then do nothing.
    If "DeletedDate".Length = 0 Then Return
    ' A separate object does the reactivation, so this object's own row and state are left as they
    ' were.
    Dim obj As New HarvestEvent(mSysArgs, mDbTransaction)
    Dim mr As IMethodResult = obj.OpenRecord(value)
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)

    ' The cut-off is taken before the date is cleared, one minute earlier than the stored deletion
    ' time. A record deleted at 14:05 gives 14:04 for ReActivateChildRecords.
    Dim originalDeletedDate As DateTime = obj.DeletedDate.AddMinutes(-1)
    ' Assigning through the property also clears RecordIsDeleted. The save and any failure are
    ' reported by exception rather than by result.
    obj.DeletedDate = Constants.EmptyDateValue
    mr = obj.SaveRecord()
    If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
    ReActivateChildRecords(value, originalDeletedDate)
  End Sub
  ' For specific Work: Reactivate any child records which may be needed and which were deleted as a result
  ' of deleting this record.
  ' The child records to be reactivated are identified by the same Deleted Date.

  Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As DateTime)

  End Sub

  ' Added Where args
  Private Function HarvestEvents(filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of HarvestEvent)
    ' Always runs SQL directly, whatever the client type, and builds one full object per returned
    ' row.
    Dim lstHarvestEvents As New List(Of HarvestEvent)
    Dim datTable As DataTable
    Dim data As HarvestEvent
    ' The column list is the same as FieldNames.OpenRecordSelect, so OpenRecordByDataRow finds
    ' every column it expects.
    Dim strSQL As String = "SELECT  HarvestEventId, HarvestEventDate, NoOfCardsPrinted, PlantingId, ProductId, PalletTypeId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PickDateStart, PickDateEnd, HarvestEventCode, BinCardComment FROM [dbo].[HarvestEvent]"
    Dim orderBy As String = String.Empty
    ' No ORDER BY is supplied, so rows come back in whatever order the database returns them.
    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, orderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As DataRow In datTable.Rows
      data = New HarvestEvent(mSysArgs, mDbTransaction)
      ' Each object shares this object's transaction and is filled straight from its row without a
      ' further query.
      data.OpenRecordByDataRow(row)
      lstHarvestEvents.Add(data)
    Next

    ' The list is copied to an array and wrapped as IQueryable, so any LINQ applied afterwards
    ' runs in memory, not in SQL.
    Return lstHarvestEvents.ToArray.AsQueryable
  End Function
  ' Returns a IQueryable containing a collection of HarvestEvent
  Public Function HarvestEvents() As System.Linq.IQueryable(Of HarvestEvent)
    ' A new FilterArguments carries the default DeletedDate parameter added by its constructor.
    Return HarvestEvents(New FilterArguments())
  End Function

  ' Returns a DataTable containing the list of HarvestEvent.
  Public Overrides Function ListAsDataTable() As System.Data.DataTable
    ' The parameterless version passes a fresh FilterArguments with its default DeletedDate
    ' parameter.
    Return ListAsDataTable(New FilterArguments())
  End Function

  Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        ' Remote client types return the provider's table. The SQL below runs only for local
        ' client types.
        Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
    End Select

    Dim strSQL, strSQLOrderBy, strSQLGroupBy, strSQLWhere As String
    ' Only an empty OptionalStringArgument is supported. Any other value throws SystemException
    ' before SQL is built.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSQL = LIST_SQL
        strSQLOrderBy = LIST_SQL_ORDER_BY
        strSQLGroupBy = ""
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE text is built from the filter parameters, and CreateCommand receives the same
    ' arguments to bind their values.
    strSQLWhere = CreateWhereFromArrayList(filterArgs)

    Using myDbCommand As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strSQLWhere, strSQLOrderBy, strSQLGroupBy)
      Return ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
    End Using

  End Function

  Public Overrides Function FetchListForComboControl() As DataTable

    ' Delegates to the filtered combo query with a fresh FilterArguments.
    Return FetchListForComboControl(New FilterArguments)
  End Function

  Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
    ' Expects a DataTable built specifically for this implementation method.
    ' Tests to see if the DisplayField column is unique in this table.
    Dim uniqueFieldNames() As String = {DISPLAY_FIELDNAME}
    ' The code column is mapped through GetMappedFieldNames so that the uniqueness test uses the
    ' column name in the passed table.
    uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)

    Return IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
    ' Dataset calling rootine
    ' Pass a filter argument object which may or may not have list_sql configured.
    Dim strOrderBy As String = String.Empty
    Return FetchList(filterArgs, strOrderBy)
  End Function

  Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
    ' Dataset calling rootine
    ' FetchList is basically one of combo control routine that is typically used by user interface
    ' controls.
    ' Method is used to create an SQL select statement using FilterArguments.AsArray() function retrieve the SQL parameters
    ' then execute the select statement and return data to either ComboControl or be loaded
    '

    If filterArgs Is Nothing Then filterArgs = New FilterArguments
    Dim strSql, strSqlGroupBy As String
    ' A Nothing filter has already been replaced by a fresh one above. Only an empty
    ' OptionalStringArgument gets a query; other values throw SystemException.
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strSql = "SELECT [dbo].[HarvestEvent].HarvestEventId AS [ID], [dbo].[HarvestEvent].HarvestEventDate AS [Date], [dbo].[HarvestEvent].NoOfCardsPrinted AS [No Of Cards Printed], [dbo].[Planting].PlantingId, [dbo].[Planting].Comments AS [Planting], [dbo].[Product].ProductId, [dbo].[Product].ProductDescription AS [Product], [dbo].[PalletType].PalletTypeID, [dbo].[PalletType].PalletTypeDescription AS [Pallet Type], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[HarvestEvent].DeletedDate AS [Deleted Date], [dbo].[HarvestEvent].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[HarvestEvent].PickDateStart AS [Pick Date Start], [dbo].[HarvestEvent].PickDateEnd AS [Pick Date End], [dbo].[HarvestEvent].HarvestEventCode AS [Code], [dbo].[HarvestEvent].BinCardComment AS [Bin Card Comment] FROM [dbo].[HarvestEvent]  INNER JOIN dbo.[Planting] ON [dbo].[HarvestEvent].[PlantingId] = dbo.[Planting].[PlantingId] INNER JOIN dbo.[Product] ON [dbo].[HarvestEvent].[ProductId] = dbo.[Product].[ProductId] INNER JOIN dbo.[PalletType] ON [dbo].[HarvestEvent].[PalletTypeId] = dbo.[PalletType].[PalletTypeID] INNER JOIN dbo.[Facility] ON [dbo].[HarvestEvent].[FacilityId] = dbo.[Facility].[FacilityId]"
        strSqlGroupBy = ""

        ' This query joins HarvestEvent to Planting, Product, PalletType, Facility,
        ' SupplierModule, Supplier and Season with inner joins. An event lacking a match in any of
        ' them is not listed.
        strSql = "SELECT HarvestEvent.HarvestEventId AS ID, HarvestEvent.HarvestEventDate AS Date, HarvestEvent.HarvestEventCode AS Code, Planting.PlantingId, Supplier.SupplierCode  AS [Supplier Code], Supplier.SupplierDescription  AS Supplier, SupplierModule.SupplierModuleCode  AS [Supplier Module Code], SupplierModule.SupplierModuleDescription  AS [Supplier Module], Planting.PlantingCode AS Planting, Product.ProductId, Product.ProductDescription AS Product, PalletType.PalletTypeID, PalletType.PalletTypeDescription AS [Pallet Type], Facility.FacilityId, Facility.FacilityDescription AS Facility, HarvestEvent.NoOfCardsPrinted AS [No Of Cards Printed], HarvestEvent.BinCardComment AS [Bin Card Comment], HarvestEvent.DeletedDate AS [Deleted Date], HarvestEvent.ConcurTimeStamp AS [Concur Time Stamp], HarvestEvent.PickDateStart AS [Pick Date Start], HarvestEvent.PickDateEnd AS [Pick Date End], Season.SeasonId, Season.SeasonCode AS [Season] FROM HarvestEvent INNER JOIN Planting ON HarvestEvent.PlantingId = Planting.PlantingId INNER JOIN Product ON HarvestEvent.ProductId = Product.ProductId INNER JOIN PalletType ON HarvestEvent.PalletTypeId = PalletType.PalletTypeID INNER JOIN Facility ON HarvestEvent.FacilityId = Facility.FacilityId INNER JOIN SupplierModule ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId INNER JOIN Supplier ON SupplierModule.SupplierId = Supplier.SupplierId INNER JOIN Season ON Planting.SeasonId = dbo.Season.SeasonId"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select
    ' The WHERE text is built from the same filter arguments that FetchList then uses.
    Dim strSqlWhere As String = CreateWhereFromArrayList(filterArgs)
    Return FetchList(filterArgs, strSql, strSqlWhere, orderBySql, strSqlGroupBy)
  End Function

  Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        ' Remote client types pass the fetch name to the provider. Locally no fetch name is
        ' recognised, so every local call throws SystemException naming the fetch and the type.
        Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
    End Select
    Select Case fetchName
      Case Else
        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        ' Remote clients hand the operation to the provider. Locally every method name fails with
        ' errmsg set and False returned.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
    End Select
    Select Case methodName
      Case Else
        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        ' The DataSet overload behaves the same way: the provider handles remote client types, and
        ' locally every fetch name gives False with a message.
        Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
    End Select
    Select Case fetchName
      Case Else
        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        Return False
    End Select
  End Function

  Public Function ListAsHarvestEvents() As List(Of HarvestEvent)
    ' Passes no filter at all, unlike HarvestEvents(), which passes a new FilterArguments with its
    ' default DeletedDate parameter.
    Return ListAsHarvestEvents(CType(Nothing, Torvovia.Interfaces.IFilterArguments))
  End Function

  Private Function ListAsHarvestEvents(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of HarvestEvent)
    Dim lstHarvestEvents As New List(Of HarvestEvent)
    Dim datTable As DataTable
    Dim data As HarvestEvent
    ' Uses the same full column list and row-by-row loading as HarvestEvents, but returns the List
    ' directly.
    Dim strSQL As String = "SELECT  HarvestEventId, HarvestEventDate, NoOfCardsPrinted, PlantingId, ProductId, PalletTypeId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PickDateStart, PickDateEnd, HarvestEventCode, BinCardComment FROM [dbo].[HarvestEvent]"
    Dim orderBy As String = String.Empty
    ' Runs SQL locally for every client type; no provider call is made here.
    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, orderBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using

    For Each row As DataRow In datTable.Rows
      data = New HarvestEvent(mSysArgs, mDbTransaction)
      data.OpenRecordByDataRow(row)
      lstHarvestEvents.Add(data)
    Next

    ' Each element is a separate HarvestEvent that shares this object's transaction.
    Return lstHarvestEvents
  End Function

  ''' <summary>
  ''' Each By method pairs a DeletedDate "&gt;=" cut-off with a foreign-key equality.
  ''' HarvestEventsByPlantingId(12, d) lists events with PlantingId = 12 and DeletedDate on or after
  ''' d.
  ''' </summary>
  Public Function HarvestEventsByPlantingId(value As Integer, deletedDate As DateTime) As IQueryable(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PlantingId("=") = value
    Return HarvestEvents(args)
  End Function

  ''' <summary>
  ''' Goes through ListAsDataTable, so remote client types get the provider's table for these
  ''' filters and local ones get the short list SQL.
  ''' </summary>
  Public Function ListAsDataTableByPlantingId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PlantingId("=") = value
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Goes through the private ListAsHarvestEvents, which always runs SQL locally and returns full
  ''' objects.
  ''' </summary>
  Public Function ListAsHarvestEventsByPlantingId(value As Integer, deletedDate As DateTime) As List(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PlantingId("=") = value
    Return ListAsHarvestEvents(args)
  End Function

  ''' <summary>
  ''' Returns the combo list of date and planting comments, restricted to one planting and the
  ''' DeletedDate cut-off.
  ''' </summary>
  Public Function FetchListForComboControlByPlantingId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PlantingId("=") = value
    Return FetchListForComboControl(args)
  End Function
  ''' <summary>
  ''' The Product variants follow the same pattern with ProductId in place of PlantingId.
  ''' </summary>
  Public Function HarvestEventsByProductId(value As Integer, deletedDate As DateTime) As IQueryable(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.ProductId("=") = value
    Return HarvestEvents(args)
  End Function

  ''' <summary>
  ''' Returns the short list table (id and planting id) for one product, through the client-type
  ''' dispatch in ListAsDataTable.
  ''' </summary>
  Public Function ListAsDataTableByProductId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.ProductId("=") = value
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Returns full objects for one product, loaded by local SQL.
  ''' </summary>
  Public Function ListAsHarvestEventsByProductId(value As Integer, deletedDate As DateTime) As List(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.ProductId("=") = value
    Return ListAsHarvestEvents(args)
  End Function

  ''' <summary>
  ''' Filters the combo list by ProductId and the DeletedDate cut-off.
  ''' </summary>
  Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.ProductId("=") = value
    Return FetchListForComboControl(args)
  End Function
  ''' <summary>
  ''' The PalletType variants filter on PalletTypeId with the same DeletedDate cut-off.
  ''' </summary>
  Public Function HarvestEventsByPalletTypeId(value As Integer, deletedDate As DateTime) As IQueryable(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PalletTypeId("=") = value
    Return HarvestEvents(args)
  End Function

  ''' <summary>
  ''' Builds the short list for one pallet type.
  ''' </summary>
  Public Function ListAsDataTableByPalletTypeId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PalletTypeId("=") = value
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Loads full objects for one pallet type.
  ''' </summary>
  Public Function ListAsHarvestEventsByPalletTypeId(value As Integer, deletedDate As DateTime) As List(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PalletTypeId("=") = value
    Return ListAsHarvestEvents(args)
  End Function

  ''' <summary>
  ''' Builds the combo list for one pallet type.
  ''' </summary>
  Public Function FetchListForComboControlByPalletTypeId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PalletTypeId("=") = value
    Return FetchListForComboControl(args)
  End Function
  ''' <summary>
  ''' The Facility variants filter on FacilityId with the same DeletedDate cut-off.
  ''' </summary>
  Public Function HarvestEventsByFacilityId(value As Integer, deletedDate As DateTime) As IQueryable(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.FacilityId("=") = value
    Return HarvestEvents(args)
  End Function

  ''' <summary>
  ''' Builds the short list for one facility.
  ''' </summary>
  Public Function ListAsDataTableByFacilityId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.FacilityId("=") = value
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Loads full objects for one facility.
  ''' </summary>
  Public Function ListAsHarvestEventsByFacilityId(value As Integer, deletedDate As DateTime) As List(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.FacilityId("=") = value
    Return ListAsHarvestEvents(args)
  End Function

  ''' <summary>
  ''' Builds the combo list for one facility.
  ''' </summary>
  Public Function FetchListForComboControlByFacilityId(value As Integer, deletedDate As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.FacilityId("=") = value
    Return FetchListForComboControl(args)
  End Function
  ''' <summary>
  ''' The DeletedDate-only variants apply just the "&gt;=" cut-off, with no foreign-key filter.
  ''' </summary>
  Public Function HarvestEventsByDeletedDate(value As DateTime) As IQueryable(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return HarvestEvents(args)
  End Function

  ''' <summary>
  ''' Builds the short list for all records at or after the cut-off.
  ''' </summary>
  Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsDataTable(args)
  End Function

  ''' <summary>
  ''' Loads full objects for all records at or after the cut-off.
  ''' </summary>
  Public Function ListAsHarvestEventsByDeletedDate(value As DateTime) As List(Of HarvestEvent)
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return ListAsHarvestEvents(args)
  End Function

  ''' <summary>
  ''' Builds the combo list for all records at or after the cut-off.
  ''' </summary>
  Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return FetchListForComboControl(args)
  End Function
  ' Returns the number of HarvestEvent records
  Public Function RecordCountByPlantingId(ByVal value As Integer, deletedDate As DateTime) As Integer
    ' The count methods pass the same filter pairs to the base RecordCount instead of loading any
    ' rows.
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PlantingId("=") = value
    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Counts records for one product at or after the DeletedDate cut-off.
  ''' </summary>
  Public Function RecordCountByProductId(ByVal value As Integer, deletedDate As DateTime) As Integer
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.ProductId("=") = value
    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Counts records for one pallet type at or after the DeletedDate cut-off.
  ''' </summary>
  Public Function RecordCountByPalletTypeId(ByVal value As Integer, deletedDate As DateTime) As Integer
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.PalletTypeId("=") = value
    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Counts records for one facility at or after the DeletedDate cut-off.
  ''' </summary>
  Public Function RecordCountByFacilityId(ByVal value As Integer, deletedDate As DateTime) As Integer
    Dim args As New FilterArguments
    args.DeletedDate(">=") = deletedDate
    args.FacilityId("=") = value
    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' Counts records by DeletedDate cut-off alone.
  ''' </summary>
  Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
    Dim args As New FilterArguments
    args.DeletedDate(">=") = value
    Return RecordCount(args)
  End Function

  ''' <summary>
  ''' The parameterless constructor does nothing here; the others pass their arguments to the base
  ''' constructors.
  ''' </summary>
  Public Sub New()
  End Sub
  Public Sub New(sysArgs As ISystemArguments)
    MyBase.New(sysArgs)
  End Sub
  Public Sub New(transaction As DbTransaction)
    MyBase.New(transaction)
  End Sub
  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.New(sysArgs, transaction)
  End Sub
  Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
    MyBase.NewCommon(sysArgs, transaction)
    ' ClassNameAsWords feeds the "Unable to open" and "Unable to delete" messages and the
    ' child-count texts of other classes.
    ClassNameAsWords = ClassNameToText
    UsesDeletedDate = True
  End Sub

  Public Overrides Function GetOpenRecordSelect() As String
    ' The open query is the shared FieldNames.OpenRecordSelect, whose column order matches
    ' FieldNames.ToArray.
    Return FieldNames.OpenRecordSelect
  End Function


  Public Overrides Property RecordData As System.Collections.Generic.Dictionary(Of Object, Object)
    Get
      ' Exposes the current row as a dictionary through the base DataRowToRecordData.
      Return DataRowToRecordData(mDataRow)
    End Get
    Set(value As System.Collections.Generic.Dictionary(Of Object, Object))
      ' The row is created first if missing, then filled from the dictionary. OldId, mbIsNew and
      ' RecordIsDeleted are then derived from it: id 0 makes a new record, while id 25 gives OldId
      ' 25 and a later update of row 25.
      If mDataRow Is Nothing Then NewData()
      RecordDataToDataRow(value, mDataRow)
      Me.OldId = Me.ID
      mbIsNew = (CInt(mDataRow(FieldNames.HarvestEventId)) = 0)
      RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
    End Set
  End Property

#Region "Generated Default Table Structure (Actual DB Table structure will differ)"
  'Define the real field data types via its database field property automatically generated hear
  Protected Overrides Sub mDataTableInit()

    ' The default layout lists the columns in the same order as FieldNames.ToArray. The defaults
    ' below are what AddNew's new row starts with.
    mDataTable = New DataTable

    With mDataTable
      Dim column As DataColumn

      ' Setup columns for the System.Data.DataTable.Columns collection
      ' Column: Id
      column = New DataColumn(FieldNames.Id, GetType(Integer))
      ' Id defaults to 0, the value that SaveRecord replaces with the returned identity after an
      ' insert.
      column.DefaultValue = 0
      .Columns.Add(column)

      ' Column: HarvestEventDate
      column = New DataColumn(FieldNames.HarvestEventDate, GetType(DateTime))
      ' EmptyDateValue is the "not set" marker that ValidateRecord tests for a missing date.
      column.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(column)

      ' Column: NoOfCardsPrinted
      column = New DataColumn(FieldNames.NoOfCardsPrinted, GetType(Integer))
      column.DefaultValue = 0
      .Columns.Add(column)

      ' Column: PlantingId
      column = New DataColumn(FieldNames.PlantingId, GetType(Integer))
      ' The foreign keys default to -1, which the Planting, Product, PalletType and Facility
      ' properties read as "none" and answer with a blank new record.
      column.DefaultValue = -1
      .Columns.Add(column)

      ' Column: ProductId
      column = New DataColumn(FieldNames.ProductId, GetType(Integer))
      column.DefaultValue = -1
      .Columns.Add(column)

      ' Column: PalletTypeId
      column = New DataColumn(FieldNames.PalletTypeId, GetType(Integer))
      column.DefaultValue = -1
      .Columns.Add(column)

      ' Column: FacilityId
      column = New DataColumn(FieldNames.FacilityId, GetType(Integer))
      column.DefaultValue = -1
      .Columns.Add(column)

      ' Column: DeletedDate
      column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
      ' The DeletedDate default matches the value AddNew writes and the value the DeletedDate
      ' setter treats as live.
      column.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(column)

      ' Column: CreatedDateTime
      column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
      ' CreatedDateTime gets no default, so it stays DBNull until AddNew stamps it or a stored row
      ' is loaded.
      .Columns.Add(column)

      ' Column: ConcurTimeStamp
      column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
      ' The stamp column starts empty; a value arrives only from the database after a save or a
      ' load.
      column.DefaultValue = Nothing
      .Columns.Add(column)

      ' Column: PickDateStart
      column = New DataColumn(FieldNames.PickDateStart, GetType(DateTime))
      ' Both pick dates start at EmptyDateValue, so they compare equal and pass the
      ' end-before-start check.
      column.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(column)

      ' Column: PickDateEnd
      column = New DataColumn(FieldNames.PickDateEnd, GetType(DateTime))
      column.DefaultValue = Constants.EmptyDateValue
      .Columns.Add(column)

      ' Column: HarvestEventCode
      column = New DataColumn(FieldNames.HarvestEventCode, GetType(Integer))
      column.DefaultValue = 0
      .Columns.Add(column)

      ' Column: BinCardComment
      column = New DataColumn(FieldNames.BinCardComment, GetType(String))
      ' BinCardComment starts as an empty string, which is the same value the setter stores for
      ' Nothing.
      column.DefaultValue = ""
      .Columns.Add(column)

    End With

  End Sub


#End Region

#Region "Business Process Functions: "
  Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

    ' Test for any conditions that would prevent the record by the specified value
    ' from being deleted.
    ' All tests which have been processed after this function has been called by the
    ' user interface after the user has confirmed that they would like
    ' to delete the selected record(s).
    ' The warning mechanism should be used when deleting a record(s) maybe
    ' undesireable but not totaly incorrect otherwise the error mechanism
    ' should be used to inform the user of unacceptable conditions(errors).
    ' NB After the user has been prompted with any messages the IgoneIfDetailExists:= True
    ' test should be inserted in your code.
    Dim mr As New MethodResult(IMethodResult.MethodResultStatus.Error)

    ' Remote client types ask the provider and get its error and warning text back in mr. The
    ' child counts below run only locally.
    Select Case mSysArgs.ClientType
      Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Windows_Service_Layer, ISystemArguments.ClientTypeIndex.Service_Mirror
        If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
          mr.Result = IMethodResult.MethodResultStatus.Success
        Else
          mr.Result = IMethodResult.MethodResultStatus.Error
        End If

        Return mr
    End Select

    Dim currentTableDescription As String = ClassNameAsWords
    Dim childCount As Integer
    ' Each child table is counted for this id and a message is appended per table with rows. All
    ' blocking tables are listed together rather than stopping at the first.
    Dim binCardPrintJobData As New BinCardPrintJob(mSysArgs, mDbTransaction)

    ' Date.Now is passed as the second argument of the child count.
    childCount = binCardPrintJobData.RecordCountByHarvestEventId(CInt(value), Date.Now())
    If childCount > 0 Then
      ' Three pallet rows would add "Harvest Event is currently assigned to 3 " followed by the
      ' Pallet class's words and " record(s), cannot delete".
      mr.ErrorMessage &= currentTableDescription & " is currently assigned to " & childCount & " " & binCardPrintJobData.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
    End If

    Dim harvestEventPickDateData As New HarvestEventPickDate(mSysArgs, mDbTransaction)

    childCount = harvestEventPickDateData.RecordCountByHarvestEventId(CInt(value), Date.Now())
    If childCount > 0 Then
      mr.ErrorMessage &= currentTableDescription & " is currently assigned to " & childCount & " " & harvestEventPickDateData.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
    End If
    Dim palletData As New Pallet(mSysArgs, mDbTransaction)

    childCount = palletData.RecordCountByHarvestEventId(CInt(value), Date.Now())
    If childCount > 0 Then
      mr.ErrorMessage &= currentTableDescription & " is currently assigned to " & childCount & " " & palletData.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
    End If
    Dim transPalletData As New TransPallet(mSysArgs, mDbTransaction)

    ' The TransPallet count takes only the id, with no date argument.
    childCount = transPalletData.RecordCountByHarvestEventId(CInt(value))
    If childCount > 0 Then
      mr.ErrorMessage &= currentTableDescription & " is currently assigned to " & childCount & " " & transPalletData.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
    End If
    ' Errors win first. Then ignoreWarnings forces Success. Then any warning text is returned with
    ' the Error status mr was created with. Only a result with neither reaches Success. The local
    ' checks write only to ErrorMessage.
    If Len(mr.ErrorMessage) > 0 Then
      Return mr
    ElseIf ignoreWarnings Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    ElseIf Len(mr.WarningMessage) > 0 Then
      Return mr
    End If
    mr.Result = IMethodResult.MethodResultStatus.Success
    Return mr

  End Function

  '
  '  Custom part 2
  '  Not auto generated.
  '
  Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
    ' Dataset calling rootine
    ' ComboControl is used to retrieve a recordset which will be
    ' bound to a Strong Input Control's of type ComboControl
    '
    ' Method is used to create an SQL select statement using FilterArguments.AsArray() function retrieve the SQL parameters
    '  then execute the select statement and return data to either ComboControl or be loaded
    ' into a DataTable.
    Dim strOrderBySQL As String
    Dim strGroupBySQL As String
    Dim strSelectSQL As String
    Select Case filterArgs.OptionalStringArgument
      Case ""
        strGroupBySQL = ""
        strOrderBySQL = ""
        ' The LEFT OUTER JOIN keeps events whose planting row is missing, showing a null Planting
        ' column instead of dropping them.
        strSelectSQL = "SELECT  [dbo].[HarvestEvent].HarvestEventId As [ID], [dbo].[HarvestEvent].HarvestEventDate AS [Date], [dbo].[Planting].Comments AS [Planting] FROM [dbo].[HarvestEvent]  LEFT OUTER JOIN [dbo].[Planting] ON [dbo].[HarvestEvent].PlantingId = [dbo].[Planting].PlantingId"
        ' Sorted by event date, then by planting comments.
        strOrderBySQL = " ORDER BY [dbo].[HarvestEvent].HarvestEventDate ASC, dbo.Planting.Comments ASC"
      Case Else
        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
    End Select

    ' The WHERE text from the filters is combined with the select and order text by the base
    ' FetchListForComboControl.
    Dim strWhereSQL As String = CreateWhereFromArrayList(filterArgs)
    Return FetchListForComboControl(filterArgs, strSelectSQL, strWhereSQL, strOrderBySQL, strGroupBySQL)

  End Function

  Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
    Dim errors As New List(Of IValidateRecordResult)
    Const ERRMSG_DATE_MANDATORY As String = "Date must be specified."
    Const ERRMSG_PLANTING_MANDATORY As String = "Planting must be specified."
    Const ERRMSG_PRODUCT_MANDATORY As String = "Product must be specified."
    Const ERRMSG_PALLET_TYPE_MANDATORY As String = "Pallet Type must be specified."
    Const ERRMSG_FACILITY_MANDATORY As String = "Facility must be specified."
    Const ERRMSG_HARVEST_EVENT_CODE_MANDATORY As String = "Code must be specified."
    Const ERRMSG_PICK_DATE_END_AFTER_PICK_DATE_START As String = "Pick date end must be after pick date start."

    ' A date still equal to EmptyDateValue, the column default, counts as not entered.
    If HarvestEventDate = Constants.EmptyDateValue Then
      errors.Add(New ValidateRecordResult(HarvestEvent.FieldNames.HarvestEventDate, ERRMSG_DATE_MANDATORY))
    End If
    If PlantingId = 0 Then
      errors.Add(New ValidateRecordResult(HarvestEvent.FieldNames.PlantingId, ERRMSG_PLANTING_MANDATORY))
    End If
    If ProductId = 0 Then
      errors.Add(New ValidateRecordResult(HarvestEvent.FieldNames.ProductId, ERRMSG_PRODUCT_MANDATORY))
    End If
    If PalletTypeId = 0 Then
      errors.Add(New ValidateRecordResult(HarvestEvent.FieldNames.PalletTypeId, ERRMSG_PALLET_TYPE_MANDATORY))
    End If
    If FacilityId = 0 Then
      errors.Add(New ValidateRecordResult(HarvestEvent.FieldNames.FacilityId, ERRMSG_FACILITY_MANDATORY))
    End If
    ' The registry is read once here, and its flags switch the code and pick-date rules on or off.
    Dim appReg As AppRegistryWraper = Registry.AppReg(mSysArgs, mDbTransaction)
    If appReg.UseHarvestEventIdentifier Then
      ' The code is mandatory only when UseHarvestEventIdentifier is on; otherwise 0 is accepted.
      If HarvestEventCode = 0 Then
        errors.Add(New ValidateRecordResult(HarvestEvent.DISPLAY_FIELDNAME, ERRMSG_HARVEST_EVENT_CODE_MANDATORY))
      End If
    End If
    If appReg.UseScaleRebates Then
      ' Under UseScaleRebates an end before the start is rejected. A start on day 10 with an end
      ' on day 9 fails, while both on day 10 passes.
      If PickDateEnd < PickDateStart Then
        errors.Add(New ValidateRecordResult(HarvestEvent.FieldNames.PickDateEnd, ERRMSG_PICK_DATE_END_AFTER_PICK_DATE_START))
      End If
    End If
    Return errors
  End Function

  Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
    'check UseHarvestEventIdentifier registry entry
    Const ERRMSG_HARVEST_EVENT_EXISTS_FOR_SEASON As String = "A record with this Code already exists for the Season of the specified Planting.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."

    ' Under UseHarvestEventIdentifier, the same code may not appear twice for one product within
    ' the Season of this record's planting.
    Dim appReg As AppRegistryWraper = Registry.AppReg(mSysArgs, mDbTransaction)
    If appReg.UseHarvestEventIdentifier Then
      Dim args As New HarvestEvent.FilterArguments
      With args
        .ClearFilterParameters()
        .HarvestEventCode("=") = HarvestEventCode
        .ProductId("=") = ProductId
        ' The id "<>" filter excludes this record itself. A new record has ID 0, so every stored
        ' record with the same code, product and season counts.
        .ID("<>") = CInt(Me.ID)
      End With
      ' Any count above zero rejects the code, and the message suggests reactivating a conflicting
      ' deleted record.
      If CheckForExistanceOfHarvestEventForSeason(args) > 0 Then
        errors.Add(New ValidateRecordResult(HarvestEvent.DISPLAY_FIELDNAME, ERRMSG_HARVEST_EVENT_EXISTS_FOR_SEASON))
      End If
    End If

    ' The timestamp check runs on every local save, after the uniqueness test, and adds its error
    ' to the same list.
    If Not IsTimeStampCurrent() Then
      errors.Add(New ValidateRecordResult(HarvestEvent.FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End If

  End Sub


  Private Function CheckForExistanceOfHarvestEventForSeason(args As HarvestEvent.FilterArguments) As Integer
    ' Reading Me.Planting may open the planting record and throw ApplicationException if it cannot
    ' be opened. The season filter is added on the Season table, which the query joins.
    Dim seasonId As Integer = Me.Planting.SeasonId
    args.AddParameter("[dbo].[Season]", "SeasonId", seasonId, "=")
    ' The count joins HarvestEvent to Planting and Season so that the season filter can apply; the
    ' WHERE clause is appended by CreateCommand.
    Dim strSQL As String = "SELECT COUNT(*)" &
                         "FROM HarvestEvent " &
                         "INNER JOIN Planting " &
                         "ON HarvestEvent.PlantingId = Planting.PlantingId " &
                         "INNER JOIN Season " &
                         "ON Planting.SeasonId = Season.SeasonId"
    Dim strSQLWhere As String = CreateWhereFromArrayList(args)
    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, args, strSQL, strSQLWhere, String.Empty, String.Empty)
      ' The COUNT result is returned as Integer, with 0 as the fallback the call is given.
      Return ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, cmd, 0)
    End Using
  End Function
#End Region

  ''' <summary>
  ''' Reads the registry counter, adds one, writes it back and returns it. A counter at 41 is stored
  ''' and returned as 42. The counter is read and written in separate calls.
  ''' </summary>
  Public Shared Function GetNextHarvestEventCode(sysArgs As ISystemArguments) As Integer
    Dim code As Integer = 0
    Dim appRegistry As AppRegistryWraper = Registry.AppReg(sysArgs)
    code = appRegistry.HarvestEventCodeCounter + 1
    appRegistry.HarvestEventCodeCounter = code
    Return code
  End Function

  Public Function FetchEventDataForTablet() As DataTable
    Dim args As New Torvovia.Core.FilterArguments
    ' OfflineHarvestEventRange is a number of days either side of now. With 7, events from 7 days
    ' back to 7 days ahead are included, both ends inclusive.
    Dim range As Integer = Registry.AppReg(mSysArgs).OfflineHarvestEventRange
    ' Both parameters filter HarvestEventDate as DbType.Date under the names StartDate and
    ' EndDate, so they can share one column without clashing.
    args.FilterParameters.Add(New FilterParameter("HarvestEvent", FieldNames.HarvestEventDate, DbType.Date, DateTime.Now.AddDays(range * -1), ">=", "StartDate"))
    args.FilterParameters.Add(New FilterParameter("HarvestEvent", FieldNames.HarvestEventDate, DbType.Date, DateTime.Now.AddDays(range), "<=", "EndDate"))
    Dim datTable As DataTable
    ' One row is returned per bin card print job of each event in the window, with its supplier
    ' and its start and end pallet numbers.
    Dim strSQL As String = "SELECT Supplier.SupplierId, " _
& "Supplier.SupplierCode, " _
& "BinCardPrintJob.StartPalletNumber, " _
& "BinCardPrintJob.EndPalletNumber " _
& "FROM HarvestEvent " _
& "INNER JOIN Planting " _
& "ON HarvestEvent.PlantingId = Planting.PlantingId " _
& "INNER JOIN SupplierModule " _
& "ON Planting.SupplierModuleId = SupplierModule.SupplierModuleId " _
& "INNER JOIN Supplier " _
& "ON SupplierModule.SupplierId = Supplier.SupplierId " _
& "INNER JOIN BinCardPrintJob " _
& "ON HarvestEvent.HarvestEventId = BinCardPrintJob.HarvestEventId"
    Const strSQLGroupBy As String = ""
    Const strSQLOrderBy As String = ""
    Dim strSqlWhere As String = CreateWhereFromArrayList(args)

    ' No grouping or ordering is applied; the WHERE clause holds only the two date bounds.
    Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, args, strSQL, strSqlWhere, strSQLOrderBy, strSQLGroupBy)
      datTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
    End Using
    Return datTable
  End Function

  Public ReadOnly Property BinCardPrintJobs As List(Of BinCardPrintJob)
    Get
      ' Child lists are loaded fresh on every read, with no caching. This record's id and
      ' CreatedDateTime are passed to the child list method.
      Dim data As New BinCardPrintJob(mSysArgs, mDbTransaction)
      Return data.ListAsBinCardPrintJobsByHarvestEventId(CInt(ID), CreatedDateTime)
    End Get
  End Property

  Public ReadOnly Property HarvestEventPickDates As List(Of HarvestEventPickDate)
    Get
      Dim data As New HarvestEventPickDate(mSysArgs, mDbTransaction)
      ' HarvestEventPickDates are listed by this id, with CreatedDateTime as the second argument.
      Return data.ListAsHarvestEventPickDatesByHarvestEventId(CInt(ID), CreatedDateTime)
    End Get
  End Property

  Public ReadOnly Property Pallets As List(Of Pallet)
    Get
      Dim data As New Pallet(mSysArgs, mDbTransaction)
      ' Pallets are listed by this id, with CreatedDateTime as the second argument.
      Return data.ListAsPalletsByHarvestEventId(CInt(ID), CreatedDateTime)
    End Get
  End Property

  Public ReadOnly Property TransPallets As List(Of TransPallet)
    Get
      Dim data As New TransPallet(mSysArgs, mDbTransaction)
      ' TransPallets are listed by id alone, matching the date-free count used in DeleteRecordOK.
      Return data.ListAsTransPalletsByHarvestEventId(CInt(ID))
    End Get
  End Property

  ''' <summary>
  ''' Each property reads or sets one filter on a HarvestEvent column. The optional argument is the
  ''' comparison operator, "=" unless given, so PlantingId("&gt;") = 5 sets a greater-than filter on
  ''' PlantingId.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Property Id(Optional arithOperator As String = "=") As Integer
      Get
        ' The third argument is the fallback GetFilterValue is given: 0 for integers,
        ' Date.MinValue for dates, Nothing for the stamp and "" for the comment.
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HarvestEventId, 0)
      End Get
      Set(value As Integer)
        ' Every setter writes into TABLE_NAME with the column's DbType, so the WHERE text and the
        ' bound parameter types agree.
        SetFilter(TABLE_NAME, FieldNames.HarvestEventId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property HarvestEventDate(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.HarvestEventDate, Date.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.HarvestEventDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub HarvestEventDateRangeSet(fromDate As DateTime, toDate As DateTime)
      ' The range helpers set a from and a to bound on one date column through the base
      ' SetDateRange.
      SetDateRange(TABLE_NAME, FieldNames.HarvestEventDate, fromDate, toDate)
    End Sub

    Public Property NoOfCardsPrinted(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.NoOfCardsPrinted, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.NoOfCardsPrinted, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PlantingId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ProductId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletTypeId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PalletTypeId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property FacilityId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, Date.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
      ' Sets a from and a to bound on DeletedDate.
      SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
    End Sub

    Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
      ' Sets a from and a to bound on CreatedDateTime.
      SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
    End Sub

    Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
      Get
        ' The stamp filter lets IsTimeStampCurrent compare stored bytes with the stamp held in
        ' memory.
        Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
      End Get
      Set(value As Byte())
        ' The stamp is bound as DbType.Binary so that the comparison is made on the raw bytes.
        SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
      End Set
    End Property

    Public Property PickDateStart(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PickDateStart, Date.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.PickDateStart, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub PickDateStartRangeSet(fromDate As DateTime, toDate As DateTime)
      ' Sets a from and a to bound on PickDateStart.
      SetDateRange(TABLE_NAME, FieldNames.PickDateStart, fromDate, toDate)
    End Sub

    Public Property PickDateEnd(Optional arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.PickDateEnd, Date.MinValue)
      End Get
      Set(value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.PickDateEnd, DbType.DateTime, value, arithOperator)
      End Set
    End Property
    Public Sub PickDateEndRangeSet(fromDate As DateTime, toDate As DateTime)
      ' Sets a from and a to bound on PickDateEnd.
      SetDateRange(TABLE_NAME, FieldNames.PickDateEnd, fromDate, toDate)
    End Sub

    Public Property HarvestEventCode(Optional arithOperator As String = "=") As Integer
      Get
        ' The code filter goes through DISPLAY_FIELDNAME, like the HarvestEventCode property.
        Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property BinCardComment(Optional arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BinCardComment, "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, FieldNames.BinCardComment, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Sub New()
      ' Each new instance starts with the base default DeletedDate parameter, which the
      ' parameterless list and fetch calls rely on.
      MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
    End Sub
  End Class

  Public Class FieldNames
    ''' <summary>
    ''' Id and HarvestEventId are the same column; mDataTableInit uses Id and the rest of the class
    ''' uses HarvestEventId.
    ''' </summary>
    Public Const Id As String = "HarvestEventId"
    Public Const HarvestEventId As String = "HarvestEventId"
    Public Const HarvestEventDate As String = "HarvestEventDate"
    Public Const NoOfCardsPrinted As String = "NoOfCardsPrinted"
    Public Const PlantingId As String = "PlantingId"
    Public Const ProductId As String = "ProductId"
    Public Const PalletTypeId As String = "PalletTypeId"
    Public Const FacilityId As String = "FacilityId"
    Public Const DeletedDate As String = "DeletedDate"
    Public Const CreatedDateTime As String = "CreatedDateTime"
    Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
    Public Const PickDateStart As String = "PickDateStart"
    Public Const PickDateEnd As String = "PickDateEnd"
    Public Const HarvestEventCode As String = "HarvestEventCode"
    Public Const BinCardComment As String = "BinCardComment"
    ''' <summary>
    ''' The open query's column order matches ToArray and the mDataTableInit layout, and the list
    ''' loaders use the same column list.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  HarvestEventId, HarvestEventDate, NoOfCardsPrinted, PlantingId, ProductId, PalletTypeId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PickDateStart, PickDateEnd, HarvestEventCode, BinCardComment FROM [dbo].[HarvestEvent]"

    Public Shared Function ToArray() As String()
      ' The fourteen names in table order. InitDataRow copies these columns, and GetFieldNames
      ' returns them.
      Return New String() {HarvestEventId, HarvestEventDate, NoOfCardsPrinted, PlantingId, ProductId, PalletTypeId, FacilityId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PickDateStart, PickDateEnd, HarvestEventCode, BinCardComment}
    End Function
  End Class

End Class
