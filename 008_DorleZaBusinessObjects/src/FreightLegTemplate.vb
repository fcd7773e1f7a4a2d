' Represents one FreightLegTemplate row, which links a template set to a source facility, a
' destination facility or a customer, and a transport company, together with a rate and a fuel
' levy. The class loads, validates, saves, deletes, reactivates and lists these rows. Its column
' values live in the single DataRow mDataRow, which mDataTableInit shapes and AddNew replaces, and
' the typed properties read and write that row directly. Saves, deletes, checked-list updates,
' data-table lists and generic operations first check mSysArgs.ClientType: WCF and REST types pass
' the call to mSysArgs.DalvaVanProvider, and other types run SQL against mDb inside
' mDbTransaction. Updates depend on OldId and ConcurTimeStamp, so a record must be opened, or
' filled through RecordData, before it is changed and saved, and the nested FilterArguments type
' carries the conditions for every lookup, list and delete.
Option Explicit On 

Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' Holds one FreightLegTemplate row in mDataRow. Local client types read and write SQL Server
''' directly, while the WCF and REST client types hand each operation to
''' mSysArgs.DalvaVanProvider.
''' </summary>
<DataContract()>
Public Class FreightLegTemplate
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Names the set id column and is reused as the find member, the display member, the first
    ''' INSERT column and a filter column. As a result, UniqueDescription, ToString and the list
    ''' queries all identify and sort records by their set number.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "FreightLegTemplateSetId"  'Note: This field must be unique for this to work  
    Public Const ClassNameToText As String = "Freight Leg Template"
    ''' <summary>
    ''' Carries the schema and the brackets. It appears in the RadPropertyKey attributes, in every
    ''' FilterArguments condition and in the FROM clauses, so the text must stay valid as SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[FreightLegTemplate]"

    ''' <summary>
    ''' Holds the related set object that the FreightLegTemplateSet property loads on first read.
    ''' The four facility, customer and company fields below follow the same pattern: each cached
    ''' object is reloaded only when its ID no longer matches the key column in mDataRow.
    ''' </summary>
    Private _freightLegTemplateSet As FreightLegTemplateSet
    Private _sourceFacility As Facility  'Contained Object property
    Private _destinationFacility As Facility  'Contained Object property
    Private _customer As Customer  'Contained Object property
    Private _transportCompany As TransportCompany  'Contained Object property

    'This is used to avoid the DB uniqueness check when checking for a record being in use
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added under the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stored row
    ''' version differs from the one held in memory.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    'Fetch List
    Private Const LIST_SQL As String = "SELECT FreightLegTemplateId, FreightLegTemplateSetId As [Freight Leg Template Set] FROM " & TABLE_NAME
    ''' <summary>
    ''' ListAsDataTable appends this after LIST_SQL and the generated WHERE clause, so its
    ''' two-column list comes back sorted by set id.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY FreightLegTemplateSetId"

    ''' <summary>
    ''' Lets base-class code create filters of the nested FilterArguments type. A new instance of
    ''' that type already carries the default DeletedDate parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a member used in a filter expression into the column it stands for. Names map one
    ''' to one, except ID, which maps to FreightLegTemplateId. Any other member, such as the
    ''' object-valued SourceFacility or Customer properties, raises NotSupportedException, so a new
    ''' column needs a Case here before filter expressions can use it.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "FreightLegTemplateId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "SourceFacilityId"
                Return "SourceFacilityId"
            Case "DestinationFacilityId"
                Return "DestinationFacilityId"
            Case "CustomerId"
                Return "CustomerId"
            Case "TransportCompanyId"
                Return "TransportCompanyId"
            Case "Rate"
                Return "Rate"
            Case "FuelLevy"
                Return "FuelLevy"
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

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Debug text is the set-id string built by UniqueDescription, so two templates in the same set
    ''' print alike.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Easy to debug version of this object
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Returns the set id as text: a record in set 4 gives "4". Records that share a set therefore
    ''' give the same description, even though the key columns differ.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Returns a unique string that can be used to look up an Id
            Dim iBuf As New System.Text.StringBuilder
            If iBuf.Length > 0 Then
                iBuf.Append(", ")
            End If
            iBuf.Append(FreightLegTemplateSetId.ToString)
            Return iBuf.ToString
        End Get
    End Property

    ''' <summary>
    ''' Find and display lookups both use the set id column, while PrimaryKeyFieldName and
    ''' ValueMember below point at the identity column FreightLegTemplateId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "FreightLegTemplateId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "FreightLegTemplateId"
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
    ''' The getter turns a DBNull key into 0, the value that OpenRecord refuses and RecordData
    ''' treats as a new record. The setter stores Nothing or DBNull as DBNull instead of failing on
    ''' the conversion.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("FreightLegTemplateId")) Then
                Return 0
            End If
            Return mDataRow("FreightLegTemplateId")
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("FreightLegTemplateId") = DBNull.Value
            Else
                mDataRow("FreightLegTemplateId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defaults to -1 from mDataTableInit, so a fresh record reports -1 until a set is assigned.
    ''' ValidateRecord rejects only 0 for this field.
    ''' </summary>
    <DisplayName("Set")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <Required(ErrorMessage:="Set is required")>
    <UIHint("DDLFreightLegTemplateSets")>
    Public Property FreightLegTemplateSetId() As Integer
        Get
            ' Unlike ID, this getter makes no DBNull check, so a null in this column makes the
            ' implicit Integer conversion throw when it is read.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related set lazily and keeps it in _freightLegTemplateSet. The first read creates
    ''' a blank instance that shares this object's system arguments and transaction. Later reads act
    ''' only when the cached ID differs from the current key: a key of -1 resets the instance to a
    ''' blank record, and any other key is opened from storage. For example, changing
    ''' FreightLegTemplateSetId from 3 to 9 makes the next read open set 9, and a second read with 9
    ''' reuses the cached object with no query.
    ''' </summary>
    Public ReadOnly Property FreightLegTemplateSet() As FreightLegTemplateSet
        Get
            If _freightLegTemplateSet Is Nothing Then
                ' Create new instance
                _freightLegTemplateSet = New FreightLegTemplateSet(mSysArgs, mDbTransaction)
                _freightLegTemplateSet.AddNew()
            End If
            With _freightLegTemplateSet
                ' The With block keeps its own reference to the object, so .ClassNameAsWords in
                ' the error text below still works after the field is set to Nothing.
                If CInt(.ID) <> FreightLegTemplateSetId Then
                    ' Create new instance
                    If FreightLegTemplateSetId = -1 Then
                        _freightLegTemplateSet.AddNew()
                    Else
                        Dim iMethRes As IMethodResult = _freightLegTemplateSet.OpenRecord(FreightLegTemplateSetId)
                        If iMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                            ' Clearing the cache makes the next read start again from a new blank
                            ' instance, rather than reusing the one that failed to open.
                            _freightLegTemplateSet = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iMethRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _freightLegTemplateSet
        End Get
    End Property

    ''' <summary>
    ''' Defaults to -1. ValidateRecord rejects 0 here, and it also rejects a value equal to
    ''' DestinationFacilityId, so leaving both keys at -1 fails validation.
    ''' </summary>
    <DisplayName("Source Facility")>
    <RadPropertyKey(TABLE_NAME, "SourceFacilityId")>
    <Required(ErrorMessage:="Source Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilterAttribute(True, 0)>
    Public Property SourceFacilityId() As Integer
        Get
            Return mDataRow("SourceFacilityId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SourceFacilityId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same lazy pattern as FreightLegTemplateSet, cached in _sourceFacility and keyed
    ''' on SourceFacilityId. A failed open clears the cache and throws ApplicationException that
    ''' carries the opener's error text.
    ''' </summary>
    Public ReadOnly Property SourceFacility() As Facility
        Get
            If _sourceFacility Is Nothing Then
                ' Create new instance
                _sourceFacility = New Facility(mSysArgs, mDbTransaction)
                _sourceFacility.AddNew()
            End If
            With _sourceFacility
                If CInt(.ID) <> SourceFacilityId Then
                    ' Create new instance
                    If SourceFacilityId = -1 Then
                        _sourceFacility.AddNew()
                    Else
                        Dim iMethRes As IMethodResult = _sourceFacility.OpenRecord(SourceFacilityId)
                        If iMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _sourceFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iMethRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sourceFacility
        End Get
    End Property

    ''' <summary>
    ''' This key or CustomerId names the destination of the leg. ValidateRecord refuses both keys
    ''' being positive and both being -1. For example, destination 7 with customer -1 passes,
    ''' destination 7 with customer 3 fails, and -1 with -1 fails.
    ''' </summary>
    <DisplayName("Destination Facility")>
    <RadPropertyKey(TABLE_NAME, "DestinationFacilityId")>
    <Required(ErrorMessage:="Destination Facility is required")>
    <UIHint("DDLFacilitys")>
    <RadListFilterAttribute(True, 0)>
    Public Property DestinationFacilityId() As Integer
        Get
            Return mDataRow("DestinationFacilityId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("DestinationFacilityId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy loader for the destination facility, keyed on DestinationFacilityId. A key left at -1,
    ''' as when a customer is the destination, gives a blank Facility rather than a lookup.
    ''' </summary>
    Public ReadOnly Property DestinationFacility() As Facility
        Get
            If _destinationFacility Is Nothing Then
                ' Create new instance
                _destinationFacility = New Facility(mSysArgs, mDbTransaction)
                _destinationFacility.AddNew()
            End If
            With _destinationFacility
                If CInt(.ID) <> DestinationFacilityId Then
                    ' Create new instance
                    If DestinationFacilityId = -1 Then
                        _destinationFacility.AddNew()
                    Else
                        Dim iMethRes As IMethodResult = _destinationFacility.OpenRecord(DestinationFacilityId)
                        If iMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _destinationFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iMethRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _destinationFacility
        End Get
    End Property

    ''' <summary>
    ''' Works together with DestinationFacilityId as described there. When the customer is used,
    ''' DestinationFacilityId stays at -1, which differs from any positive SourceFacilityId and so
    ''' passes the same-facility check.
    ''' </summary>
    <DisplayName("Customer")>
    <RadPropertyKey(TABLE_NAME, "CustomerId")>
    <Required(ErrorMessage:="Customer is required")>
    <UIHint("DDLCustomers")>
    <RadListFilterAttribute(True, 0)>
    Public Property CustomerId() As Integer
        Get
            Return mDataRow("CustomerId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CustomerId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy loader for the customer, cached in _customer. Once any other key has been opened, a key
    ''' of -1 resets the cached instance to a blank record.
    ''' </summary>
    Public ReadOnly Property Customer() As Customer
        Get
            If _customer Is Nothing Then
                ' Create new instance
                _customer = New Customer(mSysArgs, mDbTransaction)
                _customer.AddNew()
            End If
            With _customer
                If CInt(.ID) <> CustomerId Then
                    ' Create new instance
                    If CustomerId = -1 Then
                        _customer.AddNew()
                    Else
                        Dim iMethRes As IMethodResult = _customer.OpenRecord(CustomerId)
                        If iMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _customer = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iMethRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customer
        End Get
    End Property

    ''' <summary>
    ''' Defaults to -1 like the other keys, and ValidateRecord rejects only 0, so the default -1
    ''' passes that rule.
    ''' </summary>
    <DisplayName("Transport Company")>
    <RadPropertyKey(TABLE_NAME, "TransportCompanyId")>
    <Required(ErrorMessage:="Transport Company is required")>
    <UIHint("DDLTransportCompanys")>
    <RadListFilterAttribute(True, 0)>
    Public Property TransportCompanyId() As Integer
        Get
            Return mDataRow("TransportCompanyId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("TransportCompanyId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Lazy loader for the transport company, keyed on TransportCompanyId, with the same
    ''' open-or-blank rules as the other related-object properties.
    ''' </summary>
    Public ReadOnly Property TransportCompany() As TransportCompany
        Get
            If _transportCompany Is Nothing Then
                ' Create new instance
                _transportCompany = New TransportCompany(mSysArgs, mDbTransaction)
                _transportCompany.AddNew()
            End If
            With _transportCompany
                If CInt(.ID) <> TransportCompanyId Then
                    ' Create new instance
                    If TransportCompanyId = -1 Then
                        _transportCompany.AddNew()
                    Else
                        Dim iMethRes As IMethodResult = _transportCompany.OpenRecord(TransportCompanyId)
                        If iMethRes.Result <> IMethodResult.MethodResultStatus.Successful Then
                            _transportCompany = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iMethRes.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _transportCompany
        End Get
    End Property

    ''' <summary>
    ''' ValidateRecord rejects 0, which is also the column default, so a new record needs a non-zero
    ''' rate before it can pass validation. Negative values are not rejected in this class.
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey(TABLE_NAME, "Rate")>
    <StringLength(12)>
    <Required(ErrorMessage:="Rate is required")>
    Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("Rate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Also defaults to 0, but unlike Rate a zero fuel levy passes ValidateRecord.
    ''' </summary>
    <DisplayName("Fuel Levy")>
    <RadPropertyKey(TABLE_NAME, "FuelLevy")>
    <StringLength(12)>
    <Required(ErrorMessage:="Fuel Levy is required")>
    Public Property FuelLevy() As Decimal
        Get
            Return mDataRow("FuelLevy")
        End Get
        Set(ByVal Value As Decimal)
            mDataRow("FuelLevy") = Value
        End Set
    End Property

    ''' <summary>
    ''' A live record holds Constants.EmptyDateValue here. Any other date marks the record as
    ''' deleted, and the list filters compare against this column with &gt;=.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            'Handles setting DateTime fields from system values  
            If DateTime.Compare(Value, Date.MinValue) = 0 Then
                ' Date.MinValue, the value of an unset Date, is turned into the empty marker so
                ' that it is not taken as a real deletion date.
                Value = Constants.EmptyDateValue
            End If
            ' RecordIsDeleted is derived from the value being stored: setting EmptyDateValue
            ' clears it, which ReActivateRecord relies on, and any other date sets it.
            RecordIsDeleted = DateTime.Compare(Value, Constants.EmptyDateValue) <> 0
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew fills it from the local clock, but the INSERT command leaves this
    ''' column out, so that in-memory value is never sent to the database. A DBNull value reads as
    ''' Date.MinValue.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            End If
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Holds the row-version bytes used for optimistic concurrency. The UPDATE matches on them,
    ''' IsTimeStampCurrent compares them, and each successful local save replaces them with the
    ''' value the database returns. DBNull reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            End If
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts a blank record. mbIsNew makes the next save an insert, OldId 0 means there is no
    ''' stored row to compare against, and mDataRow is replaced by a new row from CreateDataRow. The
    ''' cached related objects are kept, and they reload when their IDs stop matching the new row's
    ''' keys.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        'Initialise fields here that do not default in the data table  
        mDataRow("CreatedDateTime") = DateTime.Now
        ' DeletedDate is written explicitly so that the new record starts live. CreatedDateTime,
        ' set just above, has no column default in mDataTableInit, so it must be assigned here.
        mDataRow("DeletedDate") = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All field values, including ConcurTimeStamp,
    ''' stay in mDataRow, but the zero key and mbIsNew make the next save an insert, which writes a
    ''' new identity and timestamp back into the row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("FreightLegTemplateId") = 0  'Automatic
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Looks up a key through the filter overload. DBNull returns False without running a query,
    ''' and a value that cannot convert to Integer throws in CType instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim iFilter As New FilterArguments
        With iFilter
            ' Clears the filter first, so that the Id condition is set on a fresh parameter list
            ' rather than added to what the constructor put there.
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With
        Return RecordExists(iFilter)
    End Function

    ''' <summary>
    ''' A temporary FreightLegTemplate supplies a blank row from its own mDataTable, so the defaults
    ''' come from mDataTableInit. The base overload then receives the target row, this blank row and
    ''' the eleven column names from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        'Init the passed data row.  #DataRowEntryErrors#  
        Dim iDataRow As System.Data.DataRow = New FreightLegTemplate(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, iDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Delegates to the base lookup typed as Integer. This class adds no code-to-id mapping of its
    ''' own.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        ' Default to using Description.  Modify if using Code field.  
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same eleven column names, in the same order, as FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' A key of 0 is refused with CriticalFailure before any query runs. Any other key becomes an
    ''' Id filter for OpenRecordByFilterArguments. Because of the Integer conversion, a non-numeric
    ''' value throws instead of producing a failure result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CType(value, Integer) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.CriticalFailure, "Unable to open record where Id has not been specified.")
        End If
        Dim iFilter As New FilterArguments
        With iFilter
            .ClearFilterParameters()
            .Id() = CType(value, Integer)
        End With
        Return OpenRecordByFilterArguments(iFilter)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the record and reports the outcome as an IMethodResult. The action used for auditing
    ''' and broadcasting is NewRecord or UpdateRecord according to mbIsNew, and it is captured here,
    ''' before a successful local save clears that flag.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Validation occurs before this method is called.  
        ' Re-verify that record has not been deleted by another user 
        Dim iMethodRes As IMethodResult = New MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction

        If mbIsNew = True Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.NewRecord
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.UpdateRecord
        End If

        Select Case mSysArgs.ClientType
            ' WCF and REST clients send the whole object to the provider. ValidateRecord is not
            ' called on this path, and a False answer becomes FunctionalFailure with the error
            ' text held in iMeth.
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Dim iMeth As New MethodResult
                Dim iResult As Boolean = mSysArgs.DalvaVanProvider.SaveRecordData(Me, iMeth.ErrorMessage)
                If iResult = True Then
                    ' Events are broadcast only after the provider reports success, and only when
                    ' the caller asked for them.
                    If broadCastEvents Then Me.Broadcast(zalbeRexAction, Me.ID)
                    iMeth.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    iMeth.Result = IMethodResult.MethodResultStatus.FunctionalFailure
                End If
                Return iMeth

            Case Else
                ' Reset at the start of every local save, so ReOpenRequired is True afterwards
                ' only when this save hit the zero-rows case below.
                ReOpenRequired = False

                'Data Validation and Authorisation 
                Dim errors As List(Of IValidateRecordResult)
                ' Field rules run first, and the timestamp check then appends to the same list.
                ' Any error returns the whole collected list without touching the database.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                'If nothing has changed then treat save as successful  
                If HasChanges = False Then
                    ' An unchanged record returns success without running a command, audit or
                    ' broadcast, and mbIsNew and OldId keep their values.
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                'Save 
                Try
                    ' The SQL text is chosen by mbIsNew, and passing mbIsNew as bIsInsert as well
                    ' makes the timestamp parameter direction match the chosen command.
                    Dim iDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' A count of 0 means the UPDATE found no row with both the old key and the old
                    ' timestamp. The caller then gets Busy with ReOpenRequired set, and mDataRow
                    ' is left as it was, so the record has to be reloaded before another attempt.
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, iDbCommand) = 0 Then
                        'ReOpen and try again.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.Busy)
                    Else
                        'Get the Id from the newly inserted record.  
                        If mbIsNew Then mDataRow("FreightLegTemplateId") = CType(mDb.GetParameterValue(iDbCommand, "ReturnId"), Integer)
                        ' The literal column name is never empty, so the timestamp returned by the
                        ' batch's final SELECT is always copied into the row, ready for the WHERE
                        ' clause of the next UPDATE.
                        If "ConcurTimeStamp".Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(iDbCommand, "ConcurTimeStamp")
                        End If
                        ' The audit entry is written before AcceptChanges marks the row unchanged,
                        ' so the row still holds both its original and current values while the
                        ' audit runs.
                        SaveRecordAudit(zalbeRexAction)
                        mDataRow.AcceptChanges()
                        ' Broadcasting happens after the new key and timestamp are in the row, so
                        ' listeners receive the final ID.
                        If broadCastEvents Then Me.Broadcast(zalbeRexAction, Me.ID)
                        'Record any changes made.  
                        OldId = ID
                        'Reset Status  
                        mbIsNew = False
                        ' By this point OldId holds the saved key, so the next UPDATE's @WhereId
                        ' and the check in IsTimeStampCurrent target this row. mbIsNew is now
                        ' False, so the next save is an update.
                        iMethodRes.Result = IMethodResult.MethodResultStatus.Successful
                    End If
                Catch ex As Exception
                    ' Any exception, including one raised by the audit or the broadcast after the
                    ' command has run, is turned into a failed result instead of being propagated.
                    ' In that case the row may already hold the new key and timestamp.
                    iMethodRes = New MethodResult("Error Saving Freight Leg Template", ex)
                End Try

                Return iMethodRes

        End Select
    End Function

    ''' <summary>
    ''' Applies a checked-list change in two passes. First, each checked id with no matching record
    ''' gets a new record saved without events. Then each unchecked id that does match is removed
    ''' with EnforceDelete set. The first failing save or delete returns its result at once, and
    ''' this method does not undo the work of earlier iterations. Remote client types hand the whole
    ''' change to DalvaVanProvider instead.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        'Update the Checked List values in the FreightLegTemplate table  

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Dim iMeth As New MethodResult
                Dim iResult As Boolean = mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, iMeth.ErrorMessage)
                If iResult = True Then
                    iMeth.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    iMeth.Result = IMethodResult.MethodResultStatus.FunctionalFailure
                End If
                Return iMeth

            Case Else
                Dim iId As Integer = CInt(parentId)
                ' One filter object serves every lookup in both loops. It is cleared and given the
                ' next id on each pass, so no condition from the previous value carries over.
                Dim iTestOld As New FreightLegTemplate.FilterArguments
                With iTestOld
                    For ix As Integer = 0 To checkedValues.Length - 1
                        Dim iVal As Integer = checkedValues(ix)
                        .ClearFilterParameters()
                        .Id = iVal

                        If RecordExists(iTestOld) = False Then
                            ' AddNew replaces mDataRow for each missing id, so this object ends up
                            ' holding the last record it created rather than whatever it held
                            ' before the call.
                            AddNew()

                            Dim iMeth As IMethodResult = SaveRecord(False)
                            If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return iMeth
                            End If
                        End If
                    Next
                    For ix As Integer = 0 To unCheckedValues.Length - 1
                        Dim iVal As Integer = unCheckedValues(ix)
                        .ClearFilterParameters()
                        .Id = iVal

                        If RecordExists(iTestOld) = True Then
                            ' EnforceDelete stays set on this object after the loop, so it also
                            ' applies to later DeleteRecord calls and to GetDeleteFilterArguments.
                            EnforceDelete = True
                            ' Runs with events off and ignoreWarnings True, using the same Id
                            ' filter that RecordExists has just matched.
                            Dim iMeth As IMethodResult = DeleteRecordsByFilterArguments(iTestOld, False, True)
                            If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return iMeth
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

    ''' <summary>
    ''' Passed straight to the base class. SaveRecord uses it to return success without touching the
    ''' database when nothing has changed.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Builds the complete save command. The SQL comes from the insert or update builder, chosen by
    ''' mbIsNew, and bIsInsert only decides how the shared parameters are added. SaveRecord passes
    ''' mbIsNew for both, so the two choices agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim mDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            mDbCommand = CreateInsertDbCommand(myDb)
        Else
            mDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, mDbCommand, bIsInsert)
        Return mDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim iCols As New Text.StringBuilder
        iCols.Append("INSERT INTO [dbo].[FreightLegTemplate](")
        iCols.Append(DISPLAY_FIELDNAME) 'Set
        iCols.Append(", SourceFacilityId")
        iCols.Append(", DestinationFacilityId")
        iCols.Append(", CustomerId")
        iCols.Append(", TransportCompanyId")
        iCols.Append(", Rate")
        iCols.Append(", FuelLevy")
        iCols.Append(", DeletedDate")
        iCols.Append(") VALUES(")
        ' These placeholder names must match the parameter names added in
        ' SaveRecordDbCommandCreateAddParameters, or the command will fail when it runs.
        iCols.Append(" @FreightLegTemplateSetId") 'Set
        iCols.Append(", @SourceFacilityId")
        iCols.Append(", @DestinationFacilityId")
        iCols.Append(", @CustomerId")
        iCols.Append(", @TransportCompanyId")
        iCols.Append(", @Rate")
        iCols.Append(", @FuelLevy")
        iCols.Append(", @DeletedDate")
        ' SCOPE_IDENTITY gives the identity created within this batch's scope, so the trailing
        ' SELECT reads back exactly the row just inserted.
        iCols.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightLegTemplate] WHERE FreightLegTemplateId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(iCols.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class. The WHERE clause matches
    ''' both the key in OldId and the timestamp last read, so if another save changed the row in
    ''' between, no row is updated and SaveRecord returns Busy. The trailing SELECT returns the key
    ''' and the row's new timestamp through the output parameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim iCols As New Text.StringBuilder
        iCols.Append("UPDATE [dbo].[FreightLegTemplate] SET ")
        iCols.Append(SaveRecordUpdateSQLGet)
        iCols.Append(" WHERE FreightLegTemplateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        'Return DBCommand string.  NOTE: This provides ID or the ConcurrencyId if either have been modified.  
        iCols.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[FreightLegTemplate] WHERE FreightLegTemplateId=@WhereId")
        Dim iDbCommand As System.Data.Common.DbCommand

        iDbCommand = myDb.GetSqlStringCommand(iCols.ToString())
        ' @WhereId takes OldId, the key as loaded, rather than ID, so the update targets the
        ' stored row even if ID has been changed in memory.
        myDb.AddInParameter(iDbCommand, "WhereId", DbType.Int32, OldId)
        Return iDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, FreightLegTemplateSetId)
        myDb.AddInParameter(myDbCommand, "SourceFacilityId", DbType.Int32, SourceFacilityId)
        myDb.AddInParameter(myDbCommand, "DestinationFacilityId", DbType.Int32, DestinationFacilityId)
        myDb.AddInParameter(myDbCommand, "CustomerId", DbType.Int32, CustomerId)
        myDb.AddInParameter(myDbCommand, "TransportCompanyId", DbType.Int32, TransportCompanyId)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "FuelLevy", DbType.Decimal, FuelLevy)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast to SqlCommand means this works only when mDb produces SQL Server commands. The
        ' parameter is added directly so that its direction can be set below.
        Dim iParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        If bIsInsert Then
            iParam.Direction = ParameterDirection.Output
        Else
            iParam.Direction = ParameterDirection.InputOutput
            iParam.Value = ConcurTimeStamp
        End If
        ' @ReturnId is an output in both cases: the insert batch fills it from SCOPE_IDENTITY and
        ' the update batch from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Collects every rule failure instead of stopping at the first, and tags each with the column
    ''' it concerns. Keys are compared with 0 only, so the -1 defaults pass those checks and are
    ''' caught, if at all, by the cross-field rules. A new record left at its defaults has all keys
    ''' at -1 and Rate at 0, which gives three errors: Rate, same source and destination, and
    ''' neither destination nor customer set.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        'Basic test for PK and must be unique 

        If FreightLegTemplateSetId = 0 Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Set must be specified."))
        End If

        If SourceFacilityId = 0 Then
            errors.Add(New ValidateRecordResult("SourceFacilityId", "Source Facility must be specified."))
        End If

        If DestinationFacilityId = 0 Then
            errors.Add(New ValidateRecordResult("DestinationFacilityId", "Destination Facility must be specified."))
        End If

        If CustomerId = 0 Then
            errors.Add(New ValidateRecordResult("CustomerId", "Customer must be specified."))
        End If

        If TransportCompanyId = 0 Then
            errors.Add(New ValidateRecordResult("TransportCompanyId", "Transport Company must be specified."))
        End If

        If Rate = 0 Then
            errors.Add(New ValidateRecordResult("Rate", "Rate must be specified."))
        End If

        ' Compares the raw ids, so a source and a destination both left at -1 count as the same
        ' facility.
        If SourceFacilityId = DestinationFacilityId Then
            errors.Add(New ValidateRecordResult("DestinationFacilityId", "Source and Destination Facility cannot be the same"))
        End If

        ' Refuses two positive ids. A 0 in either field is already reported above, and -1 marks
        ' the unused side. With And, both comparisons are always evaluated.
        If DestinationFacilityId > 0 And CustomerId > 0 Then
            errors.Add(New ValidateRecordResult("CustomerId", "Destination Facility and Customer cannot both be set"))
        End If

        ' Only the exact pair -1 and -1 is reported here. For example, destination 0 with customer
        ' -1 is caught instead by the "Destination Facility must be specified" rule.
        If DestinationFacilityId = -1 And CustomerId = -1 Then
            errors.Add(New ValidateRecordResult("DestinationFacilityId", "Destination Facility or Customer must be set"))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Adds the concurrency message under ConcurTimeStamp when the stored row version no longer
    ''' matches, then stops. The method is Overridable, so a derived class can replace it with
    ''' further database checks.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Validate record using the database 
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Builds a filter on OldId with an equality test on this row's timestamp, and lets the base
    ''' overload run it. Because OldId is used rather than ID, the check targets the record as it
    ''' was loaded. The literal column name is never empty, so the early True branch is not taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            Dim iTestOld As New FilterArguments
            With iTestOld
                .ClearFilterParameters()
                .Id() = OldId
                .ConcurTimeStamp("=") = Me.ConcurTimeStamp
                Return IsTimeStampCurrent(iTestOld)
            End With
        End If
    End Function

    ''' <summary>
    ''' Deletes the record with the given key. Remote clients go through DalvaVanProvider, which
    ''' also receives EnforceDelete. Locally the record is opened into this object and checked with
    ''' DeleteRecordOK, DeleteChildren runs, and then a delete command built from an Id filter is
    ''' executed. The first step that does not succeed has its result returned unchanged.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Delete record where primary key matches the specified value  

        If value.Equals(0) Then
            ' value.Equals(0) matches only a boxed Integer 0, so a zero of another numeric type,
            ' such as Long, passes this check. A Nothing value throws on the Equals call.
            Return New MethodResult(IMethodResult.MethodResultStatus.CriticalFailure, "Unable to delete " & Me.ClassNameAsWords & " & record where FreightLegTemplateId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Dim iMeth As New MethodResult
                Dim iResult As Boolean = mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, iMeth.ErrorMessage)
                If iResult = True Then
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    iMeth.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    iMeth.Result = IMethodResult.MethodResultStatus.FunctionalFailure
                End If
                Return iMeth

            Case Else
                Try
                    Dim iMeth As IMethodResult
                    ' Opening the record loads it into mDataRow and replaces whatever this object
                    ' held, so the DeletedDate test below reads the record being deleted.
                    iMeth = Me.OpenRecord(value)
                    ' Test if this record can be deleted without the Enforce Delete argument  
                    If iMeth.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful) ' Do nothing record was already marked as deleted  
                    End If

                    ' A failed open is returned only after the test above, which checks Result
                    ' before reading DeletedDate.
                    If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then Return iMeth

                    ' ignoreWarnings is passed as True whatever the caller asked for, so at this
                    ' step a local delete is stopped only by an error message.
                    iMeth = DeleteRecordOK(value, True)
                    If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then Return iMeth

                    iMeth = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then Return iMeth

                    Dim iFilter As New FilterArguments
                    With iFilter
                        .ClearFilterParameters()
                        .Id() = value
                        ' The Using block disposes the command even if execution throws. The
                        ' affected-row count is not checked, so a key with no stored row still
                        ' reaches the success path.
                        Using iDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(iFilter)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, iDbCommand)
                        End Using
                    End With

                    ' RecordIsDeleted is set directly, not through the DeletedDate setter, so
                    ' DeletedDate in mDataRow keeps the value it had when the record was opened.
                    RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.DeleteRecord, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' A SqlException with this Number is reported through
                        ' CoreApplication's foreign key message; any other exception gets the
                        ' generic text followed by its own message.
                        If CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Any other exception, whether from SQL or not, is reported with the generic
                    ' text followed by the exception's own message.
                    Return New MethodResult("Error Deleting 'Freight Leg Template' Record: " & ex.Message, ex)
                End Try

        End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. Remote clients let the provider fill the error and
    ''' warning messages, and its answer is mapped to Successful or CriticalFailure. Locally no
    ''' record-specific checks are made: the result starts as CriticalFailure and is returned if it
    ''' already carries an error, success comes back at once when ignoreWarnings is True, the result
    ''' is returned if it carries a warning, and otherwise it becomes success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Validate ability to delete record
        Dim iMethRes As New MethodResult(IMethodResult.MethodResultStatus.CriticalFailure)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Dim iResult As Boolean = mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, iMethRes.ErrorMessage, iMethRes.WarningMessage, ignoreWarnings)
                If iResult = True Then
                    iMethRes.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    iMethRes.Result = IMethodResult.MethodResultStatus.CriticalFailure
                End If
                Return iMethRes

            Case Else
                Dim iClassName As String = ClassNameAsWords

                If Len(iMethRes.ErrorMessage) > 0 Then
                    Return iMethRes
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
                If Len(iMethRes.WarningMessage) > 0 Then
                    Return iMethRes
                End If

                iMethRes.Result = IMethodResult.MethodResultStatus.Successful
                Return iMethRes
        End Select
    End Function

    ''' <summary>
    ''' Hands a new FreightLegTemplate, built from mSysArgs alone and so without this object's
    ''' transaction, to the base overload that works through the id list.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New FreightLegTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments that has no condition of its own beyond the DeletedDate parameter
    ''' added by its constructor, with events off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' ---------------------------
        Dim iFilter As New FilterArguments
        Return DeleteRecordsByFilterArguments(iFilter, False, False)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' No dependent tables are cleaned for this class, so the method returns success. DeleteRecord
    ''' still calls it between DeleteRecordOK and the delete command.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            ' Iterate through all the tables that have to be cleaned as part of a delete  
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Freight Leg Template", ex)
        End Try
    End Function

    ''' <summary>
    ''' Starts each delete-by-column filter. Without EnforceDelete the filter keeps the DeletedDate
    ''' parameter added by its constructor. With EnforceDelete set, ClearFilterParameters runs
    ''' first, so the column condition added by the caller is applied to a cleared filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim iFilterArguments As New FilterArguments
        If EnforceDelete Then
            iFilterArguments.ClearFilterParameters()
        End If
        Return iFilterArguments
    End Function

    ''' <summary>
    ''' Deletes every record in the given set by adding an equality on the set id to the filter from
    ''' GetDeleteFilterArguments. The four deletes that follow have the same shape for the other key
    ''' columns.
    ''' </summary>
    Public Function DeleteRecordsByFreightLegTemplateSetId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' ---------------------------
        ' Populate a filter arguments class with the required filters, and Then serialise them to an xml string
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()

        'Set Filter Parameters
        '_____________________
        iFilterArguments.FreightLegTemplateSetId("=") = value

        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' With value 5, deletes every record whose SourceFacilityId is 5, subject to the deleted-date
    ''' handling in GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsBySourceFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' ---------------------------
        ' Populate a filter arguments class with the required filters, and Then serialise them to an xml string
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()

        'Set Filter Parameters
        '_____________________
        iFilterArguments.SourceFacilityId("=") = value

        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Matches on DestinationFacilityId. Records that use a customer keep -1 here, so passing -1
    ''' would target all of them.
    ''' </summary>
    Public Function DeleteRecordsByDestinationFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' ---------------------------
        ' Populate a filter arguments class with the required filters, and Then serialise them to an xml string
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DestinationFacilityId("=") = value

        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Matches on CustomerId with the same filter start and the same events and warnings flags as
    ''' the other key deletes.
    ''' </summary>
    Public Function DeleteRecordsByCustomerId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' ---------------------------
        ' Populate a filter arguments class with the required filters, and Then serialise them to an xml string
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()

        'Set Filter Parameters
        '_____________________
        iFilterArguments.CustomerId("=") = value

        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Matches on TransportCompanyId and passes both flags through to
    ''' DeleteRecordsByFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByTransportCompanyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        ' ---------------------------
        ' Populate a filter arguments class with the required filters, and Then serialise them to an xml string
        Dim iFilterArguments As FilterArguments = GetDeleteFilterArguments()

        'Set Filter Parameters
        '_____________________
        iFilterArguments.TransportCompanyId("=") = value

        Return DeleteRecordsByFilterArguments(iFilterArguments, bBroadCastEvents, bIgnoreWarnings)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Clears the deletion date of the record with the given key, using a separate
    ''' FreightLegTemplate instance so that this object's own row is left untouched. Open and save
    ''' failures are thrown as ApplicationException rather than returned. The date handed to
    ''' ReActivateChildRecords is one minute before the stored deletion date: a record deleted at
    ''' 10:30 passes 10:29.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Perform simple recovery of deleted record
        If "DeletedDate".Length = 0 Then Exit Sub ' Not supported

        Dim iRecord As New FreightLegTemplate(mSysArgs, mDbTransaction)
        Dim iMeth As IMethodResult = iRecord.OpenRecord(value)
        If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(iMeth.ErrorMessage)
        End If
        ' Captured before the date is cleared, because the assignment below replaces it with the
        ' empty marker.
        Dim iOriginalDeletedDate As Date = iRecord.DeletedDate.AddMinutes(-1)

        ' Goes through the DeletedDate setter, which also sets RecordIsDeleted to False on that
        ' instance.
        iRecord.DeletedDate = Constants.EmptyDateValue

        iMeth = iRecord.SaveRecord
        If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(iMeth.ErrorMessage)
        End If

        ReActivateChildRecords(value, iOriginalDeletedDate)
    End Sub

    ''' <summary>
    ''' Has an empty body for this class, so reactivation affects only the record itself.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        ' Not implemented for this object  
    End Sub

    ''' <summary>
    ''' Lists the set id of every template, highest first, with one row per template, so a set with
    ''' several templates appears several times. The return value is whatever the base FetchList
    ''' overload produces, and the new filter brings its default DeletedDate parameter.
    ''' </summary>
    Public Function FetchHighestSetId() As Object 'Actually type of DISPLAY_FIELDNAME 
        Dim iFilter As New FilterArguments
        Dim iSQLFetch As String = "SELECT [dbo].[FreightLegTemplate].FreightLegTemplateSetId AS [Set] FROM [dbo].[FreightLegTemplate]"
        Dim iSQLWhere As String = ""
        Dim iSQLGroupBy As String = String.Empty
        Dim iSQLOrderBy As String = " ORDER BY [dbo].[FreightLegTemplate].FreightLegTemplateSetId DESC"
        Return FetchList(iFilter, iSQLFetch, iSQLGroupBy, iSQLOrderBy, iSQLWhere)
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so the constructor's DeletedDate parameter applies.
    ''' ListAsFreightLegTemplates, by contrast, passes Nothing.
    ''' </summary>
    Public Function FreightLegTemplates() As IQueryable(Of FreightLegTemplate)
        Return FreightLegTemplates(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select with the given filter, then wraps each returned row in its own
    ''' FreightLegTemplate that shares this object's system arguments and transaction. The list is
    ''' copied to an array before AsQueryable, so any LINQ the caller adds runs in memory over
    ''' objects already loaded, not as SQL.
    ''' </summary>
    Private Function FreightLegTemplates(ByVal filterArgs As IFilterArguments) As IQueryable(Of FreightLegTemplate)
        'Create a Collection class containing FreightLegTemplate objects  
        Dim iDataTable As System.Data.DataTable
        Dim iChild As FreightLegTemplate
        Dim iList As New List(Of FreightLegTemplate)

        Dim iSQLFetch As String = "SELECT  FreightLegTemplateId, FreightLegTemplateSetId, SourceFacilityId, DestinationFacilityId, CustomerId, TransportCompanyId, Rate, FuelLevy, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightLegTemplate]"
        Dim iSQLGroupBy As String = String.Empty

        Using iDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, iSQLFetch, iSQLGroupBy)
            iDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, iDbCommand)
        End Using

        ' Each child is filled from its row through OpenRecordByDataRow, so no query is run per
        ' row.
        For Each iDataRow As System.Data.DataRow In iDataTable.Rows
            iChild = New FreightLegTemplate(mSysArgs, mDbTransaction)
            iChild.OpenRecordByDataRow(iDataRow)
            iList.Add(iChild)
        Next
        Return iList.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        'Returns a default DataTable using ListAsDataSet. 
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
    ''' accepted, and any other value throws SystemException. The result is LIST_SQL with the
    ''' generated WHERE clause and the sort on set id, giving two columns: the key, and the set id
    ''' under the heading "Freight Leg Template Set".
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim iSelect As String
                Dim iOrderBy As String
                Dim iGroupBy As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        iSelect = LIST_SQL
                        iOrderBy = LIST_SQL_ORDER_BY
                        iGroupBy = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is generated from the filter's parameters, in the same way as in
                ' FetchListForComboControl and FetchList.
                Dim iWhere As String = CreateWhereFromArrayList(filterArgs)
                Using cmd As Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, iSelect, iWhere, iOrderBy, iGroupBy)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        'Returns a default DataTable that can be used to populate combo style controls.  
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns an ID column and the set's description under Set. The LEFT OUTER JOIN keeps a
    ''' template whose set row is missing, showing a null Set. Only an empty OptionalStringArgument
    ''' is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        Dim iSQLFetch As String
        Dim iSQLWhere As String
        Dim iSQLGroupBy As String
        Dim iSQLOrderBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                iSQLGroupBy = ""
                ' The empty ORDER BY assigned here is replaced two lines later by the sort on set
                ' description.
                iSQLOrderBy = ""
                iSQLFetch = "SELECT  [dbo].[FreightLegTemplate].FreightLegTemplateId As [ID], [dbo].[FreightLegTemplateSet].FreightLegTemplateSetDescription AS [Set] FROM " & FreightLegTemplate.TABLE_NAME &
                            "  LEFT OUTER JOIN [dbo].[FreightLegTemplateSet] ON [dbo].[FreightLegTemplate].FreightLegTemplateSetId = [dbo].[FreightLegTemplateSet].FreightLegTemplateSetId"
                iSQLOrderBy = " ORDER BY dbo.FreightLegTemplateSet.FreightLegTemplateSetDescription ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        iSQLWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, iSQLFetch, iSQLWhere, iSQLOrderBy, iSQLGroupBy)
    End Function

    ''' <summary>
    ''' Passes an empty list of unique fields through GetMappedFieldNames to
    ''' IsRecordUniqueInDataTable, so no field of this class takes part in the match. The method is
    ''' Overridable, so a derived class can supply its own fields.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As System.Data.DataRow) As Boolean
        ' Indicates if this object is matched
        Dim iUniqueFields As String() = {}
        iUniqueFields = GetMappedFieldNames(iUniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, iUniqueFields)
    End Function

    ''' <summary>
    ''' Same as the overload below, with empty ORDER BY text.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        'Returns a filtered list. 
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, which brings the default DeletedDate parameter.
    ''' The select joins the set, the source facility, the destination facility under the alias
    ''' Facility_1, the customer and the transport company, and returns each id with its
    ''' description. All five joins are INNER, so a template appears only when each of its five keys
    ''' matches an existing row.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'Returns a filtered list. 
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim iSQLFetch As String
        Dim iSQLWhere As String
        Dim iSQLGroupBy As String

        ' As with the other list methods, only an empty OptionalStringArgument selects the query.
        ' Any other value throws before any SQL is built.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                iSQLFetch = "SELECT [dbo].[FreightLegTemplate].FreightLegTemplateId AS [ID], [dbo].[FreightLegTemplateSet].FreightLegTemplateSetId, [dbo].[FreightLegTemplateSet].FreightLegTemplateSetDescription AS [Set], [dbo].[Facility].FacilityId AS SourceFacilityId, [dbo].[Facility].FacilityDescription AS [Source Facility], Facility_1.FacilityId AS DestinationFacilityId, Facility_1.FacilityDescription AS [Destination Facility], [dbo].[Customer].CustomerID, [dbo].[Customer].CustomerDescription AS [Customer], [dbo].[TransportCompany].TransportCompanyId, [dbo].[TransportCompany].TransportCompanyDescription AS [Transport Company], [dbo].[FreightLegTemplate].Rate AS [Rate], [dbo].[FreightLegTemplate].FuelLevy AS [FuelLevy], [dbo].[FreightLegTemplate].DeletedDate AS [Deleted Date], [dbo].[FreightLegTemplate].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[FreightLegTemplate]  INNER JOIN dbo.[FreightLegTemplateSet] ON [dbo].[FreightLegTemplate].[FreightLegTemplateSetId] = dbo.[FreightLegTemplateSet].[FreightLegTemplateSetId] INNER JOIN dbo.[Facility] ON [dbo].[FreightLegTemplate].[SourceFacilityId] = dbo.[Facility].[FacilityId] INNER JOIN dbo.[Facility] AS Facility_1 ON [dbo].[FreightLegTemplate].[DestinationFacilityId] = Facility_1.[FacilityId] INNER JOIN dbo.[Customer] ON [dbo].[FreightLegTemplate].[CustomerId] = dbo.[Customer].[CustomerID] INNER JOIN dbo.[TransportCompany] ON [dbo].[FreightLegTemplate].[TransportCompanyId] = dbo.[TransportCompany].[TransportCompanyId]"
                iSQLGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        iSQLWhere = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, iSQLFetch, iSQLWhere, orderBySql, iSQLGroupBy)
    End Function

    ''' <summary>
    ''' No fetch names are defined locally, so every local call throws SystemException naming the
    ''' fetch and this type. Only remote clients get a data set, from the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    ' Customise your fetches names by adding Case statements in here 
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType().Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally every method name is unsupported: errmsg is filled in and False is returned, with no
    ''' exception thrown.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same local behaviour as the string overload: errMsg names the fetch and this type, and the
    ''' result is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.BusinessLogicWcf, ISystemArguments.ClientTypeIndex.BusinessLogicRest
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    ' Add more fetch Case statements in here 
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so the constructor's DeletedDate parameter
    ''' is not part of this command.
    ''' </summary>
    Public Function ListAsFreightLegTemplates() As List(Of FreightLegTemplate)
        ' Returns a collection of values
        Return ListAsFreightLegTemplates(Nothing)
    End Function

    ''' <summary>
    ''' Uses the same row-to-object loop as FreightLegTemplates, but returns the List itself instead
    ''' of an IQueryable.
    ''' </summary>
    Private Function ListAsFreightLegTemplates(ByVal filterArgs As IFilterArguments) As List(Of FreightLegTemplate)
        'Create a Collection class containing FreightLegTemplate objects  
        Dim iDataTable As System.Data.DataTable
        Dim iChild As FreightLegTemplate
        Dim iList As New List(Of FreightLegTemplate)

        Dim iSQLFetch As String = "SELECT  FreightLegTemplateId, FreightLegTemplateSetId, SourceFacilityId, DestinationFacilityId, CustomerId, TransportCompanyId, Rate, FuelLevy, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightLegTemplate]"
        Dim iSQLGroupBy As String = String.Empty

        Using iDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, iSQLFetch, iSQLGroupBy)
            iDataTable = ExecuteDataTable(mSysArgs, mDbTransaction, iDbCommand)
        End Using

        For Each iDataRow As System.Data.DataRow In iDataTable.Rows
            iChild = New FreightLegTemplate(mSysArgs, mDbTransaction)
            iChild.OpenRecordByDataRow(iDataRow)
            iList.Add(iChild)
        Next

        Return iList
    End Function

    ''' <summary>
    ''' Returns, in memory, the templates in the given set whose DeletedDate is on or after the
    ''' given cut-off. A record whose DeletedDate falls before the cut-off is left out.
    ''' </summary>
    Public Function FreightLegTemplatesByFreightLegTemplateSetId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightLegTemplate)
        ' Return values filtered by FreightLegTemplateSetId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.FreightLegTemplateSetId("=") = value

        Return FreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Uses the same filter, but goes through ListAsDataTable, so remote clients are served by the
    ''' provider and the table holds only the key and set id columns.
    ''' </summary>
    Public Function ListAsDataTableByFreightLegTemplateSetId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by FreightLegTemplateSetId
        ' Populate a filter arguments class with the required filters, then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.FreightLegTemplateSetId("=") = value

        Return Me.ListAsDataTable(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Uses the same filter and returns the matches as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreightLegTemplatesByFreightLegTemplateSetId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightLegTemplate)
        ' Return values filtered by FreightLegTemplateSetId
        ' Populate a filter arguments class with the required filters, and serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.FreightLegTemplateSetId("=") = value

        Return ListAsFreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Feeds the same filter to the combo list, which returns ID and set description sorted by
    ''' description.
    ''' </summary>
    Public Function FetchListForComboControlByFreightLegTemplateSetId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by FreightLegTemplateSetId
        ' Populate a filter arguments class with the required filters, And Then serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.FreightLegTemplateSetId("=") = value

        Return FetchListForComboControl(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the templates with the given source facility and a DeletedDate on or after the
    ''' cut-off, as an in-memory IQueryable.
    ''' </summary>
    Public Function FreightLegTemplatesBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightLegTemplate)
        ' Return values filtered by SourceFacilityId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.SourceFacilityId("=") = value

        Return FreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the source-facility matches through ListAsDataTable, with its two-column layout and
    ''' sort on set id.
    ''' </summary>
    Public Function ListAsDataTableBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by SourceFacilityId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.SourceFacilityId("=") = value

        Return Me.ListAsDataTable(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the source-facility matches as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreightLegTemplatesBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightLegTemplate)
        ' Return values filtered by SourceFacilityId
        ' Populate a filter arguments class with the required filters, and serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.SourceFacilityId("=") = value

        Return ListAsFreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the source-facility matches in the ID and Set layout used for combo controls.
    ''' </summary>
    Public Function FetchListForComboControlBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by SourceFacilityId
        ' Populate a filter arguments class with the required filters, And Then serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.SourceFacilityId("=") = value

        Return FetchListForComboControl(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Filters on DestinationFacilityId. A value of -1 selects the records whose destination is a
    ''' customer.
    ''' </summary>
    Public Function FreightLegTemplatesByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightLegTemplate)
        ' Return values filtered by DestinationFacilityId
        ' Populate a filter arguments class with the requeired filter, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.DestinationFacilityId("=") = value

        Return FreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the destination-facility matches as the two-column data table.
    ''' </summary>
    Public Function ListAsDataTableByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by DestinationFacilityId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.DestinationFacilityId("=") = value

        Return Me.ListAsDataTable(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the destination-facility matches as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreightLegTemplatesByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightLegTemplate)
        ' Return values filtered by DestinationFacilityId
        ' Populate a filter arguments class with the required filters, and serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.DestinationFacilityId("=") = value

        Return ListAsFreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the destination-facility matches in the combo-control layout.
    ''' </summary>
    Public Function FetchListForComboControlByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by DestinationFacilityId
        ' Populate a filter arguments class with the required filters, And Then serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.DestinationFacilityId("=") = value

        Return FetchListForComboControl(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Filters on CustomerId together with the DeletedDate cut-off.
    ''' </summary>
    Public Function FreightLegTemplatesByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightLegTemplate)
        ' Return values filtered by CustomerId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.CustomerId("=") = value

        Return FreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the customer matches through ListAsDataTable, so a non-empty OptionalStringArgument
    ''' cannot reach it from here.
    ''' </summary>
    Public Function ListAsDataTableByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by CustomerId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.CustomerId("=") = value

        Return Me.ListAsDataTable(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the customer matches as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreightLegTemplatesByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightLegTemplate)
        ' Return values filtered by CustomerId
        ' Populate a filter arguments class with the required filters, and serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.CustomerId("=") = value

        Return ListAsFreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the customer matches in the combo-control layout.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by CustomerId
        ' Populate a filter arguments class with the required filters, And Then serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.CustomerId("=") = value

        Return FetchListForComboControl(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Filters on TransportCompanyId together with the DeletedDate cut-off.
    ''' </summary>
    Public Function FreightLegTemplatesByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of FreightLegTemplate)
        ' Return values filtered by TransportCompanyId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.TransportCompanyId("=") = value

        Return FreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the transport-company matches as the two-column data table.
    ''' </summary>
    Public Function ListAsDataTableByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by TransportCompanyId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.TransportCompanyId("=") = value

        Return Me.ListAsDataTable(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the transport-company matches as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreightLegTemplatesByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of FreightLegTemplate)
        ' Return values filtered by TransportCompanyId
        ' Populate a filter arguments class with the required filters, and serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.TransportCompanyId("=") = value

        Return ListAsFreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the transport-company matches in the combo-control layout.
    ''' </summary>
    Public Function FetchListForComboControlByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As System.Data.DataTable
        ' Return values filtered by TransportCompanyId
        ' Populate a filter arguments class with the required filters, And Then serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.TransportCompanyId("=") = value

        Return FetchListForComboControl(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Applies only the DeletedDate cut-off, with no key condition, so records of every set,
    ''' facility, customer and company are included.
    ''' </summary>
    Public Function FreightLegTemplatesByDeletedDate(ByVal value As Date) As IQueryable(Of FreightLegTemplate)
        ' Return values filtered by DeletedDate
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = value

        Return FreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the date-only filter through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        ' Return values filtered by DeletedDate
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = value

        Return Me.ListAsDataTable(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the date-only filter as a List of loaded objects.
    ''' </summary>
    Public Function ListAsFreightLegTemplatesByDeletedDate(ByVal value As Date) As List(Of FreightLegTemplate)
        ' Return values filtered by DeletedDate
        ' Populate a filter arguments class with the required filters, and serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = value

        Return ListAsFreightLegTemplates(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Returns the date-only filter in the combo-control layout.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        ' Return values filtered by DeletedDate
        ' Populate a filter arguments class with the required filters, And Then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = value

        Return FetchListForComboControl(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Counts the matching rows through the base RecordCount instead of loading them, using the
    ''' same set and date conditions as the list methods above.
    ''' </summary>
    Public Function RecordCountByFreightLegTemplateSetId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Return values filtered by FreightLegTemplateSetId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.FreightLegTemplateSetId("=") = value

        Return Me.RecordCount(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Counts the records for one source facility on or after the cut-off.
    ''' </summary>
    Public Function RecordCountBySourceFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Return values filtered by SourceFacilityId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.SourceFacilityId("=") = value

        Return Me.RecordCount(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Counts the records for one destination facility. Passing -1 counts the records that use a
    ''' customer instead.
    ''' </summary>
    Public Function RecordCountByDestinationFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Return values filtered by DestinationFacilityId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.DestinationFacilityId("=") = value

        Return Me.RecordCount(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Counts the records for one customer on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByCustomerId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Return values filtered by CustomerId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.CustomerId("=") = value

        Return Me.RecordCount(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Counts the records for one transport company on or after the cut-off.
    ''' </summary>
    Public Function RecordCountByTransportCompanyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        ' Return values filtered by TransportCompanyId
        ' Populate a filter arguments class with the required filters, and then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = deletedDate
        iFilterArguments.TransportCompanyId("=") = value

        Return Me.RecordCount(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Counts every record whose DeletedDate is on or after the given value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Return values filtered by DeletedDate
        ' Populate a filter arguments class with the required filters, And then Serialise them to an xml string
        ' ---------------------------
        Dim iFilterArguments As New FilterArguments

        'Set Filter Parameters
        '_____________________
        iFilterArguments.DeletedDate(">=") = value

        Return Me.RecordCount(iFilterArguments)
        ' ---------------------------
    End Function

    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor. Set-up specific to
    ''' this class is in NewCommon below.
    ''' </summary>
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

    ''' <summary>
    ''' Runs the base set-up first, then records the readable class name used in error texts and
    ''' turns on UsesDeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Uses the same column list as FieldNames.OpenRecordSelect and the list loaders, in the order
    ''' of FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  FreightLegTemplateId, FreightLegTemplateSetId, SourceFacilityId, DestinationFacilityId, CustomerId, TransportCompanyId, Rate, FuelLevy, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightLegTemplate]"
    End Function

    ''' <summary>
    ''' Converts the row to and from a dictionary. Setting it creates a row first if none exists,
    ''' copies the values in, and rebuilds the state of a loaded record: OldId from the key, mbIsNew
    ''' when the key is 0, and RecordIsDeleted when DeletedDate is not the empty marker. For
    ''' example, a dictionary with key 12 gives OldId 12 and mbIsNew False, so the next save is an
    ''' UPDATE on row 12 that must also match the dictionary's timestamp.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal Value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then Call NewData()

            RecordDataToDataRow(Value, mDataRow)

            OldId = ID
            mbIsNew = CBool(CInt(mDataRow("FreightLegTemplateId")) = 0)
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns, their types and their defaults, which the blank rows used by
    ''' AddNew and InitDataRow start from. Keys default to -1, which passes ValidateRecord's zero
    ''' checks, the amounts default to 0, and DeletedDate defaults to the empty marker.
    ''' CreatedDateTime has no default, which is why AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable
        With mDataTable
            Dim dc As DataColumn
            'Primary Key 
            dc = New DataColumn("FreightLegTemplateId", GetType(Integer))
            ' 0 is the key that OpenRecord refuses and that RecordData treats as a record not yet
            ' stored.
            dc.DefaultValue = 0
            .Columns.Add(dc)
            'Parent Id but not Declared as Foreign Key 
            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 marks an unassigned key. The related-object properties answer it with a blank
            ' record instead of a lookup, and ValidateRecord does not count it as missing.
            dc.DefaultValue = -1
            .Columns.Add(dc)
            'Declared as Foreign Key => a class named SourceFacility 
            dc = New DataColumn("SourceFacilityId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            'Declared as Foreign Key => a class named DestinationFacility 
            dc = New DataColumn("DestinationFacilityId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            'Declared as Foreign Key => a class named Customer 
            dc = New DataColumn("CustomerId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            'Declared as Foreign Key => a class named TransportCompany 
            dc = New DataColumn("TransportCompanyId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)
            'Mandatory field => must be inititalised to a meaningful value 
            dc = New DataColumn("Rate", GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            'Mandatory field => must be inititalised to a meaningful value 
            dc = New DataColumn("FuelLevy", GetType(Decimal))
            dc.DefaultValue = 0
            .Columns.Add(dc)
            'Mandatory field 
            dc = New DataColumn("DeletedDate", GetType(Date))
            ' Makes a row created from this table start live, which matches what the DeletedDate
            ' setter and RecordData expect.
            dc.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dc)
            'Mandatory field 
            dc = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(dc)
            'Timestamp column created for Concurrency control  
            dc = New DataColumn("ConcurTimeStamp", GetType(System.Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)
        End With
    End Sub

    ''' <summary>
    ''' Creates and saves one template from the given values and reuses this object to do it: AddNew
    ''' discards any record the object held, and DeletedDate and CreatedDateTime come from AddNew.
    ''' The values are not checked here; for example, destination 7 together with customer 3 reaches
    ''' SaveRecord, and only ValidateRecord refuses that pair. Any unsuccessful save, and any
    ''' exception, comes back as FunctionalFailure carrying only the message text.
    ''' </summary>
    Public Function CreateNewTemplate(ByVal sourceSiteId As Integer, ByVal destinationSiteId As Integer, ByVal destinationCustomerId As Integer, ByVal transportCompanyIdValue As Integer,
                               ByVal rateValue As Decimal, ByVal fuelLevyValue As Decimal, ByVal templateSetId As Integer) As IMethodResult

        Try
            AddNew()
            FreightLegTemplateSetId = templateSetId
            SourceFacilityId = sourceSiteId
            DestinationFacilityId = destinationSiteId
            CustomerId = destinationCustomerId
            TransportCompanyId = transportCompanyIdValue
            Rate = rateValue
            FuelLevy = fuelLevyValue

            Dim iMeth As IMethodResult = SaveRecord()
            If iMeth.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return New MethodResult(IMethodResult.MethodResultStatus.FunctionalFailure, iMeth.ErrorMessage)
            End If

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.FunctionalFailure, ex.Message)
        End Try

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' A typed wrapper over BaseFilterArguments. Each property registers a condition on one
    ''' FreightLegTemplate column through SetFilter, with the optional argument choosing the
    ''' comparison operator, and reads the value back through GetFilterValue with a fallback. A new
    ''' instance already carries the default DeletedDate parameter from its constructor.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=", so .Id = 12 registers a FreightLegTemplateId equality on
        ''' 12. The getter passes 0 as its fallback.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            ' Return and set values to the primary field for the "FreightLegTemplate" table 
            Get
                Return GetFilterValue(Of Integer)(FreightLegTemplate.TABLE_NAME, "FreightLegTemplateId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(FreightLegTemplate.TABLE_NAME, "FreightLegTemplateId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME for the column, so it follows that constant if the constant
        ''' changes.
        ''' </summary>
        Public Property FreightLegTemplateSetId(Optional ByVal arithOperator As String = "=") As Integer
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Integer)(FreightLegTemplate.TABLE_NAME, FreightLegTemplate.DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(FreightLegTemplate.TABLE_NAME, FreightLegTemplate.DISPLAY_FIELDNAME, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Integer)(FreightLegTemplate.TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(FreightLegTemplate.TABLE_NAME, "SourceFacilityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property DestinationFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Integer)(FreightLegTemplate.TABLE_NAME, "DestinationFacilityId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(FreightLegTemplate.TABLE_NAME, "DestinationFacilityId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Integer)(FreightLegTemplate.TABLE_NAME, "CustomerId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(FreightLegTemplate.TABLE_NAME, "CustomerId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property TransportCompanyId(Optional ByVal arithOperator As String = "=") As Integer
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Integer)(FreightLegTemplate.TABLE_NAME, "TransportCompanyId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(FreightLegTemplate.TABLE_NAME, "TransportCompanyId", DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The Decimal and Date properties pass Nothing as their fallback, which converts to 0 and
        ''' Date.MinValue for these value types.
        ''' </summary>
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Decimal)(FreightLegTemplate.TABLE_NAME, "Rate", Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(FreightLegTemplate.TABLE_NAME, "Rate", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property FuelLevy(Optional ByVal arithOperator As String = "=") As Decimal
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Decimal)(FreightLegTemplate.TABLE_NAME, "FuelLevy", Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(FreightLegTemplate.TABLE_NAME, "FuelLevy", DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The By-methods of the outer class set this with "&gt;=" to keep records whose deletion
        ''' date is on or after a cut-off.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Date)(FreightLegTemplate.TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(FreightLegTemplate.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Registers a between-range on DeletedDate through SetDateRange, rather than a single
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Set Between range for "DeletedDate" 
            SetDateRange(FreightLegTemplate.TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Date)(FreightLegTemplate.TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(FreightLegTemplate.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            'Set Between range for "CreatedDateTime" 
            SetDateRange(FreightLegTemplate.TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent sets this with "=" to compare the stored row version with the one
        ''' held in memory. The value is passed as DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            ' Property Template to create UI defined filters In Filtering expressions 
            Get
                Return GetFilterValue(Of Byte())(FreightLegTemplate.TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(FreightLegTemplate.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter gets the DeletedDate parameter. Lookups by id therefore clear the
        ''' filter before setting Id, and GetDeleteFilterArguments clears it only when EnforceDelete
        ''' is set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            'Delete "Delete" handling 
            MyBase.AddDefaultDeletedDateParameter(FreightLegTemplate.TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Holds the column-name constants used by GetFieldNames and InitDataRow. Id and
    ''' FreightLegTemplateId name the same column.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "FreightLegTemplateId"
        Public Const FreightLegTemplateId As String = "FreightLegTemplateId"
        Public Const FreightLegTemplateSetId As String = "FreightLegTemplateSetId"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const DestinationFacilityId As String = "DestinationFacilityId"
        Public Const CustomerId As String = "CustomerId"
        Public Const TransportCompanyId As String = "TransportCompanyId"
        Public Const Rate As String = "Rate"
        Public Const FuelLevy As String = "FuelLevy"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  FreightLegTemplateId, FreightLegTemplateSetId, SourceFacilityId, DestinationFacilityId, CustomerId, TransportCompanyId, Rate, FuelLevy, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[FreightLegTemplate]"

        ''' <summary>
        ''' Lists the eleven columns in the same order as OpenRecordSelect. Id is left out, so each
        ''' column appears only once.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.FreightLegTemplateId, FieldNames.FreightLegTemplateSetId, FieldNames.SourceFacilityId, FieldNames.DestinationFacilityId, FieldNames.CustomerId, FieldNames.TransportCompanyId, FieldNames.Rate, FieldNames.FuelLevy, FieldNames.DeletedDate,
                 FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class


    '_________________________________________________________________
    '               ------------------------------------------
    '               --------   END OF GENERATED CODE  --------
    '               ------------------------------------------
    '________________________________________________________________

End Class
