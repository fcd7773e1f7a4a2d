' Wraps one row of the process-queue table in a DataRow and exposes its columns as typed
' properties, with lazy lookups to ProcessType and ProcessStatus records and the SQL needed to
' insert, update, delete, list and count rows. Each data operation either goes to the database
' through the base class and the Torvovia.Core.Data helpers or, for single-user clients and
' single-site servers, is passed whole to the DalvaVanProvider on the system arguments. The nested
' FilterArguments class holds WHERE conditions keyed by table and column, and FieldNames supplies
' the column names that the SQL strings, filters and data-table columns depend on. A record must
' be loaded into mDataRow by OpenRecord, AddNew or RecordData before its properties are read.
' Saves use the ConcurTimeStamp column for optimistic concurrency, and a DeletedDate other than
' Constants.EmptyDateValue marks a record as deleted.
Option Explicit On
Option Strict On

Imports System
Imports System.EventArgs
Imports System.Windows.Forms
Imports System.Text
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel
Imports System.Linq
Imports System.Linq.Queryable
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization

Imports Torvovia.Core
Imports Torvovia.Interfaces


''' <summary>
''' Holds one record at a time in mDataRow. mbIsNew decides whether the next SQL save inserts or
''' updates, and OldId holds the key that an update and the timestamp check target.
''' </summary>
<DataContract()> Public Class ProcessQueue

    Inherits Torvovia.Core.BaseBusinessClass

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NEw(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' Sets the readable class name that appears in error texts, such as the DeleteRecord messages.
    ''' It also tells the base class that this table has a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)
        MyBase.ClassNameAsWords = ClassNameToText
        MyBase.UsesDeletedDate = True

    End Sub

#Region " Class Constants "

    ''' <summary>
    ''' This constant is also the ParentTypeId column name. It serves as the find and display
    ''' member, the INSERT column and parameter name, a filter key and a data-table column, so
    ''' changing it changes all of these together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ParentTypeId"
    Public Const ClassNameToText As String = "Process Queue"
    ''' <summary>
    ''' The bracketed, schema-qualified name keys every filter parameter in FilterArguments and is
    ''' spliced into the INSERT, combo-list and lookup SQL.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ProcessQueue]"

#End Region

    Public SkipDbUniquesness As Boolean

#Region " DataRecord definition "

#Region " Class Filter Arguments "

    ''' <summary>
    ''' Each property stores or reads a condition keyed by TABLE_NAME and one column through the
    ''' base class. The optional arithOperator, "=" by default, is passed along with the value when
    ''' it is set. Reading a column that has no condition returns the default supplied here: 0,
    ''' DateTime.MinValue, an empty list or Nothing.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new instance already carries a deleted-date condition before any other
            ' property is set. Single-row lookups such as OpenRecord and RecordExists call
            ' ClearFilterParameters straight after construction to start from scratch.
            MyBase.AddDefaultDeletedDateParameter(ProcessQueue.TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' Takes a list of Int64 values for the ParentId column, the same column that the
        ''' single-value ParentId property filters on.
        ''' </summary>
        Public Overloads Property ParentIds(Optional ByVal arithOperator As String = "=") As List(Of Long)
            Get
                Return MyBase.GetFilterValue(Of List(Of Long))(ProcessQueue.TABLE_NAME, FieldNames.ParentId, New List(Of Long))
            End Get
            Set(ByVal value As List(Of Long))
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.ParentId, DbType.Int64, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the primary key. OpenRecord, RecordExists, IsTimeStampCurrent, DeleteRecord
        ''' and SaveCheckedListData build their single-row matches through this property.
        ''' </summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "=") As Long
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProcessQueue.TABLE_NAME, FieldNames.ProcessQueueId, 0)
            End Get
            Set(ByVal value As Long)
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.ProcessQueueId, DbType.Int64, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Goes through DISPLAY_FIELDNAME, which names the ParentTypeId column.
        ''' </summary>
        Public Overloads Property ParentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProcessQueue.TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, ProcessQueue.DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProcessTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProcessQueue.TABLE_NAME, FieldNames.ProcessTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.ProcessTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProcessStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProcessQueue.TABLE_NAME, FieldNames.ProcessStatusId, 0)
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.ProcessStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ParentId(Optional ByVal arithOperator As String = "=") As Long
            Get
                Return MyBase.GetFilterValue(Of Integer)(ProcessQueue.TABLE_NAME, FieldNames.ParentId, 0)
            End Get
            Set(ByVal value As Long)
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.ParentId, DbType.Int64, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Used together with a foreign key by every ...By... helper further down, so those helpers
        ''' filter on the deletion state as well as on the key.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(ProcessQueue.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DeletedDate instead of a single comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(ProcessQueue.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(ProcessQueue.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Range counterpart for CreatedDateTime, built the same way as DeletedDateRangeSet.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            MyBase.SetDateRange(ProcessQueue.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent pairs this filter with Id, so a row matches only when its stored
        ''' stamp equals the bytes held in memory.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(ProcessQueue.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                MyBase.SetFilter(ProcessQueue.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#Region " Get Field Name from Property Name "

    ''' <summary>
    ''' Gives base-class code a filter object of this class's own type, so any filter it builds
    ''' starts with the same default deleted-date condition.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New ProcessQueue.FilterArguments

    End Function

    ''' <summary>
    ''' Translates a property used in a filter expression into its column name. "ID" maps to
    ''' ProcessQueueId, and every other supported name is already a column name and maps to itself;
    ''' for example, ProcessTypeId gives "ProcessTypeId". Any other member, such as ParentType or
    ''' ProcessStatus, throws NotSupportedException, so a new column needs a case here before it can
    ''' be filtered this way.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Dim fieldname As String = Nothing

        Select Case m.Name
            Case "ID"
                fieldname = FieldNames.ProcessQueueId
            Case ProcessQueue.DISPLAY_FIELDNAME
                fieldname = ProcessQueue.DISPLAY_FIELDNAME
            Case FieldNames.ProcessTypeId
                fieldname = FieldNames.ProcessTypeId
            Case FieldNames.ProcessStatusId
                fieldname = FieldNames.ProcessStatusId
            Case FieldNames.ParentId
                fieldname = FieldNames.ParentId
            Case FieldNames.DeletedDate
                fieldname = FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                fieldname = FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                fieldname = FieldNames.ConcurTimeStamp
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldname
    End Function

#End Region

#End Region

#Region " Class Field Names "

    ''' <summary>
    ''' Keeps the column names in one place. The SQL text below repeats some of them literally, so
    ''' renaming a column means changing both this class and those strings.
    ''' </summary>
    Public Class FieldNames

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Repeats ProcessQueueId under the name Id, so code that asks for Id gets the primary-key
        ''' column.
        ''' </summary>
        Public Const Id As String = "ProcessQueueId"

        'all the table columns
        Public Const ProcessQueueId As String = "ProcessQueueId"
        Public Const ParentTypeId As String = "ParentTypeId"
        Public Const ProcessTypeId As String = "ProcessTypeId"
        Public Const ProcessStatusId As String = "ProcessStatusId"
        Public Const ParentId As String = "ParentId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ' This is the SELECT statement used to fetch this object
        Public Const OpenRecordSelect As String = "SELECT  ProcessQueueId, ParentTypeId, ProcessTypeId, ProcessStatusId, ParentId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ProcessQueue]"

        ''' <summary>
        ''' Returns the eight columns in the same order as OpenRecordSelect. InitDataRow and
        ''' GetFieldNames take their column list from here, so a new column must be added here as
        ''' well as to OpenRecordSelect and mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return New String() {ProcessQueueId, ParentTypeId, ProcessTypeId, ProcessStatusId,
                                ParentId, DeletedDate,
                                 CreatedDateTime, ConcurTimeStamp}

        End Function

    End Class

#End Region

#Region "Object Properties"

    ''' <summary>
    ''' Returns False, so the generic UI is turned off for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return Me.UniqueDescription

    End Function

    ''' <summary>
    ''' The builder starts empty, so the separator is never added and the result is just
    ''' ParentTypeId as text, for example "3". ToString returns the same string.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(ParentTypeId.ToString)

            Return sb.ToString

        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both name the ParentTypeId column, while ValueMember and
    ''' PrimaryKeyFieldName name ProcessQueueId. Lists bound through these members therefore show
    ''' the parent type key and carry the queue key as the value.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ProcessQueueId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.ProcessQueueId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return ProcessQueue.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returns the boxed key exactly as stored in the row, a Long when the row comes from
    ''' mDataTableInit, so callers convert it with CLng or CInt. When the value is DBNull, assigning
    ''' to ID inside the Get makes the property yield 0. Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(Me.mDataRow.Item(FieldNames.ProcessQueueId)) Then
                ID = 0
            Else
                Return Me.mDataRow.Item(FieldNames.ProcessQueueId)
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                Me.mDataRow.Item(FieldNames.ProcessQueueId) = DBNull.Value
            Else
                Me.mDataRow.Item(FieldNames.ProcessQueueId) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the ParentTypeId column through DISPLAY_FIELDNAME. The column defaults to 0
    ''' in mDataTableInit, so a fresh row reads 0 here, and ValidateRecord rejects that value.
    ''' </summary>
    <DisplayName("Parent Type")>
    <RadPropertyKey(ProcessQueue.TABLE_NAME, FieldNames.ParentTypeId)>
    <Required(errormessage:="Parent Type is required")>
    <UIHint("DDLProcessTypes")>
    <RadListFilter(True, 0)>
    Public Property ParentTypeId() As Integer
        Get
            Return CInt(Me.mDataRow.Item(ProcessQueue.DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(ProcessQueue.DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached ProcessType for ParentType. It lives as long as this object and is reused across
    ''' different records.
    ''' </summary>
    Private _parentType As ProcessType
    ''' <summary>
    ''' Returns the ProcessType whose key is ParentTypeId. The first read creates a blank
    ''' ProcessType that shares this object's system arguments and transaction. Each later read
    ''' reopens it only when its ID differs from ParentTypeId, and -1 gives a blank new record with
    ''' no lookup. For example, ParentTypeId 7 with a cached ID of 0 opens record 7, and a second
    ''' read while the key is still 7 returns the same object without a query.
    ''' </summary>
    Public ReadOnly Property ParentType() As ProcessType
        Get
            If _parentType Is Nothing Then
                _parentType = New ProcessType(mSysArgs, mDbTransaction)
                _parentType.AddNew()
            End If
            With _parentType
                If Not CInt(.ID) = ParentTypeId Then
                    If ParentTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ParentTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            'Set tis object to nothing so that we can recover from an error state
                            _parentType = Nothing
                            ' The With block keeps its own reference, so .ClassNameAsWords still
                            ' reads the failed ProcessType even though the field was just cleared.
                            ' The next read then starts again from a blank object.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
                Return _parentType
            End With
        End Get
    End Property

    ''' <summary>
    ''' The ProcessTypeId column defaults to 0, which ValidateRecord reports as missing.
    ''' </summary>
    <DisplayName("Process Type")>
    <RadPropertyKey(ProcessQueue.TABLE_NAME, FieldNames.ProcessTypeId)>
    <Required(errormessage:="Process Type is required")>
    <UIHint("DDLProcessTypes")>
    <RadListFilter(True, 0)>
    Public Property ProcessTypeId() As Integer
        Get
            Return CInt(Me.mDataRow.Item(FieldNames.ProcessTypeId))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.ProcessTypeId) = Value
        End Set
    End Property

    Private _processType As ProcessType
    ''' <summary>
    ''' Follows the same load-and-cache pattern as ParentType but keys on ProcessTypeId and keeps
    ''' its own cache. The two lookups therefore hold separate ProcessType objects even when both
    ''' keys are equal.
    ''' </summary>
    Public ReadOnly Property ProcessType() As ProcessType
        Get
            If _processType Is Nothing Then
                _processType = New ProcessType(mSysArgs, mDbTransaction)
                _processType.AddNew()
            End If
            With _processType
                If Not CInt(.ID) = ProcessTypeId Then
                    If ProcessTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProcessTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            'Set tis object to nothing so that we can recover from an error state
                            _processType = Nothing
                            ' As in ParentType, the cache is cleared before the throw so that a
                            ' later read retries the lookup from a blank object.
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
                Return _processType
            End With
        End Get
    End Property

    ''' <summary>
    ''' The ProcessStatusId column defaults to 0, which ValidateRecord reports as missing.
    ''' </summary>
    <DisplayName("Process Status")>
    <RadPropertyKey(ProcessQueue.TABLE_NAME, FieldNames.ProcessStatusId)>
    <Required(errormessage:="Process Status is required")>
    <UIHint("DDLProcessStatuss")>
    <RadListFilter(True, 0)>
    Public Property ProcessStatusId() As Integer
        Get
            Return CInt(Me.mDataRow.Item(FieldNames.ProcessStatusId))
        End Get
        Set(ByVal Value As Integer)
            Me.mDataRow.Item(FieldNames.ProcessStatusId) = Value
        End Set
    End Property

    Private _processStatus As ProcessStatus
    ''' <summary>
    ''' Follows the same lazy pattern for ProcessStatus, keyed on ProcessStatusId: -1 gives a blank
    ''' record, and a failed open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property ProcessStatus() As ProcessStatus
        Get
            If _processStatus Is Nothing Then
                _processStatus = New ProcessStatus(mSysArgs, mDbTransaction)
                _processStatus.AddNew()
            End If
            With _processStatus
                If Not CInt(.ID) = ProcessStatusId Then
                    If ProcessStatusId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProcessStatusId)
                        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                            'Set tis object to nothing so that we can recover from an error state
                            _processStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
                Return _processStatus
            End With
        End Get
    End Property

    ''' <summary>
    ''' A Long key with no lookup object here. A value of 0 fails ValidateRecord.
    ''' </summary>
    <DisplayName("Parent")>
    <RadPropertyKey(ProcessQueue.TABLE_NAME, FieldNames.ParentId)>
    <Required(errormessage:="Parent is required")>
    Public Property ParentId() As Long
        Get
            Return CLng(Me.mDataRow.Item(FieldNames.ParentId))
        End Get
        Set(ByVal Value As Long)
            Me.mDataRow.Item(FieldNames.ParentId) = Value
        End Set
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(ProcessQueue.TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(Me.mDataRow.Item(FieldNames.DeletedDate))
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, the value of an unset Date, is stored as Constants.EmptyDateValue, so
            ' "not deleted" is always held as that one value.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            ' Any date other than EmptyDateValue marks the record as deleted. For example,
            ' ReActivateRecord assigns EmptyDateValue, which sets RecordIsDeleted to False.
            MyBase.RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            Me.mDataRow.Item(FieldNames.DeletedDate) = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only because neither SQL statement writes this column. The Date.Now that AddNew puts
    ''' here stays in memory only and is not refreshed after an insert.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(ProcessQueue.TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            Dim nullDate As Date
            ' The column has no default in mDataTableInit, so a row that did not come from AddNew
            ' or the database can hold DBNull. In that case nullDate, which is Date.MinValue, is
            ' returned.
            If IsDBNull(Me.mDataRow.Item(FieldNames.CreatedDateTime)) Then
                Return nullDate
            Else
                Return CDate(Me.mDataRow.Item(FieldNames.CreatedDateTime))
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(ProcessQueue.TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for DBNull, for example on a new row that has not yet been saved
            ' through SQL.
            If IsDBNull(Me.mDataRow.Item(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(Me.mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            Me.mDataRow.Item(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property

#End Region

#Region " Class Methods "

    ''' <summary>
    ''' Replaces mDataRow with a fresh row, so anything held before is discarded. Setting mbIsNew to
    ''' True and OldId to 0 makes the next SaveRecord insert. The other columns take their
    ''' data-table defaults, so the four required keys read 0 until they are set.
    ''' </summary>
    Public Overrides Sub AddNew()

        Me.mbIsNew = True
        Me.OldId = 0 'New Record ID is Zero
        MyBase.RecordIsDeleted = False

        mDataRow = CreateDataRow()
        'Initialise defaults
        Me.mDataRow.Item(FieldNames.CreatedDateTime) = Date.Now
        Me.mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the record as new, so the next save
    ''' inserts a copy and the database assigns it a new key. The old ConcurTimeStamp stays in the
    ''' row, but the insert path binds that parameter as output only.
    ''' </summary>
    Public Overrides Sub Clone()

        'Mark this as a new record
        Me.mbIsNew = True
        Me.OldId = 0

        'Set the Id field to zero to identify this as a new record
        Me.mDataRow.Item(FieldNames.ProcessQueueId) = 0

    End Sub

    ''' <summary>
    ''' Passes the filter to the base class without change.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' DBNull returns False with no query. Any other value is converted with CLng and matched on
    ''' ProcessQueueId after the constructor's parameters are cleared.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        Else
            Dim recordExistsFilterArguments As New FilterArguments
            With recordExistsFilterArguments
                .ClearFilterParameters()
                .Id() = CLng(value)
            End With
            Return Me.RecordExists(recordExistsFilterArguments)
        End If

    End Function

    ''' <summary>
    ''' Creates a blank row from a throwaway ProcessQueue's table, so it has this class's schema and
    ''' defaults. The base overload then receives both rows and the column list from
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        Dim tempProcessQueue As New ProcessQueue(mSysArgs, mDbTransaction)
        Dim tempDataRow As DataRow = tempProcessQueue.mDataTable.NewRow
        'Copy all the required fields from the source row to the target row
        MyBase.InitDataRow(dataRow, tempDataRow, FieldNames.ToArray())


    End Sub

    ''' <summary>
    ''' Calls the base generic lookup with Long as the key type.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Long
        Return MyBase.GetIdByCode(Of Long)(value)
    End Function

    ''' <summary>
    ''' Uses the same list as InitDataRow, so both always agree on which columns exist.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()

        Return FieldNames.ToArray

    End Function

    ''' <summary>
    ''' A key of 0 returns NotFound without a query. Otherwise the default parameters are cleared
    ''' and only Id is set, so the lookup does not filter on DeletedDate. CLng throws for a value it
    ''' cannot convert, such as DBNull.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CLng(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to open record where Id has not been specified.")
        End If

        Dim findArgs As New FilterArguments
        With findArgs
            .ClearFilterParameters()
            .Id() = CLng(value)
        End With
        Return OpenRecordByFilterArguments(findArgs)

    End Function
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function
    ''' <summary>
    ''' The event type is fixed first: ObjectAdded when mbIsNew is True, otherwise ObjectEdited. The
    ''' same value drives the broadcast and the audit record on both the provider path and the SQL
    ''' path.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim eventType As IObjectEvents.zalbeRexAction

        If Me.mbIsNew Then
            eventType = IObjectEvents.zalbeRexAction.ObjectAdded
        Else
            eventType = IObjectEvents.zalbeRexAction.ObjectEdited
        End If

        ' Single-user clients and single-site servers hand the whole save to DalvaVanProvider and
        ' return at once. Validation, the HasChanges check, the audit and the key and timestamp
        ' refresh below never run for them.
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                'Call through the system argument data provider interface
                Dim resultObj As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultObj.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(eventType, Me.ID)
                    End If
                    resultObj.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    resultObj.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return resultObj
        End Select

        ' Reset at the start so the flag reports only the outcome of this save.
        MyBase.ReOpenRequired = False
        'Validate the record
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' The database timestamp check runs even when field validation has already failed, so both
        ' kinds of error come back in one list. It adds to the list in place.
        ValidateRecordUsingDatabase(errors)
        'Has validation failed?
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        'Anything to save?
        If Not HasChanges Then
            ' With no changes, this returns success without touching the database, the audit, the
            ' broadcast, OldId or mbIsNew.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try

            'Create the CRUD command for updating the database
            Using saveCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' ExecuteNonQuery returns the number of rows changed. For an update, the WHERE clause
            ' also compares ConcurTimeStamp, so 0 means the row was changed or removed after it
            ' was read. For example, A and B both read stamp X; A saves and the stamp becomes Y;
            ' B's update still sends X, matches no row and gets ConcurrencyError.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, saveCommand) = 0 Then

                'The record has to be re-opened
                MyBase.ReOpenRequired = True


                ' Returning inside Using still disposes the command.
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
            End If

            'Set the new object ID field
            If mbIsNew Then
                ' ReturnId comes from SCOPE_IDENTITY in the insert SQL. It is read only for
                ' inserts, because the update just echoes the key it was given.
                mDataRow.Item(FieldNames.ProcessQueueId) = CInt(mDb.GetParameterValue(saveCommand, "ReturnId"))
            End If
            ' The constant is not empty, so the new stamp is always copied back. Without it, the
            ' next update would send the old stamp and fail the concurrency match.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(saveCommand, "ConcurTimeStamp")
            End If
            End Using

            'Save the audit record
            MyBase.SaveRecordAudit(eventType)

            'Save the contents of the DataRow
            mDataRow.AcceptChanges()

            'Finally send out the Message Center Broadcast
            If broadCastEvents Then
                ' Runs after AcceptChanges. For an insert, Me.ID already holds the new key at this
                ' point.
                Me.Broadcast(eventType, Me.ID)
            End If

            'Set the record state to not new
            Me.OldId = Me.ID
            ' OldId takes the saved key before mbIsNew is cleared, so the next update's WhereId
            ' and timestamp check target this row.
            Me.mbIsNew = False

            'If we get to here then everything must have been OK!
            result.Result = IMethodResult.MethodResultStatus.Successful

            'Return the result to the calling module
            Return result

        Catch ex As Exception
            'Something went wrong - use Helper Function to create details and write to event log
            result = New MethodResult("Error Saving Process Queue", ex)
        End Try

        ' Reached only from the Catch. An exception skips every later step, so the audit,
        ' AcceptChanges, OldId and mbIsNew stay as they were before the save.
        Return result

    End Function

    ''' <summary>
    ''' The provider path passes every argument through unchanged. The SQL path inserts a record for
    ''' each checked value the existence test reports missing and deletes the record for each
    ''' unchecked value that exists.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As Torvovia.Interfaces.IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Dim result As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                'Call through the system argument data provider interface
                Dim resultObj As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resultObj.ErrorMessage) Then
                    resultObj.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    resultObj.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return resultObj
        End Select

        ' CInt throws when parentId cannot be converted to an integer.
        Dim coolstoreId As Integer = CInt(parentId)

        Dim filterArgs As New ProcessQueue.FilterArguments
        With filterArgs
            'For each of the Checked items check if the record exists in the database
            For idx As Integer = 0 To checkedValues.Length - 1
                ' CType throws for an element that is not convertible to Integer, stopping the
                ' loop before any later values are handled.
                Dim checkedId As Integer = CType(checkedValues(idx), Integer)
                .ClearFilterParameters()
                ' The filter has just been cleared, so RecordExists receives no conditions. A
                ' missing record leads to AddNew and SaveRecord(False), which saves without a
                ' broadcast, and the first failed save is returned at once.
                If Me.RecordExists(filterArgs) = False Then
                    'The record does not exist so add it
                    Me.AddNew()
                    result = Me.SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
            'For each of the Unchecked items check if the record exists in the database
            For idx As Integer = 0 To unCheckedValues.Length - 1
                Dim unCheckedId As Integer = CType(unCheckedValues(idx), Integer)
                .ClearFilterParameters()
                ' Matches the single row whose key equals the unchecked value.
                .Id = unCheckedId
                If Me.RecordExists(filterArgs) Then
                    'The record does exist so delete it
                    Me.EnforceDelete = True
                    ' Deletes without a broadcast and with warnings ignored. The first failure
                    ' stops the loop and is returned.
                    result = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
        End With

        ' Success is returned only after both loops finish. Empty arrays give success with no
        ' database work.
        result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return result

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The statement is chosen by mbIsNew, while the parameters follow bIsInsert. SaveRecord passes
    ''' mbIsNew, so the two agree on that path.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim sqlCommand As DbCommand

        If Me.mbIsNew Then
            sqlCommand = Me.CreateInsertDbCommand(myDb)
        Else
            sqlCommand = Me.CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)
        Return sqlCommand

    End Function

    ''' <summary>
    ''' Inserts ParentTypeId, ProcessTypeId, ProcessStatusId, ParentId and DeletedDate, and leaves
    ''' ProcessQueueId, CreatedDateTime and ConcurTimeStamp to the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand

        Dim sb As New System.Text.StringBuilder

        'Create the SQL insert statement
        sb.Append("INSERT INTO [dbo].[ProcessQueue](")
        sb.Append(ProcessQueue.DISPLAY_FIELDNAME)
        sb.Append(", ProcessTypeId")
        sb.Append(", ProcessStatusId")
        sb.Append(", ParentId")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @ParentTypeId")
        sb.Append(", @ProcessTypeId")
        sb.Append(", @ProcessStatusId")
        sb.Append(", @ParentId")
        sb.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created by this batch's own insert. The trailing
        ' SELECT uses it both as the new key and to read back the stamp of the row just inserted
        ' into the output parameters.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM " & ProcessQueue.TABLE_NAME & " WHERE ProcessQueueId= SCOPE_IDENTITY()")

        'Create the command object
        Return myDb.GetSqlStringCommand(sb.ToString)

    End Function

    ''' <summary>
    ''' Builds the UPDATE statement. The SET list comes from the base class's
    ''' SaveRecordUpdateSQLGet, and the WHERE clause requires both the old key and the stamp held in
    ''' memory. The trailing SELECT echoes the key into ReturnId and reads the current stamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sb As New System.Text.StringBuilder

        'Create the SQL update statement
        sb.Append("UPDATE [dbo].[ProcessQueue] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        sb.Append(" WHERE ProcessQueueId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ProcessQueue] WHERE ProcessQueueId=@WhereId")

        'Create the command object
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' WhereId is bound to OldId rather than the ID in the row, so the update targets the row
        ' that was loaded even if ID has since been changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int64, Me.OldId)

        Return myDbCommand

    End Function

    ''' <summary>
    ''' Adds the five input parameters, named after their columns to match the @ placeholders in
    ''' both statements, then the two output parameters. The CType to SqlCommand needs a SqlClient
    ''' command and throws InvalidCastException for any other command type.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, ProcessQueue.DISPLAY_FIELDNAME, DbType.Int32, Me.ParentTypeId)
        myDb.AddInParameter(myDbCommand, ProcessQueue.FieldNames.ProcessTypeId, DbType.Int32, Me.ProcessTypeId)
        myDb.AddInParameter(myDbCommand, ProcessQueue.FieldNames.ProcessStatusId, DbType.Int32, Me.ProcessStatusId)
        myDb.AddInParameter(myDbCommand, ProcessQueue.FieldNames.ParentId, DbType.Int64, Me.ParentId)
        myDb.AddInParameter(myDbCommand, ProcessQueue.FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)


        'Add the output Parameter to get the SCOPE_IDENTITY value
        Dim concurTimeStamp As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' For an insert, the stamp is output only and the database fills it. For an update, the
        ' stamp is sent in for the WHERE comparison and overwritten by the trailing SELECT.
        If bIsInsert Then
            concurTimeStamp.Direction = ParameterDirection.Output
        Else
            'Value will only be returned if updated else value retains its input value
            concurTimeStamp.Direction = ParameterDirection.InputOutput
            concurTimeStamp.Value = Me.ConcurTimeStamp
        End If
        ' Declared as Int32. SaveRecord reads it back with CInt when mbIsNew is True.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' A value of 0 means "not chosen". Each required key is checked separately, so all missing
    ''' keys are reported together. For example, a record with only ProcessTypeId set returns three
    ''' errors, keyed by the ParentTypeId, ProcessStatusId and ParentId columns. This method does
    ''' not touch the database.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim muleErrorCollection As New List(Of IValidateRecordResult)

        If Me.ParentTypeId = 0 Then
            muleErrorCollection.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Parent Type must be specified."))
        End If

        If Me.ProcessTypeId = 0 Then
            muleErrorCollection.Add(New ValidateRecordResult(ProcessQueue.FieldNames.ProcessTypeId, "Process Type must be specified."))
        End If

        If Me.ProcessStatusId = 0 Then
            muleErrorCollection.Add(New ValidateRecordResult(ProcessQueue.FieldNames.ProcessStatusId, "Process Status must be specified."))
        End If

        If Me.ParentId = 0 Then
            muleErrorCollection.Add(New ValidateRecordResult(ProcessQueue.FieldNames.ParentId, "Parent must be specified."))
        End If

        Return muleErrorCollection

    End Function

    ''' <summary>
    ''' Adds a single error, keyed by the ConcurTimeStamp column, when the stored stamp no longer
    ''' matches. SaveRecord then returns the errors before attempting any SQL.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub
    ''' <summary>
    ''' Builds a filter on Id equal to OldId and ConcurTimeStamp equal to the stamp in memory, and
    ''' leaves the test to the base class. The column-name constant here is never empty, so the
    ''' early True return is not taken.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        End If
        'Fetch the Record from the database
        Dim filterArgs As New ProcessQueue.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CLng(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
            Return MyBase.IsTimeStampCurrent(filterArgs)
        End With

    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' A key of 0 returns NotFound before any provider or database call.
        If CLng(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.NotFound, "Unable to delete " & Me.ClassNameAsWords & " & record where ProcessQueueId has not been specified.")
        End If

        Dim result As IMethodResult

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                'Call through the system argument data provider interface
                result = New MethodResult
                ' The provider path also receives the current EnforceDelete setting and
                ' ignoreWarnings.
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
                    End If
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.DatabaseError
                End If
                Return result
        End Select

        Try

            'Check that the record exists if value is non zero
            result = Me.OpenRecord(value)

            'If the Enforce flag is set then we mark the record as deleted and return otherwise record deleted will be returned

            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                ' OpenRecord loads the record into this object's row, replacing whatever was held.
                ' When it succeeds, DeletedDate is earlier than the server date and EnforceDelete
                ' is off, this returns success without running any delete command.
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            'Check if we can delete this record
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                ' A failed open, such as NotFound, is returned unchanged.
                Return result
            End If
            ' Passes ignoreWarnings as True regardless of the argument, so warnings never block
            ' here. The caller's ignoreWarnings goes only to DeleteChildren.
            result = Me.DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            'Before deleting the parent Process Queue record delete any dependant child records
            result = DeleteChildren(CLng(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            'Create the Delete Command
            Dim filterArgs As New ProcessQueue.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                ' The constructor's parameters are cleared, so the delete command matches on the
                ' key alone.
                .Id() = CLng(value)
            End With

            Using sqlCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                ' The number of rows affected is not checked. The following steps run even if no
                ' row matched.
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
            End Using

            ' The flag and the audit record are set only after the command has run without an
            ' exception.
            MyBase.RecordIsDeleted = True
            Me.DeleteRecordAudit()

            'If we get to here save has been successful
            If broadCastEvents Then
                Me.Broadcast(IObjectEvents.zalbeRexAction.ObjectDeleted, value)
            End If

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' SQL Server error 547 is a constraint conflict, typically a row in another table that
            ' still refers to this one. It is turned into a readable message, and any other error
            ' gets the generic text.
            If TypeOf (ex) Is SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New MethodResult("Error Deleting 'Process Queue' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' The provider path delegates the check. The SQL path performs no database query: it returns
    ''' the result early if it carries an error message, returns a new Successful result when
    ''' ignoreWarnings is set, returns the result if it carries a warning, and otherwise marks it
    ''' Successful.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim myResult As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.NotFound)

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                'Call through the system argument data provider interface
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myResult.ErrorMessage, myResult.WarningMessage, ignoreWarnings) Then
                    myResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    myResult.Result = IMethodResult.MethodResultStatus.NotFound
                End If
                Return myResult
        End Select

        Dim deleteErrorString As String = Me.ClassNameAsWords

        If Len(myResult.ErrorMessage) > 0 Then
            Return myResult
        End If

        'ignoreWarnings Flag is used to check if we want to return warning messages
        If ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        'Check if there are any warnings
        If Len(myResult.WarningMessage) > 0 Then
            Return myResult
        End If

        myResult.Result = IMethodResult.MethodResultStatus.Successful
        Return myResult

    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The base overload receives a new ProcessQueue built from the system arguments only, so
        ' that instance is not given this object's transaction.
        Return DeleteRecordsByIds(New ProcessQueue(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function


    ''' <summary>
    ''' The FilterArguments constructor still adds its default deleted-date parameter to this
    ''' filter. The delete runs with broadcasts off and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments
        'When filter arguments contains no parameters all records are deleted
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' There are no child tables for this class, so this always returns success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Process Queue", ex)
        End Try

    End Function

    ''' <summary>
    ''' With EnforceDelete set, the constructor's parameters are cleared before the caller adds its
    ''' key. Otherwise the default deleted-date condition stays in place alongside that key.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As ProcessQueue.FilterArguments

        Dim filterArgs As New ProcessQueue.FilterArguments
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs

    End Function

    ''' <summary>
    ''' For example, value 4 deletes through a filter on ParentTypeId = 4, plus the default
    ''' deleted-date condition unless EnforceDelete is set.
    ''' </summary>
    Public Function DeleteRecordsByParentTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As ProcessQueue.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ParentTypeId() = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Built the same way as the ParentTypeId version, filtering on ProcessTypeId.
    ''' </summary>
    Public Function DeleteRecordsByProcessTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As ProcessQueue.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProcessTypeId() = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function

    ''' <summary>
    ''' Built the same way, filtering on ProcessStatusId.
    ''' </summary>
    Public Function DeleteRecordsByProcessStatusId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult

        Dim filterArgs As ProcessQueue.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProcessStatusId() = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function
    ''' <summary>
    ''' Works on a separate instance, so this object's own row is left untouched. A failed open or
    ''' save throws InvalidOperationException with the result's message. The child date is the
    ''' stored DeletedDate less one minute; for example, a record deleted at 10:30 passes 10:29 to
    ''' ReActivateChildRecords.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        'Is this record capable of being re-activated
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        'Open the Record
        Dim reactivateBusObject As New ProcessQueue(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = reactivateBusObject.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If
        Dim originalDeletedDate As DateTime = reactivateBusObject.DeletedDate.AddMinutes(-1)
        reactivateBusObject.DeletedDate = Constants.EmptyDateValue
        ' Goes through the full save path, including validation and the concurrency check, using
        ' the stamp read by OpenRecord.
        result = reactivateBusObject.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        'Re-Activate any related child records
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Empty because there are no child records to reactivate for this class.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)
    End Sub

    ''' <summary>
    ''' Uses a fresh filter, so only the constructor's default deleted-date condition applies.
    ''' </summary>
    Public Function ProcessQueues() As System.Linq.IQueryable(Of ProcessQueue)
        Return ProcessQueues(New ProcessQueue.FilterArguments)
    End Function

    ''' <summary>
    ''' Loads every matching row into a DataTable and opens one ProcessQueue per row, each sharing
    ''' this object's system arguments and transaction. The result is AsQueryable over an in-memory
    ''' array, so any further LINQ runs in memory rather than in SQL. With orderBy empty, rows come
    ''' back in database order.
    ''' </summary>
    Private Function ProcessQueues(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ProcessQueue)

        Dim busObjectList As New List(Of ProcessQueue)

        ' Load the datatable
        Dim selectSQL As String = ProcessQueue.FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Dim datTable As DataTable
        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each datarow As DataRow In datTable.Rows
            Dim busObject As New ProcessQueue(mSysArgs, mDbTransaction)
            busObject.OpenRecordByDataRow(datarow)
            busObjectList.Add(busObject)
        Next

        Return busObjectList.ToArray.AsQueryable

    End Function

    Public Overrides Overloads Function ListAsDataTable() As DataTable

        Return Me.ListAsDataTable(New FilterArguments)

    End Function
    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws
    ''' NotImplementedException. Rows are sorted by LIST_SQL_ORDER_BY, which is ParentTypeId.
    ''' </summary>
    Public Overrides Overloads Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim selectSQL, orderBy, groupSql As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                selectSQL = ProcessQueue.FieldNames.OpenRecordSelect
                orderBy = ProcessQueue.LIST_SQL_ORDER_BY
                groupSql = String.Empty
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereClause, orderBy, groupSql)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return Me.FetchListForComboControl(New FilterArguments)

    End Function
    ''' <summary>
    ''' Returns the key as [ID] and the parent type's description as [Parent Type], sorted by that
    ''' description. The LEFT OUTER JOIN keeps queue rows whose ParentTypeId has no ProcessType
    ''' match, with a null description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        Dim selectSQL, orderBy, groupSql As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                groupSql = String.Empty
                orderBy = String.Empty
                selectSQL = "SELECT  " & TABLE_NAME & "." & FieldNames.ProcessQueueId & " As [ID], " &
                                "[dbo].[ProcessType].ProcessTypeDescription AS [Parent Type] FROM " & TABLE_NAME & " " &
                                " LEFT OUTER JOIN [dbo].[ProcessType]" &
                                " ON " & TABLE_NAME & "." & ProcessQueue.FieldNames.ParentTypeId & " = [dbo].[ProcessType].ProcessTypeId"
                orderBy = " ORDER BY dbo.ProcessType.ProcessTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, selectSQL, whereClause, orderBy, groupSql)

    End Function
    ''' <summary>
    ''' Starts from an empty list, lets GetMappedFieldNames add any field substitutions, then asks
    ''' the core helper whether the row is unique within the table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As System.Data.DataRow) As Boolean

        Dim mappedFieldNames() As String = New String() {}

        'Get any substitutions for the uniqueness checks
        mappedFieldNames = GetMappedFieldNames(mappedFieldNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, mappedFieldNames)

    End Function

    ''' <summary>
    ''' Passes an empty order, so the list comes back unsorted unless the caller uses the other
    ''' overload.
    ''' </summary>
    Public Overrides Overloads Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function
    ''' <summary>
    ''' A Nothing filter becomes a fresh one with the default deleted-date condition. ProcessType is
    ''' joined twice, once directly for the parent type and once as ProcessType_1 for the process
    ''' type. Because the joins are INNER, rows whose type or status key has no match are left out.
    ''' The column aliases are display captions.
    ''' </summary>
    Public Overrides Overloads Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        ' Load the datatable
        Dim selectSQL As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                selectSQL = "SELECT [dbo].[ProcessQueue].ProcessQueueId AS [ID], dbo.ProcessType.ProcessTypeId, dbo.ProcessType.ProcessTypeDescription AS [Parent Type], ProcessType_1.ProcessTypeId AS ProcessTypeId, ProcessType_1.ProcessTypeDescription AS [Process Type], dbo.ProcessStatus.ProcessStatusId, dbo.ProcessStatus.ProcessStatusDescription AS [Process Status], [dbo].[ProcessQueue].ParentId AS [Parent], [dbo].[ProcessQueue].DeletedDate AS [Deleted Date], [dbo].[ProcessQueue].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ProcessQueue]  INNER JOIN dbo.ProcessType ON [dbo].[ProcessQueue].[ParentTypeId] = dbo.ProcessType.[ProcessTypeId] INNER JOIN" &
                                " dbo.ProcessType AS ProcessType_1 ON [dbo].[ProcessQueue].[ProcessTypeId] = ProcessType_1.[ProcessTypeId] INNER JOIN" &
                                " dbo.ProcessStatus ON [dbo].[ProcessQueue].[ProcessStatusId] = dbo.ProcessStatus.[ProcessStatusId]"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim groupSql As String = String.Empty
        Return MyBase.FetchList(filterArgs, selectSQL, whereClause, orderBySql, groupSql)

    End Function
    ''' <summary>
    ''' The SQL path supports no fetch names, so every name throws NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                'Call through the system argument data provider interface
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
        End Select


    End Function

    ''' <summary>
    ''' The SQL path supports no method names. Every call returns False with errmsg describing the
    ''' name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                'Call through the system argument data provider interface
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' As with the string overload, the SQL path returns False for every name and fills errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.SingleUserClient, ISystemArguments.ClientTypeIndex.SingleSiteServer
                'Call through the system argument data provider interface
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                Return False
        End Select


    End Function

    Public Function ListAsProcessQueues() As List(Of ProcessQueue)
        ' The DirectCast selects the IFilterArguments overload, so Nothing is passed through to
        ' CreateCommand as the filter.
        Return ListAsProcessQueues(DirectCast(Nothing, IFilterArguments))
    End Function

    ''' <summary>
    ''' Does the same work as ProcessQueues but returns the List itself instead of a queryable.
    ''' </summary>
    Private Function ListAsProcessQueues(ByVal filterArgs As IFilterArguments) As List(Of ProcessQueue)

        Dim busObjectList As New List(Of ProcessQueue)

        ' Load the datatable
        Dim selectSQL As String = ProcessQueue.FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Dim datTable As DataTable
        Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCommand)
        End Using
        For Each datarow As DataRow In datTable.Rows
            Dim busObject As New ProcessQueue(mSysArgs, mDbTransaction)
            busObject.OpenRecordByDataRow(datarow)
            busObjectList.Add(busObject)
        Next

        Return busObjectList

    End Function
    ''' <summary>
    ''' The base class fetches only the properties named and returns Object, which is cast to
    ''' DataTable. Each row is then opened into its own ProcessQueue.
    ''' </summary>
    Public Function ListAsProcessQueuesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of ProcessQueue)

        Dim busObjectList As New List(Of ProcessQueue)

        ' Load the datatable with specified Properties
        Dim datTable As DataTable = DirectCast(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)

        For Each datarow As DataRow In datTable.Rows
            Dim busObject As New ProcessQueue(mSysArgs, mDbTransaction)
            busObject.OpenRecordByDataRow(datarow)
            busObjectList.Add(busObject)
        Next

        Return busObjectList

    End Function

    ''' <summary>
    ''' Every ...By... helper below sets the DeletedDate filter with "=" plus one key. For example,
    ''' ProcessQueuesByParentTypeId(4, Constants.EmptyDateValue) asks for rows with ParentTypeId 4
    ''' whose DeletedDate holds the empty value, meaning rows not marked as deleted.
    ''' </summary>
    Public Function ProcessQueuesByParentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ParentTypeId() = value
        Return Me.ProcessQueues(filterArgs)

    End Function
    ''' <summary>
    ''' Uses the same filter as ProcessQueuesByParentTypeId but returns the plain DataTable from
    ''' ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByParentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ParentTypeId() = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProcessQueuesByParentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ParentTypeId() = value
        Return Me.ListAsProcessQueues(filterArgs)

    End Function
    ''' <summary>
    ''' Uses the same filter for the combo query, so only the ID and parent-type description columns
    ''' come back.
    ''' </summary>
    Public Function FetchListForComboControlByParentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ParentTypeId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    Public Function ProcessQueuesByProcessTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessTypeId() = value
        Return Me.ProcessQueues(filterArgs)

    End Function
    Public Function ListAsDataTableByProcessTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessTypeId() = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProcessQueuesByProcessTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessTypeId() = value
        Return Me.ListAsProcessQueues(filterArgs)

    End Function
    Public Function FetchListForComboControlByProcessTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessTypeId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    Public Function ProcessQueuesByProcessStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As System.Linq.IQueryable(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessStatusId() = value
        Return Me.ProcessQueues(filterArgs)

    End Function
    Public Function ListAsDataTableByProcessStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessStatusId() = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProcessQueuesByProcessStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As List(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessStatusId() = value
        Return Me.ListAsProcessQueues(filterArgs)

    End Function
    Public Function FetchListForComboControlByProcessStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessStatusId() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Filters on DeletedDate alone. Passing Constants.EmptyDateValue selects records not marked as
    ''' deleted.
    ''' </summary>
    Public Function ProcessQueuesByDeletedDate(ByVal value As DateTime) As System.Linq.IQueryable(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = value
        Return Me.ProcessQueues(filterArgs)

    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsProcessQueuesByDeletedDate(ByVal value As DateTime) As List(Of ProcessQueue)
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = value
        Return Me.ListAsProcessQueues(filterArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same DeletedDate-plus-key filter as the list
    ''' helpers.
    ''' </summary>
    Public Function RecordCountByParentTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ParentTypeId() = value
        Return Me.RecordCount(filterArgs)

    End Function

    Public Function RecordCountByProcessTypeId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessTypeId() = value
        Return Me.RecordCount(filterArgs)

    End Function

    Public Function RecordCountByProcessStatusId(ByVal value As Integer, ByVal deletedDate As DateTime) As Integer
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = deletedDate
        filterArgs.ProcessStatusId() = value
        Return Me.RecordCount(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New ProcessQueue.FilterArguments
        filterArgs.DeletedDate() = value
        Return Me.RecordCount(filterArgs)

    End Function

#End Region

#End Region

    ''' <summary>
    ''' Defines the in-memory schema that AddNew, InitDataRow and the property getters rely on.
    ''' ProcessQueueId and ParentId are Long, and the type and status keys are Integer. The key
    ''' columns default to 0, and DeletedDate defaults to EmptyDateValue, so new rows start as not
    ''' deleted. CreatedDateTime has no default.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable()
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.ProcessQueueId, GetType(Long)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(ProcessQueue.DISPLAY_FIELDNAME, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ProcessTypeId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ProcessStatusId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.ParentId, GetType(Long)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
        End With

    End Sub

    ''' <summary>
    ''' Returns the same SELECT that FieldNames defines, so single-record opens read the columns in
    ''' ToArray order.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return ProcessQueue.FieldNames.OpenRecordSelect

    End Function

    ''' <summary>
    ''' The getter converts the current row to a dictionary. The setter creates a row through
    ''' NewData if none exists, copies the values in, sets OldId to the loaded key, treats a key of
    ''' 0 as new and derives RecordIsDeleted from DeletedDate. For example, a dictionary with
    ''' ProcessQueueId 12 gives OldId 12 and mbIsNew False, so the next save updates row 12.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If Me.mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, Me.mDataRow)
            Me.OldId = Me.ID
            Me.mbIsNew = CType(Me.mDataRow.Item(FieldNames.ProcessQueueId), Long) = 0
            MyBase.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when the stored timestamp no longer matches.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    Private Const LIST_SQL As String = "SELECT ProcessQueueId, ParentTypeId As [Parent Type] FROM " & TABLE_NAME
    ''' <summary>
    ''' Appended by ListAsDataTable to its SELECT statement.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ParentTypeId"

End Class
