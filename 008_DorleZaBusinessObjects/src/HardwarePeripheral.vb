' Maps one row of [dbo].[HardwarePeripheral] onto an object: typed properties read and write
' mDataRow, FieldNames names its columns, and the nested FilterArguments builds the filters that
' the base class's queries use. A record starts with AddNew or OpenRecord and is written by
' SaveRecord. SaveRecord validates, checks code uniqueness and the concurrency stamp, runs an
' INSERT or a stamp-guarded UPDATE, and copies the new id and stamp back into the row. OldId and
' mbIsNew carry identity between calls, and every UPDATE targets OldId. AspNet and WebApi clients
' send saves, deletes, ListAsDataTable, FetchDataSet and generic operations to
' mSysArgs.DalvaVanProvider instead of running local SQL.
Option Strict On
Option Explicit On
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Business object over a single DataRow in mDataTable, persisted to
''' [dbo].[HardwarePeripheral]. Deletes are soft, through DeletedDate, and updates use
''' ConcurTimeStamp for optimistic concurrency. For AspNet and WebApi clients each data call
''' goes to mSysArgs.DalvaVanProvider instead of running SQL here.
''' </summary>
<DataContract()> Public Class HardwarePeripheral
    Inherits BaseBusinessClass

    ''' <summary>
    ''' The key of a record not yet saved.
    ''' </summary>
    Private Const NEW_RECORD As Integer = 0

    ''' <summary>
    ''' Names the description column. It serves as DisplayMember, as the column that
    ''' FilterArguments.HardwarePeripheralDescription filters on, and as a member name matched in
    ''' GetPropertysFieldName, so all three uses follow this one constant.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "HardwarePeripheralDescription"
    Public Const ClassNameToText As String = "Hardware Peripheral"
    ''' <summary>
    ''' The schema-qualified name passed to every SetFilter and GetFilterValue call in
    ''' FilterArguments and returned by TableName. The SQL strings in this class spell the table out
    ''' literally rather than using this constant, so renaming the table means editing those strings
    ''' too.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[HardwarePeripheral]"

    ''' <summary>
    ''' Caches for the lazily loaded HardwareCommsMethod and HardwareDataFormat properties. Each
    ''' cached object is kept until its getter finds that its ID differs from the matching foreign
    ''' key. It is set back to Nothing when reopening it fails.
    ''' </summary>
    Private _hardwareCommsMethod As HardwareCommsMethod
    Private _hardwareDataFormat As HardwareDataFormat

    Public SkipDbUniquesness As Boolean   'Place these fields to get around issues with new Property procedures created for Data Objects that (a) have uniqueness and (b) a link to this field

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored stamp no longer matches the one held in this
    ''' object.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Base query for ListAsDataTable. The WHERE text built from the filter goes between this and
    ''' LIST_SQL_ORDER_BY, and the bracketed aliases become the column names of the returned
    ''' DataTable.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT HardwarePeripheralId, HardwarePeripheralCode As [Hardware Peripheral Code], HardwarePeripheralDescription As [Hardware Peripheral Description] FROM [dbo].[HardwarePeripheral]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY HardwarePeripheralDescription"

    ''' <summary>
    ''' Returns the nested FilterArguments, so base-class code that builds filters generically
    ''' receives one whose constructor has already added this table's DeletedDate parameter.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property's member name to its column for filter expressions. Most names map to
    ''' themselves, but ID becomes HardwarePeripheralId and IpAddress becomes IPAddress. Any member
    ''' not listed, such as HardwareCommsMethod, HardwareDataFormat or RecordData, throws
    ''' NotSupportedException, so a new column must be added here before a filter can name it by
    ''' property.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID" : GetPropertysFieldName = "HardwarePeripheralId"
            Case "HardwarePeripheralCode" : GetPropertysFieldName = "HardwarePeripheralCode"
            Case HardwarePeripheral.DISPLAY_FIELDNAME : GetPropertysFieldName = HardwarePeripheral.DISPLAY_FIELDNAME
            Case "HardwareCommsMethodId" : GetPropertysFieldName = "HardwareCommsMethodId"
            Case "HardwareDataFormatId" : GetPropertysFieldName = "HardwareDataFormatId"
            Case "IpAddress" : GetPropertysFieldName = "IPAddress"
            Case "Port" : GetPropertysFieldName = "Port"
            Case "ComPort" : GetPropertysFieldName = "ComPort"
            Case "BaudRate" : GetPropertysFieldName = "BaudRate"
            Case "DataBits" : GetPropertysFieldName = "DataBits"
            Case "Parity" : GetPropertysFieldName = "Parity"
            Case "DeletedDate" : GetPropertysFieldName = "DeletedDate"
            Case "CreatedDateTime" : GetPropertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp" : GetPropertysFieldName = "ConcurTimeStamp"
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns UniqueDescription, so a peripheral converted to text shows its code rather than its
    ''' type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the text from HardwarePeripheralCode alone, so a code of "PRN01" gives "PRN01".
    ''' Peripherals are told apart by the code, which ValidateRecordUsingDatabase checks for
    ''' duplicates before each local save.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim descr As New StringBuilder
            If descr.Length > 0 Then
                descr.Append(", ")
            End If

            descr.Append(HardwarePeripheralCode)


            Return descr.ToString
        End Get
    End Property

    ''' <summary>
    ''' FindMember, PrimaryKeyFieldName and ValueMember point the base class at columns named in
    ''' FieldNames. Lookups go by code, while keys and bound values use HardwarePeripheralId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.HardwarePeripheralCode
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    ''' <summary>
    ''' Bound lists show the description column, while ValueMember supplies the id behind each
    ''' entry.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return HardwarePeripheral.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' A DBNull id reads back as the Integer 0 (NEW_RECORD). The setter turns Nothing or DBNull
    ''' into DBNull, which the getter then also reports as 0. The value is typed as Object, so
    ''' callers convert it with CInt, as OpenRecord and RecordExists do.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item(FieldNames.HardwarePeripheralId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.HardwarePeripheralId)
            End If
        End Get
        Set(ByVal value As Object)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item(FieldNames.HardwarePeripheralId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.HardwarePeripheralId) = value
            End If
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "HardwarePeripheralCode"), _
        StringLength(20), _
        Required(ErrorMessage:="Code is required"), _
        DisplayName("Code")> _
    Public Property HardwarePeripheralCode() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.HardwarePeripheralCode))
        End Get
        Set(ByVal value As String)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            value = Trim(value)
            mDataRow.Item(FieldNames.HardwarePeripheralCode) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "HardwarePeripheralDescription"), _
        StringLength(50), _
        Required(ErrorMessage:="Description is required"), _
        DisplayName("Description")> _
    Public Property HardwarePeripheralDescription() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.HardwarePeripheralDescription))
        End Get
        Set(ByVal value As String)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            value = Trim(value)
            mDataRow.Item(FieldNames.HardwarePeripheralDescription) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "HardwareCommsMethodId"), _
        Required(ErrorMessage:="Hardware Comms Method is required"), _
        UIHint("DDLHardwareCommsMethods"), _
        RadListFilterAttribute(True, 0), _
        DisplayName("Hardware Comms Method")> _
    Public Property HardwareCommsMethodId() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.HardwareCommsMethodId))
        End Get
        Set(ByVal value As Integer)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            mDataRow.Item(FieldNames.HardwareCommsMethodId) = value
            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' The first call creates an instance on this object's mSysArgs and mDbTransaction and calls
    ''' AddNew on it. Each call then compares the cached ID with HardwareCommsMethodId. When they
    ''' match, no query runs. A key of -1 resets the cache with AddNew, and any other key reopens
    ''' the cache with OpenRecord.
    ''' </summary>
    Public ReadOnly Property HardwareCommsMethod() As HardwareCommsMethod
        Get
            If _hardwareCommsMethod Is Nothing Then
                _hardwareCommsMethod = New HardwareCommsMethod(mSysArgs, mDbTransaction)
                _hardwareCommsMethod.AddNew()
            End If

            With _hardwareCommsMethod
                If CInt(.ID) <> HardwareCommsMethodId Then
                    'mType is not loaded
                    If HardwareCommsMethodId = -1 Then
                        'No Id so create a new instance
                        .AddNew()
                    Else
                        'Id so load the record
                        Dim result As IMethodResult
                        result = .OpenRecord(HardwareCommsMethodId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            ' The With block keeps the reference it took at its start, so
                            ' .ClassNameAsWords in the message below is still read from the failed
                            ' instance after the field is cleared. The next call to this getter
                            ' starts again from a fresh instance.
                            _hardwareCommsMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _hardwareCommsMethod
        End Get
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "HardwareDataFormatId"), _
        Required(ErrorMessage:="Hardware Data Format is required"), _
        UIHint("DDLHardwareDataFormats"), _
        RadListFilterAttribute(True, 0), _
        DisplayName("Hardware Data Format")> _
    Public Property HardwareDataFormatId() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.HardwareDataFormatId))
        End Get
        Set(ByVal value As Integer)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            mDataRow.Item(FieldNames.HardwareDataFormatId) = value
            Exit Property
        End Set
    End Property

    ''' <summary>
    ''' Uses the same load-and-compare steps as HardwareCommsMethod, keyed on HardwareDataFormatId
    ''' and cached in _hardwareDataFormat. A failed open likewise clears the cache and throws
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property HardwareDataFormat() As HardwareDataFormat
        Get
            If _hardwareDataFormat Is Nothing Then
                _hardwareDataFormat = New HardwareDataFormat(mSysArgs, mDbTransaction)
                _hardwareDataFormat.AddNew()
            End If

            With _hardwareDataFormat
                If CInt(.ID) <> HardwareDataFormatId Then
                    'mType is not loaded
                    If HardwareDataFormatId = -1 Then
                        'No Id so create a new instance
                        .AddNew()
                    Else
                        'Id so load the record
                        Dim result As IMethodResult
                        result = .OpenRecord(HardwareDataFormatId)
                        If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                            _hardwareDataFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _hardwareDataFormat
        End Get
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "IPAddress"), _
        StringLength(20), _
        Required(ErrorMessage:="IPAddress is required"), _
        DisplayName("IPAddress")> _
    Public Property IpAddress() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.IpAddress))
        End Get
        Set(ByVal value As String)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            value = Trim(value)
            mDataRow.Item(FieldNames.IpAddress) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "Port"), _
        Required(ErrorMessage:="Port is required"), _
        DisplayName("Port")> _
    Public Property Port() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.Port))
        End Get
        Set(ByVal value As Integer)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            mDataRow.Item(FieldNames.Port) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "ComPort"), _
        StringLength(20), _
        Required(ErrorMessage:="Com Port is required"), _
        DisplayName("Com Port")> _
    Public Property ComPort() As String
        Get
            Return CStr(mDataRow.Item(FieldNames.ComPort))
        End Get
        Set(ByVal value As String)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            value = Trim(value)
            mDataRow.Item(FieldNames.ComPort) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "BaudRate"), _
        Required(ErrorMessage:="Baud Rate is required"), _
        DisplayName("Baud Rate")> _
    Public Property BaudRate() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.BaudRate))
        End Get
        Set(ByVal value As Integer)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            mDataRow.Item(FieldNames.BaudRate) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "DataBits"), _
        Required(ErrorMessage:="Data Bits is required"), _
        DisplayName("Data Bits")> _
    Public Property DataBits() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.DataBits))
        End Get
        Set(ByVal value As Integer)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            mDataRow.Item(FieldNames.DataBits) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "Parity"), _
        Required(ErrorMessage:="Parity is required"), _
        DisplayName("Parity")> _
    Public Property Parity() As Integer
        Get
            Return CInt(mDataRow.Item(FieldNames.Parity))
        End Get
        Set(ByVal value As Integer)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            mDataRow.Item(FieldNames.Parity) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "DeletedDate"), _
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
        DisplayName("Deleted Date")> _
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal value As Date)
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            If value = Nothing Then value = EmptyDateValue
            RecordIsDeleted = (value <> EmptyDateValue)
            mDataRow.Item(FieldNames.DeletedDate) = value
            Exit Property
        End Set
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "CreatedDateTime"), _
        DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), _
        DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CDate(mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <RadPropertyKey("[dbo].[HardwarePeripheral]", "ConcurTimeStamp"), _
        UIHint("HiddenInput"), _
        DisplayName("Concur Time Stamp")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal value As Byte())
            'Do not change the placement of this property procedure unless you REALLY know what your are doing
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
            Exit Property
        End Set
    End Property


    ''' <summary>
    ''' Passes this object to HardwarePeripheralIOHandlerFactory, which chooses the handler. Nothing
    ''' here caches the result, so each call asks the factory again.
    ''' </summary>
    Public Function GetHandlerInstance() As HardwarePeripheralIOHandler
        Return HardwarePeripheralIOHandlerFactory.GetHandlerInstance(Me)
    End Function

    ''' <summary>
    ''' Replaces mDataRow with a fresh row whose defaults come from mDataTableInit. It marks the
    ''' object new with OldId 0, so the next save runs an INSERT, and stamps CreatedDateTime with
    ''' the local clock and DeletedDate with EmptyDateValue. The cached related objects are left
    ''' alone, and their getters reconcile them on next use.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = NEW_RECORD 'Zero
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now()
        mDataRow(FieldNames.DeletedDate) = EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but sets the id to 0 and marks the object new, so the
    ''' next SaveRecord inserts a copy under a new identity. The old ConcurTimeStamp stays in the
    ''' row, but an insert sends the stamp parameter as output only. The code is unchanged, so the
    ''' uniqueness filter then compares it against every other id, including the original's.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = NEW_RECORD
        mDataRow(FieldNames.HardwarePeripheralId) = NEW_RECORD  'Zero
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        'This is a cover function for the standard RecordExists function provided in the baseclass
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull answers False without a query. Any other value is converted with CInt, so a
    ''' non-numeric value throws. The check then runs through the filter overload with a fresh
    ''' FilterArguments.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            'New instance of the Filter Arguments object will clear all existing filters for this object
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' A throwaway HardwarePeripheral is built only to obtain a row from a table laid out by
    ''' mDataTableInit, carrying its column defaults. The base overload then receives both rows and
    ''' the full column list from FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        'This Sub was used to initialise defaults and special requirements, for instance, when creating child drilldowns from grids

        Dim newDataRow As DataRow = (New HardwarePeripheral(mSysArgs, mDbTransaction)).mDataTable.NewRow()

        'Call the Base Classes version to transfer all fields from the passed DataRow into this instances DataRow
        InitDataRow(dataRow, newDataRow, HardwarePeripheral.FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Delegates to the generic base lookup with Integer as the key type, matching the Integer
    ''' HardwarePeripheralId column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the 14 column names in the same order as the SELECT lists, without the separate Id
    ''' alias.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return HardwarePeripheral.FieldNames.ToArray
    End Function

#Region "Open Record Functions"

    ''' <summary>
    ''' CInt(Nothing) is 0, so both Nothing and 0 fail here without touching the database. Any other
    ''' value becomes an Id filter. A value CInt cannot convert throws instead of returning a failed
    ''' result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = NEW_RECORD Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        'This is a cover function for the standard OpenRecord function provided with a defined set of arguments.
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' The argument is compared as given and is not trimmed, while codes stored through the
    ''' property setter are trimmed. Pass a trimmed code to find a record saved through this class.
    ''' </summary>
    Public Function OpenRecordByHardwarePeripheralCode(ByVal hardwarePeripheralCode As String) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .HardwarePeripheralCode = hardwarePeripheralCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Builds the same code filter as OpenRecordByHardwarePeripheralCode but asks RecordExists,
    ''' instead of opening the row into this object.
    ''' </summary>
    Public Function RecordExistsForHardwarePeripheralCode(ByVal hardwarePeripheralCode As String) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .HardwarePeripheralCode = hardwarePeripheralCode
        End With

        Return Me.RecordExists(filterArgs)
    End Function

#End Region

#Region "Standard Data Layer Functions"

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' The steps run in a fixed order: in-memory validation, then the database checks for a
    ''' duplicate code and a stale stamp, then the HasChanges shortcut, then the write. Validation
    ''' runs even when nothing changed, so an unchanged but invalid record still returns its errors.
    ''' A valid unchanged record passes without any SQL.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        'Saves the data record to the database

        SaveRecord = New MethodResult

        ' The event action is chosen before the client-type branch, so remote saves also broadcast
        ' Add for a new record and Change otherwise.
        Dim eventAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            eventAction = IObjectEvents.zalbeRexAction.Add
        Else
            eventAction = IObjectEvents.zalbeRexAction.Change
        End If

        ' Web clients hand the whole save to DalvaVanProvider. None of the validation, SQL,
        ' audit or stamp handling below runs for them, and mbIsNew and OldId are not updated
        ' here.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(eventAction, ID)
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result

        End Select


        ' Reset before any checks, so it is True only when a write in this call matched no row.
        ReOpenRequired = False

        'Check the record data is ok to be saved
        Dim valErrs As List(Of IValidateRecordResult) = ValidateRecord()
        ' The database checks append to the same list, so the caller gets in-memory and database
        ' errors together in one MethodResult.
        ValidateRecordUsingDatabase(valErrs)

        If valErrs.Count > 0 Then Return New MethodResult(valErrs)

        If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

        Try
            Dim sqlCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' The count covers rows changed by the INSERT or UPDATE. The trailing SELECT only
            ' assigns output parameters.
            Dim nRecordCount As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)

            ' Users A and B open row 5 with the same stamp, and B saves, which changes the stamp.
            ' If A saves afterwards, IsTimeStampCurrent fails during validation. If B's save lands
            ' between A's validation and A's UPDATE, the WHERE on the old stamp matches nothing,
            ' the count is 0, and A gets SaveRetryRequest with ReOpenRequired set.
            If nRecordCount = 0 Then
                'Retry the save again possibly due to concurrency issues
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.SaveRetryRequest)
            End If

            ' ReturnId is read back only for inserts, giving the row the identity the database
            ' assigned before OldId is moved to it below.
            If mbIsNew Then
                'The recordset will have a value in the ReturnId parameter if this was an INSERT operation
                mDataRow(FieldNames.HardwarePeripheralId) = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
            End If

            ' The stamp written by the trailing SELECT is copied into the row, so the next UPDATE
            ' from this object compares against the current database value. Without this copy the
            ' next save from the same object would fail its stamp check.
            If "ConcurTimeStamp".Length > 0 Then
                'Capture the new value of the concurrency stamp from the database for this bespoke solution
                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
            End If

            ' Runs only after the write and the read-back of id and stamp, so an audited Add
            ' already carries the new identity.
            SaveRecordAudit(eventAction)

            ' AcceptChanges commits the row's current values as its original values in the DataRow
            ' before the broadcast and the identity update.
            mDataRow.AcceptChanges()
            If broadCastEvents Then Broadcast(eventAction, ID)

            ' OldId takes the possibly new ID, so the next UPDATE's @WhereId targets this row.
            ' Clearing mbIsNew makes SaveRecordDbCommandCreate build an UPDATE from now on.
            OldId = ID
            mbIsNew = False
            SaveRecord.Result = IMethodResult.MethodResultStatus.Pass
        Catch ex As Exception
            ' Any exception becomes an error MethodResult instead of propagating. Steps already
            ' done, such as writing ReturnId into the row, are not undone.
            SaveRecord = New MethodResult("Error Saving Hardware Peripheral", ex)
        End Try
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        'The data layer will call this function for each Check List Property when the parent record is saved.
        'Typically the pattern implemented in this subtype specific function should add or remove any mappings which are different between the oldMatched values and the newMatched values.

        Select Case mSysArgs.ClientType
            ' For web clients the provider receives every argument and fills result.ErrorMessage.
            ' A False return becomes Error, and Pass is the only other outcome.
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result

        End Select

        'Warning! This section in only required if this Data Group is checklist
        Dim filterArgs As FilterArguments

        Dim nParentId As Integer = CType(parentId, Integer)
        filterArgs = New FilterArguments
        With filterArgs
            'The code now loops through all members resulting a new instance of the filter object being required
            'Collection items missing from the database are now added, those existing are updated

            For Each checkedValue As Integer In checkedValues

                .ClearFilterParameters()
                If RecordExists(filterArgs) = False Then
                    'The record doesn't exist so add a new record
                    Me.AddNew()

                    Dim result As IMethodResult
                    result = Me.SaveRecord(False)

                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                        Return result
                    End If
                End If
            Next

            'Collection items that are no longer required need to be deleted
            For Each uncheckedValue As Integer In unCheckedValues
                ' For each unchecked id the filter is reduced to just that Id. When the row
                ' exists, EnforceDelete is switched on and the delete runs with events off and
                ' warnings ignored. EnforceDelete stays True on this object afterwards. The first
                ' failing result is returned at once, leaving later ids unprocessed.
                .ClearFilterParameters()
                .Id = uncheckedValue
                If Me.RecordExists(filterArgs) Then
                    'The record exists so delete it
                    Me.EnforceDelete = True
                    Dim result As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result
                End If
            Next
        End With

        ' Pass is reached only after both loops finish without an early return.
        Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen by mbIsNew, while the stamp parameter's direction is chosen by
    ''' bIsInsert. SaveRecord passes mbIsNew for both, and other callers must keep them equal.
    ''' Otherwise an INSERT would get an input stamp, or an UPDATE an output-only one.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim dbComm As DbCommand
        If mbIsNew Then
            dbComm = CreateInsertDbCommand(myDb)
        Else
            dbComm = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, dbComm, bIsInsert)

        Return dbComm
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlCommand As New System.Text.StringBuilder
        sqlCommand.Append("INSERT INTO [dbo].[HardwarePeripheral](")
        sqlCommand.Append(FieldNames.HardwarePeripheralCode)
        sqlCommand.Append(", " & FieldNames.HardwarePeripheralDescription)
        sqlCommand.Append(", " & FieldNames.HardwareCommsMethodId)
        sqlCommand.Append(", " & FieldNames.HardwareDataFormatId)
        sqlCommand.Append(", " & FieldNames.IpAddress)
        sqlCommand.Append(", " & FieldNames.Port)
        sqlCommand.Append(", " & FieldNames.ComPort)
        sqlCommand.Append(", " & FieldNames.BaudRate)
        sqlCommand.Append(", " & FieldNames.DataBits)
        sqlCommand.Append(", " & FieldNames.Parity)
        sqlCommand.Append(", " & FieldNames.DeletedDate)
        sqlCommand.Append(") VALUES(")
        sqlCommand.Append(" @" & FieldNames.HardwarePeripheralCode)
        sqlCommand.Append(", @" & FieldNames.HardwarePeripheralDescription)
        sqlCommand.Append(", @" & FieldNames.HardwareCommsMethodId)
        sqlCommand.Append(", @" & FieldNames.HardwareDataFormatId)
        sqlCommand.Append(", @" & FieldNames.IpAddress)
        sqlCommand.Append(", @" & FieldNames.Port)
        sqlCommand.Append(", @" & FieldNames.ComPort)
        sqlCommand.Append(", @" & FieldNames.BaudRate)
        sqlCommand.Append(", @" & FieldNames.DataBits)
        sqlCommand.Append(", @" & FieldNames.Parity)
        sqlCommand.Append(", @" & FieldNames.DeletedDate)
        sqlCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HardwarePeripheral] WHERE HardwarePeripheralId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sqlCommand.ToString())
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sqlCommand As New System.Text.StringBuilder
        sqlCommand.Append("UPDATE [dbo].[HardwarePeripheral] SET ")
        sqlCommand.Append(SaveRecordUpdateSQLGet)
        sqlCommand.Append(" WHERE " & FieldNames.HardwarePeripheralId & " = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sqlCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[HardwarePeripheral] WHERE HardwarePeripheralId=@WhereId")
        Dim sqlCheapCommand As DbCommand = myDb.GetSqlStringCommand(sqlCommand.ToString)
        myDb.AddInParameter(sqlCheapCommand, "WhereId", DbType.Int32, OldId)

        Return sqlCheapCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.HardwarePeripheralCode, DbType.String, HardwarePeripheralCode)
        myDb.AddInParameter(myDbCommand, FieldNames.HardwarePeripheralDescription, DbType.String, HardwarePeripheralDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.HardwareCommsMethodId, DbType.Int32, HardwareCommsMethodId)
        myDb.AddInParameter(myDbCommand, FieldNames.HardwareDataFormatId, DbType.Int32, HardwareDataFormatId)
        myDb.AddInParameter(myDbCommand, FieldNames.IpAddress, DbType.String, IpAddress)
        myDb.AddInParameter(myDbCommand, FieldNames.Port, DbType.Int32, Port)
        myDb.AddInParameter(myDbCommand, FieldNames.ComPort, DbType.String, ComPort)
        myDb.AddInParameter(myDbCommand, FieldNames.BaudRate, DbType.Int32, BaudRate)
        myDb.AddInParameter(myDbCommand, FieldNames.DataBits, DbType.Int32, DataBits)
        myDb.AddInParameter(myDbCommand, FieldNames.Parity, DbType.Int32, Parity)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        Dim concurTimeStampParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Collects every failure rather than stopping at the first. A freshly added record with
    ''' nothing set returns at least four errors: code, description, comms method and data format.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(HardwarePeripheralCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.HardwarePeripheralCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(HardwarePeripheralDescription) Then
            errors.Add(New ValidateRecordResult(FieldNames.HardwarePeripheralDescription, "Description must be specified."))
        End If

        If HardwareCommsMethodId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.HardwareCommsMethodId, "Hardware Comms Method must be specified."))
        If HardwareDataFormatId = 0 Then errors.Add(New ValidateRecordResult(FieldNames.HardwareDataFormatId, "Hardware Data Format must be specified."))

        ' The connection fields required depend on the comms method id. Tcpip needs IpAddress
        ' and a non-zero Port; Serial needs ComPort, BaudRate and DataBits. Other ids need none
        ' of them. Parity is never checked, so 0 is accepted.
        If HardwareCommsMethodId = HardwareCommsMethod.HardwareCommsMethodIndex.Tcpip Then
            If String.IsNullOrEmpty(IpAddress) Then
                errors.Add(New ValidateRecordResult(FieldNames.IpAddress, "IPAddress must be specified."))
            End If

            If Port = 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.Port, "Port must be specified."))
            End If
        End If

        If HardwareCommsMethodId = HardwareCommsMethod.HardwareCommsMethodIndex.Serial Then
            If String.IsNullOrEmpty(ComPort) Then
                errors.Add(New ValidateRecordResult(FieldNames.ComPort, "Com Port must be specified."))
            End If

            If BaudRate = 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.BaudRate, "Baud Rate must be specified."))
            End If

            If DataBits = 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.DataBits, "Data Bits must be specified."))
            End If
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Editing record 7 with code "PRN01" builds the filter code = "PRN01" and Id &lt;&gt; 7, so
    ''' the row itself is excluded and any other row holding that code adds the error. For a new
    ''' record ID is 0, so every saved row with that code counts. Being Overridable, a subclass can
    ''' append further checks to the shared list.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Checks that the Code of this record is unique and that the record has not been changed by another user
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .HardwarePeripheralCode = HardwarePeripheralCode
            .Id("<>") = CInt(ID)
        End With

        If Me.RecordCount(filterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.HardwarePeripheralCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        'Check that the row has not been edited by another user since it was opened for edit

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Pairs OldId, not ID, with the in-memory stamp. It asks whether the row this object was
    ''' loaded as still carries the stamp it was loaded with. The filter overload runs the query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        'Checks if an update will succeed based only on the primary key and the concurrency fields.
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' The steps run in this order: refuse id 0, hand off for web clients, open the record, skip if
    ''' already deleted, run DeleteRecordOK and DeleteChildren, then the delete command, the
    ''' RecordIsDeleted flag, the audit and the broadcast. OpenRecord loads into this object, so any
    ''' unsaved edits in its current row are replaced by the row being deleted.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(NEW_RECORD) Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Unable to delete " & ClassNameAsWords & " & record where HardwarePeripheralId has not been specified.")

        Select Case mSysArgs.ClientType
            ' Remote deletes pass EnforceDelete along and broadcast Remove with the requested
            ' value, since no row is loaded locally.
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) = True Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Remove, value)
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return result
        End Select

        Try
            'Open the record
            Dim result As IMethodResult
            result = OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then Return result

            ' When DeletedDate is before the date from GetServerDate and EnforceDelete is off,
            ' Pass is returned with nothing deleted, audited or broadcast.
            If (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Pass)

            'Determine if the record can be deleted
            result = DeleteRecordOK(value, True)    'Clients of the function cannot ignore warnings when deleting a single record through the DL as this is the only called available.  The DeleteRecords ignore warnings as then the calling code should have decided
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                Return result
            End If

            'Make sure the IgnoreWarnings parameter is set to True in the next call if business requirements only to require warnings to be shown once
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                Return result
            End If

            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With

            'Implement soft delete functionality
            Using sqlCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
            End Using

            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Remove, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            ' SQL Server error 547 is routed to
            ' CoreApplication.CreateForeignKeyConstraintErrorMessage to build the message. Every
            ' other exception is reported with the record type and the raw message.
            If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Hardware Peripheral' Record: " & ex.Message, ex)
            End If

        End Try
    End Function

    ''' <summary>
    ''' Checks run in this order. An error message returns the Fail result as is. Otherwise
    ''' ignoreWarnings returns a fresh Pass. Otherwise a warning message returns the result still
    ''' marked Fail so the caller can show it. With neither, the same result is switched to Pass.
    ''' DeleteRecord passes True, so there only errors can block.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        'Determines if the record can be deleted, also checks for orphans on each table assigned as a child in Additional Table Delete Checks list box on the form.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Fail)

        Select Case mSysArgs.ClientType
            ' The provider fills both the error and the warning text of result. A False return
            ' keeps Fail here, whereas the other remote branches in this class report Error.
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) = True Then
                    result.Result = IMethodResult.MethodResultStatus.Pass
                Else
                    result.Result = IMethodResult.MethodResultStatus.Fail
                End If
                Return result

        End Select

        Dim sClassDescription As String = ClassNameAsWords
        If Len(result.ErrorMessage) > 0 Then
            Return result
        Else
            If ignoreWarnings Then
                Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
            Else
                'Return the warning MethodResult so the warning message can be shown to the user
                If Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    'No warnings or errors so return Pass
                    result.Result = IMethodResult.MethodResultStatus.Pass
                    Return result
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Hands the base overload a new HardwarePeripheral built from mSysArgs alone as the worker
    ''' instance, so the deletes run on an object separate from this one and its loaded row.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        'The method result returned will contain and error if one driven by the record specified in the error is encountered during the delete process
        Return DeleteRecordsByIds(New HardwarePeripheral(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter holds only what FilterArguments.New adds. Events are not broadcast, and warnings
    ''' are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' No child tables are processed here, so this returns Pass and DeleteRecord never stops at
    ''' this step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        'This method propagates the Delete call to all applicable children

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Pass)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Hardware Peripheral", ex)
        End Try
    End Function

    ''' <summary>
    ''' FilterArguments.New adds the default DeletedDate parameter. ClearFilterParameters is called
    ''' only when EnforceDelete is set, before the caller adds its foreign-key filter.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        'Purpose : This function serves as a filter for the delete functions generated in this template

        Dim filterArgs As New FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every peripheral matching the comms method id through the base
    ''' DeleteRecordsByFilterArguments. It starts from GetDeleteFilterArguments, so EnforceDelete
    ''' decides whether the default parameters are cleared first.
    ''' </summary>
    Public Function DeleteRecordsByHardwareCommsMethodId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.HardwareCommsMethodId = value

        result = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        Return result
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByHardwareCommsMethodId, but keyed on the data format id.
    ''' </summary>
    Public Function DeleteRecordsByHardwareDataFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.HardwareDataFormatId = value

        result = DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        Return result
    End Function

#End Region

#Region "ReActivate"

    ''' <summary>
    ''' Works on a second instance, so this object's own row is untouched. A failure to open or save
    ''' throws ApplicationException with the returned message instead of returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        'Undeletes a soft-deleted record
        Dim record As New HardwarePeripheral(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = record.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(result.ErrorMessage)
        ' Read before the date is cleared, and set one minute earlier. A row deleted at 10:30
        ' passes 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1.0)
        ' Setting EmptyDateValue through the property also clears RecordIsDeleted on that instance
        ' before SaveRecord writes it back.
        record.DeletedDate = EmptyDateValue
        result = record.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Pass Then Throw New ApplicationException(result.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no body, so reactivation stops at this table.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

#End Region

#Region "Functions for 1:many relationships"

    ''' <summary>
    ''' Uses a fresh FilterArguments, so only its default DeletedDate parameter applies.
    ''' </summary>
    Public Function HardwarePeripherals() As IQueryable(Of HardwarePeripheral)
        Return HardwarePeripherals(New FilterArguments())
    End Function

    ''' <summary>
    ''' Runs one SELECT of all 14 columns, then wraps each row in its own HardwarePeripheral on the
    ''' same mSysArgs and mDbTransaction through OpenRecordByDataRow. The IQueryable is built over
    ''' an in-memory array, so LINQ operators applied to it run against the loaded objects, not as
    ''' SQL.
    ''' </summary>
    Private Function HardwarePeripherals(ByVal filterArgs As IFilterArguments) As IQueryable(Of HardwarePeripheral)
        Dim record As HardwarePeripheral
        Dim records As New List(Of HardwarePeripheral)
        Dim dt As DataTable

        Const selectSQL As String = "SELECT  HardwarePeripheralId, HardwarePeripheralCode, HardwarePeripheralDescription, HardwareCommsMethodId, HardwareDataFormatId, IPAddress, Port, ComPort, BaudRate, DataBits, Parity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwarePeripheral]"
        Const fromSQL As String = ""

        Using sqlComm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, fromSQL)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, sqlComm)
        End Using

        For Each dr As DataRow In dt.Rows
            record = New HardwarePeripheral(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(dr)
            records.Add(record)
        Next

        Return records.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            ' Web clients get the provider's table, so the OptionalStringArgument check below
            ' applies only to local queries.
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

        End Select

        Dim selectSQL As String
        Dim orderBySQL As String
        Dim fromSQL As String
        ' filterArgs must not be Nothing here, unlike in FetchList. Select Case compares strings
        ' the Visual Basic way, so an OptionalStringArgument of Nothing also matches the "" case.
        ' Any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = LIST_SQL
                orderBySQL = LIST_SQL_ORDER_BY
                fromSQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter's parameters. CreateCommand receives it together
        ' with filterArgs and the fixed select, order and from parts.
        Dim whereSQL As String = Data.CreateWhereFromArrayList(filterArgs)

        Using sqlComm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, fromSQL)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, sqlComm)
        End Using
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns aliased ID and Code, ordered by code ascending. This overload has no
    ''' client-type branch of its own, and an unsupported OptionalStringArgument throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim selectSQL As String
        Dim fromSQL As String
        Dim orderBySQL As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                fromSQL = ""
                orderBySQL = ""
                selectSQL = "SELECT  [dbo].[HardwarePeripheral].HardwarePeripheralId As [ID], [dbo].[HardwarePeripheral].HardwarePeripheralCode AS [Code] FROM [dbo].[HardwarePeripheral]"
                orderBySQL = " ORDER BY [dbo].[HardwarePeripheral].HardwarePeripheralCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereClause, orderBySQL, fromSQL)
    End Function

    ''' <summary>
    ''' Checks in memory, not in the database, whether the row's code is unique within datTable,
    ''' after GetMappedFieldNames translates the column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueColumnNames As String() = {FieldNames.HardwarePeripheralCode}
        uniqueColumnNames = GetMappedFieldNames(uniqueColumnNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueColumnNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Return FetchList(filterArgs, String.Empty)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. Both joins are INNER, so a peripheral
    ''' whose comms method or data format id has no matching row in those tables is left out.
    ''' ListAsDataTable, which reads only this table, would still list it. orderBySql is passed
    ''' through unchanged, and the one-argument overload passes String.Empty.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        'Returns a list of values for each filtered record in a comma seperated list.  This function could form part of your Business Logic Layer
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        Dim selectList As String
        Dim fromSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectList = "SELECT [dbo].[HardwarePeripheral].HardwarePeripheralId AS [ID], [dbo].[HardwarePeripheral].HardwarePeripheralCode AS [Code], [dbo].[HardwarePeripheral].HardwarePeripheralDescription AS [Description], [dbo].[HardwareCommsMethod].HardwareCommsMethodId, [dbo].[HardwareCommsMethod].HardWareCommsMethodCode AS [Hardware Comms Method], [dbo].[HardwareDataFormat].HardwareDataFormatId, [dbo].[HardwareDataFormat].HardwareDataFormatCode AS [Hardware Data Format], [dbo].[HardwarePeripheral].IPAddress AS [IPAddress], [dbo].[HardwarePeripheral].Port AS [Port], [dbo].[HardwarePeripheral].ComPort AS [Com Port], [dbo].[HardwarePeripheral].BaudRate AS [Baud Rate], [dbo].[HardwarePeripheral].DataBits AS [Data Bits], [dbo].[HardwarePeripheral].Parity AS [Parity], [dbo].[HardwarePeripheral].DeletedDate AS [Deleted Date], [dbo].[HardwarePeripheral].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[HardwarePeripheral]  INNER JOIN dbo.[HardwareCommsMethod] ON [dbo].[HardwarePeripheral].[HardwareCommsMethodId] = dbo.[HardwareCommsMethod].[HardwareCommsMethodId] INNER JOIN dbo.[HardwareDataFormat] ON [dbo].[HardwarePeripheral].[HardwareDataFormatId] = dbo.[HardwareDataFormat].[HardwareDataFormatId]"
                fromSql = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectList, whereSql, orderBySql, fromSql)
    End Function

    ''' <summary>
    ''' No fetch name is supported locally. Every name reaches Case Else and throws SystemException
    ''' naming the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

        End Select

        Select Case fetchName
            Case Else : Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' No method name is supported locally. Each call sets errmsg and returns False without
    ''' throwing.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload, keyed on fetchName. Local calls return False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.AspNet, ISystemArguments.ClientTypeIndex.WebApi
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments as HardwarePeripherals() does, so no
    ''' DeletedDate parameter from FilterArguments.New reaches CreateCommand.
    ''' </summary>
    Public Function ListAsHardwarePeripherals() As List(Of HardwarePeripheral)
        Return ListAsHardwarePeripherals(Nothing)
    End Function

    ''' <summary>
    ''' Same load as HardwarePeripherals(filterArgs), but returns the List itself, so callers can
    ''' add or remove items.
    ''' </summary>
    Private Function ListAsHardwarePeripherals(ByVal filterArgs As IFilterArguments) As List(Of HardwarePeripheral)
        Dim records As New List(Of HardwarePeripheral)
        Dim peripheral As HardwarePeripheral
        Dim dt As DataTable

        Const selectSQL As String = "SELECT  HardwarePeripheralId, HardwarePeripheralCode, HardwarePeripheralDescription, HardwareCommsMethodId, HardwareDataFormatId, IPAddress, Port, ComPort, BaudRate, DataBits, Parity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwarePeripheral]"
        Const fromSQL As String = ""

        Using sqlComm As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, fromSQL)
            dt = ExecuteDataTable(mSysArgs, mDbTransaction, sqlComm)
        End Using

        For Each dr As DataRow In dt.Rows
            peripheral = New HardwarePeripheral(mSysArgs, mDbTransaction)
            peripheral.OpenRecordByDataRow(dr)
            records.Add(peripheral)
        Next

        Return records
    End Function


    ''' <summary>
    ''' The helpers from here on share one shape: a fresh FilterArguments, a DeletedDate "&gt;="
    ''' filter from the given date, an equality filter on the foreign key when there is one, then
    ''' the matching general method. Passing comms method 3 and date D selects rows with
    ''' HardwareCommsMethodId = 3 and DeletedDate &gt;= D.
    ''' </summary>
    Public Function HardwarePeripheralsByHardwareCommsMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of HardwarePeripheral)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareCommsMethodId = value

        Return HardwarePeripherals(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so for AspNet and WebApi clients this filter is handed to
    ''' DalvaVanProvider.
    ''' </summary>
    Public Function ListAsDataTableByHardwareCommsMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareCommsMethodId = value

        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Returns a List of loaded objects built by ListAsHardwarePeripherals with the comms method
    ''' and date filter.
    ''' </summary>
    Public Function ListAsHardwarePeripheralsByHardwareCommsMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of HardwarePeripheral)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareCommsMethodId = value

        Return ListAsHardwarePeripherals(filterArgs)
    End Function

    ''' <summary>
    ''' Returns the ID and Code columns of FetchListForComboControl, limited by comms method and
    ''' deletion date.
    ''' </summary>
    Public Function FetchListForComboControlByHardwareCommsMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareCommsMethodId = value

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Same filter shape, keyed on HardwareDataFormatId, returning an in-memory IQueryable.
    ''' </summary>
    Public Function HardwarePeripheralsByHardwareDataFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As IQueryable(Of HardwarePeripheral)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareDataFormatId = value

        Return HardwarePeripherals(filterArgs)
    End Function

    Public Function ListAsDataTableByHardwareDataFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareDataFormatId = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsHardwarePeripheralsByHardwareDataFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of HardwarePeripheral)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareDataFormatId = value

        Return ListAsHardwarePeripherals(filterArgs)
    End Function

    Public Function FetchListForComboControlByHardwareDataFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareDataFormatId = value

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Filters on the deletion date alone, with no foreign key.
    ''' </summary>
    Public Function HardwarePeripheralsByDeletedDate(ByVal value As DateTime) As IQueryable(Of HardwarePeripheral)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return HardwarePeripherals(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsHardwarePeripheralsByDeletedDate(ByVal value As DateTime) As List(Of HardwarePeripheral)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return ListAsHardwarePeripherals(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through RecordCount with the same filter shape, without loading any rows.
    ''' </summary>
    Public Function RecordCountByHardwareCommsMethodId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareCommsMethodId = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByHardwareDataFormatId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HardwareDataFormatId = value

        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Standard Functions and Methods"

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
    ''' ClassNameAsWords supplies the type text in DeleteRecord's failure messages. Both settings
    ''' are made after the base call, so base setup does not overwrite them.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True 'Determines how this object will implement the deletedDate Column if it exists within the underlying table
    End Sub

    ''' <summary>
    ''' Matches FieldNames.OpenRecordSelect and the SELECTs in the list helpers. A new column must
    ''' be added to each of them, to mDataTableInit and to FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  HardwarePeripheralId, HardwarePeripheralCode, HardwarePeripheralDescription, HardwareCommsMethodId, HardwareDataFormatId, IPAddress, Port, ComPort, BaudRate, DataBits, Parity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwarePeripheral]"
    End Function

    ''' <summary>
    ''' In the setter, OldId is taken after the copy, so it reflects the incoming id. A dictionary
    ''' with HardwarePeripheralId 12 leaves OldId 12 and mbIsNew False, so the next save updates row
    ''' 12. With id 0 the record is treated as new and inserted. RecordIsDeleted follows
    ''' DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            'Purpose : This property is the opposite of GetData, it sets the data into the dataTable as defined by the defaultView.

            If mDataRow Is Nothing Then NewData()

            RecordDataToDataRow(value, mDataRow)

            OldId = ID

            mbIsNew = CInt(mDataRow(FieldNames.HardwarePeripheralId)) = NEW_RECORD

            RecordIsDeleted = (Me.DeletedDate <> EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Sets the defaults: ids 0, strings empty, numbers 0, and DeletedDate EmptyDateValue.
    ''' CreatedDateTime has no default, so a row holds DBNull there until AddNew sets it, which is
    ''' why its getter tests for DBNull. The column order matches FieldNames.ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        'Purpose:  Creates all the columns for the datatable.
        'All column fields should be defined as Nullable columns.   The Data retrieval functions will handle the transfer of NULLS into default values
        'It is recommended that New fields to tables, are added ONLY as nullable fields

        mDataTable = New DataTable()
        With mDataTable
            Dim column As DataColumn

            'TYPE ID
            column = New DataColumn(FieldNames.HardwarePeripheralId, GetType(Integer))
            column.DefaultValue = NEW_RECORD
            .Columns.Add(column)

            'Code
            column = New DataColumn(FieldNames.HardwarePeripheralCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            'Description
            column = New DataColumn(FieldNames.HardwarePeripheralDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            'Hardware Comms Method
            column = New DataColumn(FieldNames.HardwareCommsMethodId, GetType(Integer))
            column.DefaultValue = NEW_RECORD
            .Columns.Add(column)

            'Hardware Data Format
            column = New DataColumn(FieldNames.HardwareDataFormatId, GetType(Integer))
            column.DefaultValue = NEW_RECORD
            .Columns.Add(column)

            column = New DataColumn(FieldNames.IpAddress, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.Port, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ComPort, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.BaudRate, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DataBits, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.Parity, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            'Deleted Date
            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = EmptyDateValue
            .Columns.Add(column)

            'Created Date Time
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)


            'Concurrency Runtime Timestamp
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Each property writes one filter on a column of TABLE_NAME with its DbType and an operator
    ''' defaulting to "=", as in .Id("&lt;&gt;") = 7 in ValidateRecordUsingDatabase. Each getter
    ''' returns the current value, falling back to the third argument of GetFilterValue: 0, "",
    ''' Date.MinValue or Nothing.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HardwarePeripheralId", NEW_RECORD)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "HardwarePeripheralId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HardwarePeripheralCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HardwarePeripheralCode", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "HardwarePeripheralCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the description column through DISPLAY_FIELDNAME rather than a literal.
        ''' </summary>
        Public Property HardwarePeripheralDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HardwareCommsMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HardwareCommsMethodId", NEW_RECORD)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "HardwareCommsMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property HardwareDataFormatId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HardwareDataFormatId", NEW_RECORD)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "HardwareDataFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is IpAddress, but the filtered column is spelled IPAddress.
        ''' </summary>
        Public Property IpAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "IPAddress", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "IPAddress", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Port(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Port", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "Port", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ComPort(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ComPort", "")
            End Get
            Set(ByVal value As String)
                Me.SetFilter(TABLE_NAME, "ComPort", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BaudRate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BaudRate", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "BaudRate", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DataBits(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DataBits", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "DataBits", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Parity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Parity", 0)
            End Get
            Set(ByVal value As Integer)
                Me.SetFilter(TABLE_NAME, "Parity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both bounds to the base SetDateRange for the DeletedDate column.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both bounds to the base SetDateRange for the CreatedDateTime column.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' A binary filter that IsTimeStampCurrent pairs with Id to test whether the stored stamp
        ''' still matches.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                Me.SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every instance starts with the default DeletedDate parameter, including those built by
        ''' helpers that then set DeletedDate("&gt;=") themselves.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Id and HardwarePeripheralId name the same column. Id serves PrimaryKeyFieldName and
    ''' ValueMember and is left out of ToArray, so the column is listed once. IpAddress holds the
    ''' column's own spelling, IPAddress.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "HardwarePeripheralId"
        Public Const HardwarePeripheralId As String = "HardwarePeripheralId"
        Public Const HardwarePeripheralCode As String = "HardwarePeripheralCode"
        Public Const HardwarePeripheralDescription As String = "HardwarePeripheralDescription"
        Public Const HardwareCommsMethodId As String = "HardwareCommsMethodId"
        Public Const HardwareDataFormatId As String = "HardwareDataFormatId"
        Public Const IpAddress As String = "IPAddress"
        Public Const Port As String = "Port"
        Public Const ComPort As String = "ComPort"
        Public Const BaudRate As String = "BaudRate"
        Public Const DataBits As String = "DataBits"
        Public Const Parity As String = "Parity"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  HardwarePeripheralId, HardwarePeripheralCode, HardwarePeripheralDescription, HardwareCommsMethodId, HardwareDataFormatId, IPAddress, Port, ComPort, BaudRate, DataBits, Parity, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[HardwarePeripheral]"

        ''' <summary>
        ''' Lists the 14 names in the same order as OpenRecordSelect. InitDataRow and GetFieldNames
        ''' both use this list.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return ({HardwarePeripheralId, HardwarePeripheralCode, HardwarePeripheralDescription, HardwareCommsMethodId, HardwareDataFormatId, IpAddress, Port, ComPort, BaudRate, DataBits, Parity, DeletedDate, CreatedDateTime, ConcurTimeStamp})
        End Function
    End Class

End Class
