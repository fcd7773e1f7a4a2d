' Represents one row of [dbo].[ReworkRun] as a business object whose values live in mDataRow. A
' record must be populated by AddNew, OpenRecord or RecordData before its typed properties are
' read, and SaveRecord or DeleteRecord then writes it back. For the 360 and WR client types,
' saves, deletes, lists and generic operations go to mSysArgs.DalvaVanProvider. For every other
' client type the class builds its own SQL through the Enterprise Library Database, guarding
' updates with a ConcurTimeStamp check. It also holds the rework workflows: processing one pack
' into a run, completing a run by downgrading its remaining packs, and bulk downgrading or wasting
' a whole pallet.
Imports System.Text
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.ComponentModel.DataAnnotations
Imports System.Reflection
Imports System.Runtime.Serialization
Imports DorleZa.Models
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Inherits row handling, command execution, auditing and broadcasting from BaseBusinessClass; this
''' class adds the column list, SQL text and filter wiring for the ReworkRun table.
''' </summary>
<DataContract()> _
Public Class ReworkRun
    Inherits BaseBusinessClass

#Region " Constants "
    ''' <summary>
    ''' The code column's name, reused as the insert parameter name, the find and display member,
    ''' the uniqueness field and the validation key, so renaming the column means changing only this
    ''' value.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReworkRunCode"
    Public Const ClassNameToText As String = "Rework Run"
    Public Const TABLE_NAME As String = "[dbo].[ReworkRun]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' ListAsDataTable uses this as its SELECT when OptionalStringArgument is empty, and appends
    ''' LIST_SQL_ORDER_BY; the code column is aliased to "Rework Run Code" in the resulting table.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ReworkRunId, ReworkRunCode As [Rework Run Code] FROM [dbo].[ReworkRun]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkRunCode"
#End Region

#Region " Public Shared Functions and Properties "

#Region " Filter Arguments "

    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments obtain filters bound to this table's
    ''' columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New ReworkRun.FilterArguments
    End Function

    ''' <summary>
    ''' Names Id as the default member for reflection and late-bound access; every property below
    ''' records a criterion against TABLE_NAME through SetFilter.
    ''' </summary>
    <DefaultMember("Id")>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each filter property takes an optional operator, so .Id("&lt;&gt;") = 5 records
        ''' "ReworkRunId &lt;&gt; 5", while .Id = 5 uses "=". The getter reads back the value that
        ''' is currently set, falling back to 0 when none is.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ReworkRunId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "ReworkRunId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the code column through DISPLAY_FIELDNAME; OpenRecordByReworkRunCode and the
        ''' uniqueness check in ValidateRecordUsingDatabase both use it with the default "="
        ''' operator.
        ''' </summary>
        Public Property ReworkRunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, System.Data.DbType.String, Value, arithOperator)
            End Set
        End Property

        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "StartDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "StartDateTime", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to window on StartDateTime through SetDateRange, instead of the
        ''' single-operator comparison that the property form gives.
        ''' </summary>
        Public Sub StartDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
        End Sub

        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "EndDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "EndDateTime", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub EndDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
        End Sub

        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "BatchId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Completed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "Completed", False)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, "Completed", System.Data.DbType.Boolean, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The ...By... list and count methods set this with "&gt;=" to give a deleted-date cutoff
        ''' alongside their foreign-key criterion.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return MyBase.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal Value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", System.Data.DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent uses this Binary filter together with Id to test whether the stored
        ''' row still carries the timestamp that was loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", System.Data.DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerGroupId", 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, "CustomerGroupId", System.Data.DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new FilterArguments starts with a default DeletedDate parameter. Methods that need
        ''' a different base call ClearFilterParameters before adding their own criteria; the
        ''' ...By... methods keep it and add DeletedDate("&gt;=").
        ''' </summary>
        Public Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

    ''' <summary>
    ''' Column-name constants. Id and ReworkRunId both name the key column, so code written against
    ''' either one reaches the same field.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "ReworkRunId"
        Public Const ReworkRunId As String = "ReworkRunId"
        Public Const ReworkRunCode As String = "ReworkRunCode"
        Public Const StartDateTime As String = "StartDateTime"
        Public Const EndDateTime As String = "EndDateTime"
        Public Const BatchId As String = "BatchId"
        Public Const FacilityId As String = "FacilityId"
        Public Const Completed As String = "Completed"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const CustomerGroupId As String = "CustomerGroupId"
        ''' <summary>
        ''' Same column list and order as GetOpenRecordSelect and the SELECT used by ReworkRuns and
        ''' ListAsReworkRuns; a new column has to be added to all of them and to mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ReworkRunId, ReworkRunCode, StartDateTime, EndDateTime, BatchId, FacilityId, Completed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerGroupId FROM [dbo].[ReworkRun]"

        ''' <summary>
        ''' Lists eleven names without the duplicate Id, in column order; InitDataRow and
        ''' GetFieldNames both depend on this list matching mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ReworkRunId, ReworkRunCode, StartDateTime, EndDateTime, BatchId, FacilityId, Completed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerGroupId}
        End Function
    End Class

#End Region

#Region " Public Shared Functions "


    ''' <summary>
    ''' Maps a member used in a filter expression to its column. Matching is on the exact member
    ''' name, so "ID" (the overridden key property) maps to ReworkRunId, while a member literally
    ''' named "ReworkRunId" is not listed and falls to the exception.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Dim propertysName As String
        Select Case m.Name
            Case "ID"
                propertysName = FieldNames.Id
            Case DISPLAY_FIELDNAME
                propertysName = DISPLAY_FIELDNAME
            Case "StartDateTime"
                propertysName = FieldNames.StartDateTime
            Case "EndDateTime"
                propertysName = FieldNames.EndDateTime
            Case "BatchId"
                propertysName = FieldNames.BatchId
            Case "FacilityId"
                propertysName = FieldNames.FacilityId
            Case "Completed"
                propertysName = FieldNames.Completed
            Case "DeletedDate"
                propertysName = FieldNames.DeletedDate
            Case "CreatedDateTime"
                propertysName = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                propertysName = FieldNames.ConcurTimeStamp
            Case "CustomerGroupId"
                propertysName = FieldNames.CustomerGroupId
            Case Else
                ' Any member not listed above, including Batch, Facility or CustomerGroup
                ' navigation properties, cannot be used in a filter expression and raises
                ' NotSupportedException naming the member.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        Return propertysName
    End Function

#End Region

#End Region

#Region " Public Overrideable Properties "

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region " Public Overrides Functions      "

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

#End Region

#Region " Friend Functions and Properties "

    ''' <summary>
    ''' Builds the description from the code alone; ToString returns this, so lists and combo boxes
    ''' that call ToString show the code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sDescription As New StringBuilder
            If sDescription.Length > 0 Then sDescription.Append(", ")
            sDescription.Append(ReworkRunCode)
            Return sDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' The key is exposed as Object. A DBNull column reads as 0, which OpenRecord and DeleteRecord
    ''' treat as "not specified", and callers here convert it with CInt.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("ReworkRunId")) Then Return 0
            Return mDataRow("ReworkRunId")
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull are stored as DBNull so the getter's zero fallback applies;
            ' any other value is stored as given.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ReworkRunId") = DBNull.Value
            Else
                mDataRow("ReworkRunId") = Value
            End If
        End Set
    End Property

    Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' Primary key and value member are both ReworkRunId, while the find and display members are
    ''' the code, so bound lists show codes but carry ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ReworkRunId"
        End Get
    End Property

    Overrides ReadOnly Property ValueMember() As String
        Get
            Return "ReworkRunId"
        End Get
    End Property

    Overrides ReadOnly Property DisplayMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property


#End Region

#Region " Interface Properties and Methods "

    Public Overrides Readonly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the base flag, so overriding it here changes no behaviour.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region " Public Properties "
    ''' <summary>
    ''' The setter trims, so " A1 " is stored as "A1" before validation and the uniqueness check
    ''' compare it. The 50-character limit and Required come from data annotations and are not
    ''' enforced by ValidateRecord.
    ''' </summary>
    <ComponentModel.DisplayName("Code"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), StringLength(50), Required(ErrorMessage:="Code is required")>
    Public Property ReworkRunCode() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' The display format shows only the day, month and two-digit year even though the stored value
    ''' keeps its time. ValidateRecord rejects EmptyDateValue, the column default, so a new record
    ''' must have this set.
    ''' </summary>
    <ComponentModel.DisplayName("Start Date Time"), RadPropertyKey(TABLE_NAME, "StartDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="Start Date Time is required")>
    Public Property StartDateTime() As DateTime
        Get
            Return CDate(mDataRow("StartDateTime"))
        End Get
        Set(ByVal Value As DateTime)
            mDataRow("StartDateTime") = Value
        End Set
    End Property

    ''' <summary>
    ''' SetCompleted sets this to the server date when a run is closed; the insert and update write
    ''' whatever value is held here.
    ''' </summary>
    <ComponentModel.DisplayName("End Date Time"), RadPropertyKey(TABLE_NAME, "EndDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}"), Required(ErrorMessage:="End Date Time is required")>
    Public Property EndDateTime() As DateTime
        Get
            Return CDate(mDataRow("EndDateTime"))
        End Get
        Set(ByVal Value As DateTime)
            mDataRow("EndDateTime") = Value
        End Set
    End Property

    ''' <summary>
    ''' A new row starts with -1 from mDataTableInit. The Batch property treats -1 as "no batch" and
    ''' RollUpBatch writes -1 when the run has no packs, while ValidateRecord only rejects 0.
    ''' </summary>
    <ComponentModel.DisplayName("Batch"), RadPropertyKey(TABLE_NAME, "BatchId"), Required(ErrorMessage:="Batch is required"), UIHint("DDLBatchs"), RadListFilter(True, 0)>
    Public Property BatchId() As Integer
        Get
            Return mDataRow("BatchId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("BatchId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Cached Batch reused across reads; it shares this object's mSysArgs and mDbTransaction, so it
    ''' reads inside the same transaction.
    ''' </summary>
    Private _batch As Batch
    ''' <summary>
    ''' On first read the cache is created and set to a blank record. Each later read compares the
    ''' cached ID with BatchId: if BatchId is -1 the cache is reset to a blank record, and otherwise
    ''' record BatchId is opened. For example, after BatchId changes from 7 to 9, the next read
    ''' reopens batch 9.
    ''' </summary>
    Public ReadOnly Property Batch() As Batch
        Get
            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew()
            End If
            With _batch
                If CInt(.ID) <> BatchId Then
                    If BatchId = -1 Then
                        .AddNew()
                    Else
                        Dim cR As IMethodResult = .OpenRecord(BatchId)
                        If cR.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the exception so the next read starts
                            ' from a fresh object rather than one left in a failed open.
                            _batch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & cR.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property
    ''' <summary>
    ''' Same -1 default and validation rule as BatchId; the Facility property below resolves it
    ''' lazily.
    ''' </summary>
    <ComponentModel.DisplayName("Facility"), RadPropertyKey(TABLE_NAME, "FacilityId"), Required(ErrorMessage:="Facility is required"), UIHint("DDLFacilitys"), RadListFilter(True, 0)>
    Public Property FacilityId() As Integer
        Get
            Return mDataRow("FacilityId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("FacilityId") = Value
        End Set
    End Property

    Private _facility As Facility
    ''' <summary>
    ''' Same lazy pattern as Batch: a new blank record on first read, a reset on -1, and a reopen
    ''' whenever FacilityId differs from the cached ID. A failed open clears the cache and throws
    ''' ApplicationException carrying the open result's message.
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
                        Dim cR As IMethodResult = .OpenRecord(FacilityId)
                        If cR.Result <> IMethodResult.MethodResultStatus.Success Then
                            _facility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & cR.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _facility
        End Get
    End Property
    ''' <summary>
    ''' Set to True by SetCompleted once every pack in the run has been processed; nothing else in
    ''' this class writes it.
    ''' </summary>
    <ComponentModel.DisplayName("Completed"), RadPropertyKey(TABLE_NAME, "Completed"), UIHint("CheckBox")>
    Public Property Completed() As Boolean
        Get
            Return mDataRow("Completed")
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("Completed") = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting DeletedDate is how the soft-delete flag moves: any value other than EmptyDateValue
    ''' marks the record deleted, and EmptyDateValue marks it live. ReActivateRecord relies on this
    ''' when it clears the date.
    ''' </summary>
    <ComponentModel.DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As DateTime)
            ' Assigning Nothing to a Date gives its default value (DateTime.MinValue), so an unset
            ' date is stored as EmptyDateValue rather than as the minimum date.
            If Value = Nothing Then
                Value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew fills this from the local clock, but CreateInsertDbCommand does not write the column,
    ''' so the stored value is decided by the database. A DBNull reads as Nothing, which is
    ''' DateTime.MinValue.
    ''' </summary>
    <ComponentModel.DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Nothing
            Return mDataRow("CreatedDateTime")
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version loaded with the record. Each successful save overwrites it from the
    ''' command's output parameter, and the update sends it back as InputOutput so the WHERE clause
    ''' can compare against it.
    ''' </summary>
    <ComponentModel.DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same -1 default and validation rule as BatchId; the CustomerGroup property resolves it
    ''' lazily.
    ''' </summary>
    <ComponentModel.DisplayName("Customer Group"), RadPropertyKey(TABLE_NAME, "CustomerGroupId"), Required(ErrorMessage:="Customer Group is required"), UIHint("DDLCustomerGroups"), RadListFilter(True, 0)>
    Public Property CustomerGroupId() As Integer
        Get
            Return mDataRow("CustomerGroupId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("CustomerGroupId") = Value
        End Set
    End Property

    Private _customerGroup As CustomerGroup
    ''' <summary>
    ''' Same lazy pattern as Batch and Facility: a new blank record on first read, a reset when
    ''' CustomerGroupId is -1, and a reopen when the cached ID differs. A failed open clears the
    ''' cache before throwing.
    ''' </summary>
    Public ReadOnly Property CustomerGroup() As CustomerGroup
        Get
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If
            With _customerGroup
                If CInt(.ID) <> CustomerGroupId Then
                    If CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim cR As IMethodResult = .OpenRecord(CustomerGroupId)
                        If cR.Result <> IMethodResult.MethodResultStatus.Success Then
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & cR.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Each read builds a new list through Pack for this run's id. It passes CreatedDateTime as the
    ''' second argument, the same position that ReActivateChildRecords fills with a deleted-date
    ''' cutoff.
    ''' </summary>
    Public ReadOnly Property Packs As List(Of Pack)
        Get
            Dim op As New Pack(mSysArgs, mDbTransaction)
            Return op.ListAsPacksByReworkRunId(Me.ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Each read queries again, with the server date as the second argument. IsBalanced,
    ''' RollUpBatch and SetCompleted all read this, and RollUpBatch reads it twice, giving two
    ''' separate lists.
    ''' </summary>
    Public ReadOnly Property ReworkRunPacks As List(Of ReworkRunPack)
        Get
            Dim op As New ReworkRunPack(mSysArgs, mDbTransaction)
            Return op.ListAsReworkRunPacksByReworkRunId(Me.ID, mSysArgs.GetServerDate)
        End Get
    End Property

    ''' <summary>
    ''' Resets this object to a new unsaved record: the insert path is selected, OldId is cleared so
    ''' no update targets an old row, and the fresh row takes the mDataTableInit defaults (id 0,
    ''' code "", foreign keys -1, Completed False).
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()

        '' Default values that are not null or zero
        mDataRow("CreatedDateTime") = DateTime.Now
        ' Sets the live marker explicitly so DeletedDate, RecordIsDeleted and the saved row all
        ' agree that a new record is not deleted.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every loaded value but zeroes the key and marks the record new, so the next SaveRecord
    ''' inserts a copy. The insert ignores the kept ConcurTimeStamp because that parameter is
    ''' output-only on inserts.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("ReworkRunId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no record. Any other value is converted with CInt and looked up by ReworkRunId
    ''' on cleared filters.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim fArgs As New FilterArguments
        With fArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return RecordExists(fArgs)
        End With
    End Function

    ''' <summary>
    ''' Creates a throwaway ReworkRun only to obtain a blank row carrying this table's column
    ''' defaults, then hands the target row, that template row and the field list to the base
    ''' overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim thisDataType As New ReworkRun(mSysArgs, mDbTransaction)
        Dim dummyRow As DataRow = thisDataType.mDataTable.NewRow
        InitDataRow(dataRow, dummyRow, FieldNames.ToArray)
    End Sub

    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#Region " Generated SELECT Functions "

    ''' <summary>
    ''' A zero id returns RecordNotFound without a query. Any other value goes through CInt, so for
    ''' example OpenRecord(12) opens the row where ReworkRunId = 12, and a value CInt cannot convert
    ''' throws instead of returning a result.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to open record where Id has not been specified.")
        Dim fArgs As New FilterArguments
        With fArgs
            .ClearFilterParameters()
            .Id = CInt(value)
            Return OpenRecordByFilterArguments(fArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>Opens a single record searching by the field 'ReworkRunCode'.</summary>
    Public Function OpenRecordByReworkRunCode(ByVal reworkRunCode As String) As IMethodResult
        Dim fArgs As New FilterArguments
        With fArgs
            .ClearFilterParameters()
            .ReworkRunCode = reworkRunCode
            Return OpenRecordByFilterArguments(fArgs)
        End With
    End Function

    ''' <summary>Returns true if a record exists with the field 'ReworkRunCode' equal to ReworkRunCode.</summary>
    Public Function RecordExistsForReworkRunCode(ByVal reworkRunCode As String) As Boolean
        Dim fArgs As New FilterArguments
        With fArgs
            .ClearFilterParameters()
            .ReworkRunCode = reworkRunCode
            Return RecordExists(fArgs)
        End With
    End Function

#End Region

#Region " Save Record Functions "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Remote clients hand the whole save to DalvaVanProvider and skip the local validation
    ''' below. Locally the order is: validate, return any errors, return early when nothing
    ''' changed, write, then copy back the Id and timestamp.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        ' The action is decided before the write, because a successful insert flips mbIsNew to
        ' False; the audit entry and broadcast therefore still report Insert for a new record.
        Dim cr As IMethodResult = New MethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Insert
        Else
            softAction = IObjectEvents.zalbeRexAction.Update
        End If
        Dim aResults As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            ' Remote clients hand the whole record to the provider. Its Boolean result becomes
            ' Success or SystemError, and events are broadcast only on success.
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                Dim sCResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, sCResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(softAction, Me.ID)
                    sCResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    sCResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return sCResult
            Case Else
                ' Cleared first so that only a concurrency failure in this save leaves
                ' ReOpenRequired set for the caller.
                ReOpenRequired = False
                aResults = ValidateRecord()
                ' Adds the database checks (duplicate code and stale timestamp) to the field
                ' errors from ValidateRecord, so every problem comes back together in one result.
                ValidateRecordUsingDatabase(aResults)
                If aResults.Count > 0 Then Return New MethodResult(aResults)
                ' An unchanged record reports Success without a write, an audit entry or a
                ' broadcast.
                If Not HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Try
                    Dim dbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    '' shows if any record was saved
                    Dim recordCount As Integer = ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                    ' The update's WHERE clause includes the loaded ConcurTimeStamp, so zero
                    ' affected rows means the row was changed or removed since it was read. The
                    ' caller is told to reload through ReOpenRequired.
                    If recordCount = 0 Then
                        '' Concurrency error
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' For inserts the new key comes back through ReturnId, which the batch
                        ' fills from SCOPE_IDENTITY().
                        mDataRow("ReworkRunId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Takes the database's new row version so the next update's timestamp
                        ' comparison matches this save.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If
                    SaveRecordAudit(softAction)
                    ' Audit runs first, then the row is marked unchanged so HasChanges and later
                    ' saves start from the saved state.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(softAction, Me.ID)
                    ' OldId is what CreateUpdateDbCommand passes as @WhereId, so after an insert
                    ' the next update targets the new row.
                    OldId = Me.ID
                    mbIsNew = False
                    cr.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any failure becomes an error result. Because it is caught before mbIsNew and
                    ' OldId are updated, the object still describes the unsaved state.
                    cr = New MethodResult("Error Saving Rework Run", ex)
                End Try
                Return cr
        End Select
    End Function

    ''' <summary>
    ''' Remote clients delegate to the provider. Locally, each checked value leads to an existence
    ''' check on cleared filters and, if nothing is found, AddNew followed by SaveRecord(False).
    ''' Each unchecked value is looked up by Id and hard-deleted. The first failing save or delete
    ''' is returned at once, and earlier changes in the loop stay applied.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                Dim sCResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, sCResult.ErrorMessage) Then
                    sCResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    sCResult.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return sCResult
            Case Else
                Dim pId As Integer = CInt(parentId)
                'Add newly checked items
                Dim i As Integer
                Dim chValue As Integer
                Dim unChValue As Integer
                Dim searchArgs As New ReworkRun.FilterArguments
                With searchArgs
                    For i = 0 To checkedValues.Length - 1
                        ' Each element is converted to Integer on assignment, so a value that
                        ' cannot convert throws rather than returning a failure result.
                        chValue = checkedValues(i)
                        'Insert if does not exist already
                        .ClearFilterParameters()
                        If Not RecordExists(searchArgs) Then
                            AddNew()
                            Dim sR As IMethodResult = SaveRecord(False)
                            If sR.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return sR
                            End If
                        End If
                    Next
                    'Delete unchecked items
                    For i = 0 To unCheckedValues.Length - 1
                        unChValue = unCheckedValues(i)
                        'Delete if it exists already
                        .ClearFilterParameters()
                        .Id = unChValue
                        If RecordExists(searchArgs) Then
                            ' EnforceDelete is left True on this object after the loop, which
                            ' changes how later DeleteRecord and GetDeleteFilterArguments calls on
                            ' the same instance behave.
                            EnforceDelete = True
                            ' Deletes without broadcasting and with warnings ignored, so only
                            ' errors can stop the loop.
                            Dim dR As IMethodResult = DeleteRecordsByFilterArguments(searchArgs, False, True)
                            If dR.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return dR
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses insert or update from mbIsNew but sets the timestamp direction from bIsInsert;
    ''' SaveRecord passes mbIsNew for both, so the two choices agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim dbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            dbCommand = CreateInsertDbCommand(myDb)
        Else
            dbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, dbCommand, bIsInsert)
        Return dbCommand
    End Function

    ''' <summary>
    ''' Only the eight editable columns are written; the key, CreatedDateTime and ConcurTimeStamp
    ''' come from the database. The trailing SELECT in the same batch uses SCOPE_IDENTITY(), so it
    ''' reads back the identity and row version of the row this statement inserted rather than one
    ''' inserted elsewhere.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim insertSql As New StringBuilder
        insertSql.Append("INSERT INTO [dbo].[ReworkRun](")
        insertSql.Append(DISPLAY_FIELDNAME)
        insertSql.Append(", StartDateTime")
        insertSql.Append(", EndDateTime")
        insertSql.Append(", BatchId")
        insertSql.Append(", FacilityId")
        insertSql.Append(", Completed")
        insertSql.Append(", DeletedDate")
        insertSql.Append(", CustomerGroupId")
        insertSql.Append(") VALUES(")
        insertSql.Append(" @ReworkRunCode")
        insertSql.Append(", @StartDateTime")
        insertSql.Append(", @EndDateTime")
        insertSql.Append(", @BatchId")
        insertSql.Append(", @FacilityId")
        insertSql.Append(", @Completed")
        insertSql.Append(", @DeletedDate")
        insertSql.Append(", @CustomerGroupId")
        insertSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkRun] WHERE ReworkRunId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(insertSql.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim updateSql As New StringBuilder
        updateSql.Append("UPDATE [dbo].[ReworkRun] SET ")
        updateSql.Append(SaveRecordUpdateSQLGet)
        updateSql.Append(" WHERE ReworkRunId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        updateSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkRun] WHERE ReworkRunId=@WhereId")
        Dim dbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(updateSql.ToString)
        myDb.AddInParameter(dbCommand, "WhereId", System.Data.DbType.Int32, OldId)
        Return dbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, System.Data.DbType.String, ReworkRunCode)
        myDb.AddInParameter(myDbCommand, "StartDateTime", System.Data.DbType.DateTime, StartDateTime)
        myDb.AddInParameter(myDbCommand, "EndDateTime", System.Data.DbType.DateTime, EndDateTime)
        myDb.AddInParameter(myDbCommand, "BatchId", System.Data.DbType.Int32, BatchId)
        myDb.AddInParameter(myDbCommand, "FacilityId", System.Data.DbType.Int32, FacilityId)
        myDb.AddInParameter(myDbCommand, "Completed", System.Data.DbType.Boolean, Completed)
        myDb.AddInParameter(myDbCommand, "DeletedDate", System.Data.DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "CustomerGroupId", System.Data.DbType.Int32, CustomerGroupId)
        Dim timeStampSqlParameter As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' For inserts the timestamp is output-only because none exists yet; for updates it carries
        ' the loaded value in for the WHERE comparison and brings the new value back out.
        If bIsInsert Then
            timeStampSqlParameter.Direction = ParameterDirection.Output
        Else
            timeStampSqlParameter.Direction = ParameterDirection.InputOutput
            timeStampSqlParameter.Value = Me.ConcurTimeStamp
        End If
        ' Read after an insert to obtain the identity; an update fills it with @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
    ''' <summary>
    ''' Counts other rows with the same code by excluding this record's own Id with "&lt;&gt;". A
    ''' new record has Id 0, so it is compared against every row. The error text points at deleted
    ''' rows because this count runs on cleared filters.
    ''' </summary>
    Protected Overridable Overloads Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim fArgs As New FilterArguments
        With fArgs
            .ClearFilterParameters()
            .ReworkRunCode = Me.ReworkRunCode
            .Id("<>") = CInt(Me.ID)
            If Me.RecordCount(fArgs) > 0 Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Code already exists." & "  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With
        ' A stale timestamp is reported as a validation error before any write is attempted, in
        ' addition to the zero-row check in SaveRecord.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub

#End Region

#Region " IsTimeStampCurrent "

    ''' <summary>
    ''' Looks for the row by OldId rather than ID together with the loaded timestamp, and lets the
    ''' base decide whether such a row still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim fArgs As New FilterArguments
        With fArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
            Return MyBase.IsTimeStampCurrent(fArgs)
        End With
    End Function

    ''' <summary>
    ''' The zero guard uses Equals on the boxed value, so only an Integer 0 matches; a Long 0 or the
    ''' string "0" passes through to OpenRecord. Remote clients delegate to the provider, passing
    ''' the current EnforceDelete.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, "Unable to delete " & ClassNameAsWords & " & record where ReworkRunId has not been specified.")
        End If
        Dim cr As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                cr = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, cr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    cr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    cr.Result = IMethodResult.MethodResultStatus.SystemError
                End If
                Return cr
            Case Else
                Try

                    'Check to see if record has already been deleted        
                    cr = OpenRecord(value)
                    ' A record whose DeletedDate lies before the server's current time counts as
                    ' already deleted and returns Success without another delete, unless
                    ' EnforceDelete is set.
                    If cr.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If cr.Result <> IMethodResult.MethodResultStatus.Success Then Return cr

                    ' Check to see if any warnings apply and return them to the calling code.
                    cr = DeleteRecordOK(value, True)
                    If cr.Result <> IMethodResult.MethodResultStatus.Success Then Return cr

                    ' Now process any children records
                    cr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If cr.Result <> IMethodResult.MethodResultStatus.Success Then Return cr

                    'Use the Filter Arguments for the WHERE clause in the Delete SQL Command         
                    Dim fArgs As New FilterArguments
                    With fArgs
                        .ClearFilterParameters()
                        .Id = CInt(value)
                        Using dbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(fArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                        End Using

                    End With

                    ' Set only after the command runs, so a failed delete leaves the flag
                    ' unchanged for the caller.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    ' SQL Server error 547 is a constraint conflict, so it is turned into the
                    ' shared foreign-key message; any other exception becomes a general delete
                    ' error.
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Rework Run' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select
    End Function

    ''' <summary>
    ''' The result starts as RecordNotFound and becomes Success only when nothing blocks the delete.
    ''' Remote clients ask the provider; locally the check counts ReworkRunPack records tied to this
    ''' run.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim cr As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, cr.ErrorMessage, cr.WarningMessage, ignoreWarnings) Then
                    cr.Result = IMethodResult.MethodResultStatus.Success
                Else
                    cr.Result = IMethodResult.MethodResultStatus.RecordNotFound
                End If
                Return cr
            Case Else
                'Check to see if record can be deleted 

                Dim className As String = ClassNameAsWords
                Dim recCount As Integer
                Dim op As New ReworkRunPack(mSysArgs, mDbTransaction)
                ' Uses the local clock as the deleted-date cutoff. For example, 3 linked records
                ' give "Rework Run is currently assigned to 3 … record(s), cannot delete", and the
                ' result stays RecordNotFound.
                recCount = op.RecordCountByReworkRunId(value, Date.Now)
                If recCount > 0 Then
                    With cr
                        .ErrorMessage &= className & " is currently assigned to " & recCount & " " & op.ClassNameAsWords & " record(s), cannot delete" & vbCrLf
                    End With
                End If
                'If Not DeleteRecordOK evaluates true then return with warning that record cannot be deleted
                If Len(cr.ErrorMessage) > 0 Then
                    Return cr
                Else
                    If ignoreWarnings = True Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Else
                        If Len(cr.WarningMessage) > 0 Then
                            Return cr
                        Else
                            cr.Result = IMethodResult.MethodResultStatus.Success
                            Return cr
                        End If
                    End If
                End If
        End Select
    End Function

    ''' <summary>
    ''' The template object passed to the base is built from mSysArgs alone, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ReworkRun(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes through filter arguments that carry only the constructor's default DeletedDate
    ''' parameter, without broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim fArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(fArgs, False, False)
    End Function

    ''' <summary>
    ''' A rework run has no child records deleted here, so this always succeeds; DeleteRecord still
    ''' calls it so the order of steps matches the base pattern.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Rework Run", ex)
        End Try
    End Function

    ''' <summary>
    ''' The default DeletedDate parameter is cleared only when EnforceDelete is set, so ordinary
    ''' bulk deletes keep the constructor's deleted-date criterion alongside the foreign key.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim fArgs As New FilterArguments
        If EnforceDelete Then fArgs.ClearFilterParameters()
        Return fArgs
    End Function

    ''' <summary>
    ''' Deletes every run for a batch through the shared filter path; BatchId adds to whatever
    ''' GetDeleteFilterArguments left in place.
    ''' </summary>
    Public Function DeleteRecordsByBatchId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.BatchId = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByFacilityId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.FacilityId = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByCustomerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim fArgs As FilterArguments = GetDeleteFilterArguments()
        fArgs.CustomerGroupId = value
        Return DeleteRecordsByFilterArguments(fArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Works on a separate instance so this object's row is untouched. It captures a cutoff one
    ''' minute before the stored DeletedDate, then clears the date (which also clears
    ''' RecordIsDeleted) and saves. For example, a run deleted at 10:30 passes 10:29 to
    ''' ReActivateChildRecords. A failed open or save throws ApplicationException.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If "DeletedDate".Length = 0 Then Return
        Dim aDatObj As New ReworkRun(mSysArgs, mDbTransaction)

        Dim cr As IMethodResult = aDatObj.OpenRecord(value)
        If cr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(cr.ErrorMessage)
        End If
        Dim originalDeletedDate As DateTime = aDatObj.DeletedDate.AddMinutes(-1)
        aDatObj.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        cr = aDatObj.SaveRecord()
        If cr.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(cr.ErrorMessage)
        End If
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Reactivates Packs first, then ReworkRunPacks, each listed for this run with the given cutoff
    ''' and reactivated through its own ReActivateRecord; an exception from any item stops the
    ''' remaining ones.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim op As New Pack(mSysArgs, mDbTransaction)
        Dim opList As List(Of Pack) = op.ListAsPacksByReworkRunId(CInt(value), originalDeletedDate)
        For Each x In opList
            x.ReActivateRecord(x.ID)
        Next

        Dim opR As New ReworkRunPack(mSysArgs, mDbTransaction)
        Dim opListR As List(Of ReworkRunPack) = opR.ListAsReworkRunPacksByReworkRunId(CInt(value), originalDeletedDate)
        For Each x In opListR
            x.ReActivateRecord(x.ID)
        Next

    End Sub
#End Region

#Region " Public Functions To Access Data "

    ''' <summary>
    ''' Returns full ReworkRun objects for rows matching only the constructor's default filter.
    ''' </summary>
    Public Function ReworkRuns() As IQueryable(Of ReworkRun)
        Return ReworkRuns(New FilterArguments())
    End Function

    ''' <summary>
    ''' Each row becomes its own ReworkRun on the same transaction. The list is returned as an
    ''' in-memory IQueryable, so LINQ applied to it runs in memory, not in SQL.
    ''' </summary>
    Private Function ReworkRuns(ByVal filterArgs As IFilterArguments) As IQueryable(Of ReworkRun)
        Dim itemList As List(Of ReworkRun) = New List(Of ReworkRun)

        Dim sSql = "SELECT  ReworkRunId, ReworkRunCode, StartDateTime, EndDateTime, BatchId, FacilityId, Completed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerGroupId " & _
                    "FROM [dbo].[ReworkRun]"

        Dim sWhere As String = String.Empty
        Dim resultTable As DataTable
        ' Passes an empty WHERE string and hands filterArgs to CreateCommand, unlike
        ' ListAsDataTable, which builds its WHERE with CreateWhereFromArrayList.
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In resultTable.Rows
            Dim thisDataObj As New ReworkRun(mSysArgs, mDbTransaction)
            thisDataObj.OpenRecordByDataRow(dr)
            itemList.Add(thisDataObj)
        Next
        Return itemList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Remote clients get the provider's table. Locally only an empty OptionalStringArgument is
    ''' accepted; any other value throws SystemException. The result uses LIST_SQL, the filter's
    ''' WHERE and ORDER BY code.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql As String
                Dim whereSql As String
                Dim orderBySql As String
                Dim selectClause As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        selectClause = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = CreateWhereFromArrayList(filterArgs)
                Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, selectClause)
                    Return ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns two columns, ID and Code, ordered by code ascending, for drop-down lists. The same
    ''' OptionalStringArgument rule as ListAsDataTable applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sSql As String
        Dim sOrderBySql As String
        Dim sSelectClauseAddition As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectClauseAddition = ""
                sOrderBySql = ""
                sSql = "SELECT  [dbo].[ReworkRun].ReworkRunId As [ID], [dbo].[ReworkRun].ReworkRunCode AS [Code] " & _
                "FROM [dbo].[ReworkRun]"
                sOrderBySql = " ORDER BY [dbo].[ReworkRun].ReworkRunCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select


        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSql, sWhere, sOrderBySql, sSelectClauseAddition)

    End Function

    ''' <summary>
    ''' Checks that a row's code is unique within an in-memory table. Field names are mapped first
    ''' so the check finds the code column under its name in that table.
    ''' </summary>
    Public Overridable Overloads Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields() As String = {DISPLAY_FIELDNAME}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A missing filter becomes a new one. If no Id criterion is present, "ReworkRunId &lt;&gt; -1"
    ''' is added so the list is never unfiltered on the key. The INNER JOINs drop any run whose
    ''' Batch, Facility or CustomerGroup id has no matching row, for example one still holding -1.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        If Not (From param As IFilterParameter In filterArgs.FilterParameters Select param.FieldName).Contains(FieldNames.Id) Then filterArgs.FilterParameters.Add(New FilterParameter(TABLE_NAME, FieldNames.Id, DbType.Int32, -1, "<>"))

        Dim sSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSql = "SELECT [dbo].[ReworkRun].ReworkRunId AS [ID], [dbo].[ReworkRun].ReworkRunCode AS [Code], [dbo].[ReworkRun].StartDateTime AS [Start Date Time], [dbo].[ReworkRun].EndDateTime AS [End Date Time], [dbo].[Batch].BatchId, [dbo].[Batch].BatchCode AS [Batch], [dbo].[Facility].FacilityId, [dbo].[Facility].FacilityDescription AS [Facility], [dbo].[ReworkRun].Completed AS [Completed], [dbo].[ReworkRun].DeletedDate AS [Deleted Date], [dbo].[ReworkRun].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[CustomerGroup].CustomerGroupID, [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group] " &
                "FROM [dbo].[ReworkRun] " &
                " INNER JOIN dbo.[Batch] ON [dbo].[ReworkRun].[BatchId] = dbo.[Batch].[BatchId]" &
                " INNER JOIN dbo.[Facility] ON [dbo].[ReworkRun].[FacilityId] = dbo.[Facility].[FacilityId]" &
                " INNER JOIN dbo.[CustomerGroup] ON [dbo].[ReworkRun].[CustomerGroupId] = dbo.[CustomerGroup].[CustomerGroupID]"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sSql, sWhere, orderBySql, "")

    End Function

    ''' <summary>
    ''' Remote clients delegate. Locally no fetch names are defined, so every call throws
    ''' SystemException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Remote clients delegate. Locally no method names are defined, so the call returns False with
    ''' errmsg explaining that the name is not supported.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' DataSet form of the generic operation with the same rule: the provider handles remote
    ''' clients, and locally every name returns False with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.is360Client, ISystemArguments.ClientTypeIndex.isWRClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes no filter arguments and returns a List instead of an IQueryable; GetNextReworkRunCode
    ''' uses it to load every run.
    ''' </summary>
    Public Function ListAsReworkRuns() As List(Of ReworkRun)
        Return ListAsReworkRuns(Nothing)
    End Function

    Private Function ListAsReworkRuns(ByVal filterArgs As IFilterArguments) As List(Of ReworkRun)
        Dim itemList As List(Of ReworkRun) = New List(Of ReworkRun)

        Dim sSql = "SELECT  ReworkRunId, ReworkRunCode, StartDateTime, EndDateTime, BatchId, FacilityId, Completed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerGroupId " & _
                    "FROM [dbo].[ReworkRun]"

        Dim sWhere As String = String.Empty
        Dim resultTable As DataTable
        Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sWhere)
            resultTable = ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each dr As DataRow In resultTable.Rows
            Dim thisDataObj As New ReworkRun(mSysArgs, mDbTransaction)
            thisDataObj.OpenRecordByDataRow(dr)
            itemList.Add(thisDataObj)
        Next
        Return itemList
    End Function

    ''' <summary>
    ''' The ...By... list and count methods below follow one pattern: keep the default filter, add
    ''' DeletedDate("&gt;=") with the given cutoff plus one foreign key, and route to ReworkRuns,
    ''' ListAsDataTable, ListAsReworkRuns, FetchListForComboControl or RecordCount.
    ''' </summary>
    Public Function ReworkRunsByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .BatchId = value
            Return ReworkRuns(fArgs)
        End With
    End Function

    Public Function ListAsDataTableByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .BatchId = value
            Return ListAsDataTable(fArgs)
        End With
    End Function

    Public Function ListAsReworkRunsByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .BatchId = value
            Return ListAsReworkRuns(fArgs)
        End With
    End Function

    Public Function FetchListForComboControlByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .BatchId = value
            Return FetchListForComboControl(fArgs)
        End With
    End Function

    Public Function ReworkRunsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
            Return ReworkRuns(fArgs)
        End With
    End Function

    Public Function ListAsDataTableByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
            Return ListAsDataTable(fArgs)
        End With
    End Function

    Public Function ListAsReworkRunsByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
            Return ListAsReworkRuns(fArgs)
        End With
    End Function

    Public Function FetchListForComboControlByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
            Return FetchListForComboControl(fArgs)
        End With
    End Function

    ''' <summary>
    ''' Filters on the deleted-date cutoff alone, with no foreign key, so rows whose DeletedDate is
    ''' on or after the value are returned.
    ''' </summary>
    Public Function ReworkRunsByDeletedDate(ByVal value As DateTime) As IQueryable(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
            Return ReworkRuns(fArgs)
        End With
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
            Return ListAsDataTable(fArgs)
        End With
    End Function

    Public Function ListAsReworkRunsByDeletedDate(ByVal value As DateTime) As List(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
            Return ListAsReworkRuns(fArgs)
        End With
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
            Return FetchListForComboControl(fArgs)
        End With
    End Function

    Public Function ReworkRunsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
            Return ReworkRuns(fArgs)
        End With
    End Function

    Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
            Return ListAsDataTable(fArgs)
        End With
    End Function

    Public Function ListAsReworkRunsByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ReworkRun)
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
            Return ListAsReworkRuns(fArgs)
        End With
    End Function

    Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
            Return FetchListForComboControl(fArgs)
        End With
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same cutoff-plus-batch criteria as
    ''' ListAsReworkRunsByBatchId, without loading the rows.
    ''' </summary>
    Public Function RecordCountByBatchId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .BatchId = value
            Return RecordCount(fArgs)
        End With
    End Function

    Public Function RecordCountByFacilityId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .FacilityId = value
            Return RecordCount(fArgs)
        End With
    End Function

    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = value
            Return RecordCount(fArgs)
        End With
    End Function

    Public Function RecordCountByCustomerGroupId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim fArgs As New FilterArguments
        With fArgs
            .DeletedDate(">=") = deletedDate
            .CustomerGroupId = value
            Return RecordCount(fArgs)
        End With
    End Function

#End Region

#Region " Class Constructors and New Class Initializtion "

    ''' <summary>
    ''' Parameterless form for serialization and binding; it sets up no system arguments or
    ''' transaction of its own.
    ''' </summary>
    Public Sub New()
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
    ''' Records the readable class name used in messages and marks the class as using DeletedDate
    ''' for soft deletes.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region " CLASS GENERATED CODE "


    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  ReworkRunId, ReworkRunCode, StartDateTime, EndDateTime, BatchId, FacilityId, Completed, DeletedDate, CreatedDateTime, ConcurTimeStamp, CustomerGroupId " & _
                        "FROM [dbo].[ReworkRun]"
    End Function

    ''' <summary>
    ''' The getter converts the row into a dictionary. The setter creates a row if needed, copies
    ''' the values in, then sets OldId from ID, infers new-ness from a zero key and the deleted flag
    ''' from DeletedDate, so the object stays consistent with the data it was given.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Dim results As Dictionary(Of Object, Object)
            results = Torvovia.Core.Data.DataRowToRecordData(mDataRow)
            Return results
        End Get
        Set(ByVal Value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(Value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("ReworkRunId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Column defaults set the new-record state: key 0 (which makes RecordData treat the row as
    ''' new), code "", dates EmptyDateValue, foreign keys -1 and Completed False. CreatedDateTime
    ''' has no default and stays DBNull until AddNew fills it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        With mDataTable
            Dim dc As DataColumn
            dc = New DataColumn("ReworkRunId", GetType(Integer))
            dc.DefaultValue = 0
            .Columns.Add(dc)

            dc = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            dc.DefaultValue = ""
            .Columns.Add(dc)

            dc = New DataColumn("StartDateTime", GetType(DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("EndDateTime", GetType(DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("BatchId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("FacilityId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

            dc = New DataColumn("Completed", GetType(Boolean))
            dc.DefaultValue = False
            .Columns.Add(dc)

            dc = New DataColumn("DeletedDate", GetType(DateTime))
            dc.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(dc)

            dc = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(dc)

            dc = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            dc.DefaultValue = Nothing
            .Columns.Add(dc)

            dc = New DataColumn("CustomerGroupId", GetType(Integer))
            dc.DefaultValue = -1
            .Columns.Add(dc)

        End With
    End Sub


#End Region

    ''' <summary>
    ''' True only when the count of this run's ReworkRunPacks still unprocessed (ReworkResultId -1)
    ''' equals the Pack count for the run at the server date. For example, 5 unprocessed out of 5
    ''' gives True, and 3 out of 5 gives False.
    ''' </summary>
    Public Function IsBalanced() As Boolean

        Dim rrps = ReworkRunPacks
        Dim unprocessedPacks = (From rp In rrps Where rp.ReworkResultId = -1).ToList

        Dim totalPacks = New Pack(mSysArgs, mDbTransaction).RecordCountByReworkRunId(Me.ID, mSysArgs.GetServerDate(mDbTransaction))

        Return If(unprocessedPacks.Count = totalPacks, True, False)

    End Function

    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(ReworkRunCode) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Code must be specified."))
        End If
        If StartDateTime = Torvovia.Interfaces.Constants.EmptyDateValue Then
            errors.Add(New ValidateRecordResult(FieldNames.StartDateTime, "Start Date Time must be specified."))
        End If
        If BatchId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.BatchId, "Batch must be specified."))
        End If
        If FacilityId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.FacilityId, "Facility must be specified."))
        End If
        If CustomerGroupId = 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.CustomerGroupId, "Customer Group must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' When trans is Nothing this method owns the work: it opens a connection, begins a transaction
    ''' and starts the event cache, and it commits and flushes only that. When a caller supplies
    ''' trans, as SetCompleted does, nothing is committed or rolled back here and failures come back
    ''' as False with errMsg, so the caller must check the result.
    ''' </summary>
    Public Function ProcessReworkOperation(reworkRunId As Integer, packNumber As String, palletNumber As String, reworkResult As ReworkResult.ReworkResultIndex, ByRef errMsg As String, Optional trans As System.Data.Common.DbTransaction = Nothing) As Boolean
        Dim conn As System.Data.Common.DbConnection = Nothing
        Dim bCommitTrans As Boolean = (trans Is Nothing)

        Try
            If bCommitTrans Then
                conn = mSysArgs.Db.CreateConnection
                conn.Open()
                trans = conn.BeginTransaction()
                mSysArgs.ObjectEvents.CacheStart()
            End If

            ' All work is recorded under one ProcessReworks transaction header; the pack must be
            ' found by number or an ApplicationException ends the operation.
            Dim transManager As New TransactionManager(mSysArgs, trans)
            Dim header = transManager.CreateTransHeader(DorleZaConstants.TransTypeIndex.ProcessReworks, "")
            Dim packObj As New Pack(mSysArgs, trans)
            If packObj.OpenRecordByPackNumber(packNumber).Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open pack record with pack number " & packNumber)

            Dim packStatusId As Integer
            ' Wasted and Downgraded force the matching pack status; any other result keeps the
            ' pack's current status.
            Select Case reworkResult
                Case BusinessObjects.ReworkResult.ReworkResultIndex.Wasted
                    packStatusId = PackStatus.PackStatusIndex.Wasted
                Case BusinessObjects.ReworkResult.ReworkResultIndex.Downgraded
                    packStatusId = PackStatus.PackStatusIndex.Downgraded
                Case Else
                    packStatusId = packObj.PackStatusId
            End Select

            ' One transaction pack line describes the change (pack, run, result, new status and
            ' product) and is applied by Process below.
            Dim packTrans = header.CreateTransPack()
            packTrans.PackId = packObj.ID
            packTrans.LookupField = packNumber
            packTrans.ReworkRunId = reworkRunId
            packTrans.ReworkRunPackId = -1
            packTrans.ReworkResultId = reworkResult
            packTrans.PackStatusId = packStatusId
            packTrans.ProductId = packObj.ProductId

            Dim tMO = New TransactionManagerProcessObjects(mSysArgs, trans, header)
            transManager.Process(tMO)

            Dim palletObj = New Pallet(mSysArgs, trans)

            ' Wasted and Downgraded ignore the palletNumber argument and replace it with the
            ' registry's waste or downgrade pallet. Other results open the given pallet only when
            ' one is named.
            If reworkResult = BusinessObjects.ReworkResult.ReworkResultIndex.Wasted Then
                ' Pack. in a waste container
                If palletObj.OpenRecord(Registry.AppReg(mSysArgs, trans).WastePalletId).Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open waste pallet record")
                palletNumber = palletObj.LookupField
            ElseIf reworkResult = BusinessObjects.ReworkResult.ReworkResultIndex.Downgraded Then
                If palletObj.OpenRecord(Registry.AppReg(mSysArgs, trans).DowngradePalletId).Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open downgrade pallet record")
                palletNumber = palletObj.LookupField
            Else
                If palletNumber <> String.Empty Then
                    If palletObj.OpenRecordByPalletNumber(palletNumber).Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open pallet record with pallet number " & palletNumber)
                End If
            End If

            ' An empty pallet number means no move. Unchanged packs move only when the target
            ' differs from their current pallet; Wasted and Downgraded packs always move. For
            ' example, an Unchanged pack already on pallet P1 with target P1 stays put.
            If palletNumber <> String.Empty Then
                If reworkResult = BusinessObjects.ReworkResult.ReworkResultIndex.Unchanged Then
                    If palletNumber <> packObj.Pallet.LookupField Then
                        Dim mPResult = palletObj.MovePackToPallet(palletNumber, packNumber, errMsg, trans, "", False, DorleZaConstants.TransTypeIndex.MovePackToPallet, True, False, False)
                        If mPResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Error palletising pack " & errMsg)
                    End If
                Else
                    Dim mPResult = palletObj.MovePackToPallet(palletNumber, packNumber, errMsg, trans, "", False, DorleZaConstants.TransTypeIndex.MovePackToPallet, True, False, False)
                    If mPResult.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Error palletising pack " & errMsg)
                End If
            End If

            If bCommitTrans Then
                trans.Commit()
                mSysArgs.ObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As Exception
            ' Only a transaction opened here is rolled back. errMsg is replaced by the exception
            ' text, overwriting any message MovePackToPallet left.
            If trans IsNot Nothing Then
                If bCommitTrans Then trans.Rollback()
            End If
            errMsg = ex.Message
            Return False
        Finally
            ' The connection exists only when this method opened it, so a caller's connection is
            ' never closed here.
            If conn IsNot Nothing Then
                If bCommitTrans Then conn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads every run and returns the numeric maximum plus one, or "1" when there are none. Codes
    ''' "3", "10" and "7" give "11", because the comparison is numeric, not textual. A code that
    ''' CInt cannot convert throws InvalidCastException.
    ''' </summary>
    Public Function GetNextReworkRunCode() As String

        Dim allRuns = ListAsReworkRuns()
        If allRuns.Count = 0 Then Return "1"

        Return (allRuns.Max(Function(rr) CInt(rr.ReworkRunCode)) + 1).ToString

    End Function

    ''' <summary>
    ''' Sets BatchId to the batch that holds the most of this run's packs, or to -1 when the run has
    ''' none, then saves. For example, packs from batches 4, 4 and 9 give 4. OrderBy in LINQ to
    ''' Objects is stable, so on a tie the group met first wins.
    ''' </summary>
    Public Function RollUpBatch() As IMethodResult

        Dim newCurrentBatchId As Integer
        If ReworkRunPacks.Count > 0 Then
            newCurrentBatchId = (From rp In ReworkRunPacks
                                 Group By bId = rp.Pack.BatchId
                                 Into maxPack = Count()
                                 Order By maxPack Descending
                                 Select bId).Take(1).First
        Else
            newCurrentBatchId = -1
        End If

        Me.BatchId = newCurrentBatchId

        ' Saves through the parameterless SaveRecord; a failure keeps its status and prefixes the
        ' message.
        Dim cr = SaveRecord()
        If cr.Result <> IMethodResult.MethodResultStatus.Success Then
            Return New MethodResult(cr.Result, "Error recalculating rework run batch: " & cr.ErrorMessage)
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Always owns its connection and transaction. The run is reopened on that transaction, the
    ''' downgrade pallet must exist, and the run may close only when every pack is still
    ''' unprocessed. Each such pack is then downgraded through ProcessReworkOperation on the same
    ''' transaction, Completed and EndDateTime are saved, and everything commits together or rolls
    ''' back.
    ''' </summary>
    Public Function SetCompleted(reworkRunId As Integer, ByRef errMsg As String) As Boolean
        Dim conn As System.Data.Common.DbConnection = Nothing
        Dim trans As System.Data.Common.DbTransaction = Nothing

        Try
            conn = mSysArgs.Db.CreateConnection
            conn.Open()
            trans = conn.BeginTransaction()

            Dim firstRr As New ReworkRun(mSysArgs, trans)
            Dim cr = firstRr.OpenRecord(reworkRunId)
            If cr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open rework run record with ID " & reworkRunId.ToString)

            Dim downgradePallet = New Pallet(mSysArgs, trans)
            ' The pallet is opened only to check that the registry's downgrade pallet exists
            ' before any pack is touched; ProcessReworkOperation opens it again itself.
            If downgradePallet.OpenRecord(Registry.AppReg(mSysArgs, trans).DowngradePalletId).Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open downgrade pallet record")

            Dim runPacks = firstRr.ReworkRunPacks
            Dim unprocessedPacks = (From rp In runPacks Where rp.ReworkResultId = -1).ToList
            Dim totalPacks = New Pack(mSysArgs, trans).RecordCountByReworkRunId(reworkRunId, Torvovia.Interfaces.Constants.ServerGetDateValue)

            If unprocessedPacks.Count = totalPacks Then
                With firstRr
                    For Each rwpa In unprocessedPacks
                        ' Passing trans keeps each pack's processing inside this method's
                        ' transaction, so one failed pack rolls back all earlier ones.
                        Dim procPack = ProcessReworkOperation(reworkRunId, rwpa.Pack.LookupField, "", ReworkResult.ReworkResultIndex.Downgraded, errMsg, trans)
                        If Not procPack Then Throw New ApplicationException(errMsg)
                    Next
                    .Completed = True
                    .EndDateTime = mSysArgs.GetServerDate()
                    If .SaveRecord().Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to save rework run record with ID " & reworkRunId.ToString)
                End With
            Else
                ' Reports the gap between total and unprocessed packs; for example, 2 unprocessed
                ' out of 5 gives "still 3 packs left to process".
                Throw New ApplicationException(String.Format("Unable to set rework run completed, there are still {0} packs left to process", Math.Abs(unprocessedPacks.Count - totalPacks)))
            End If

            trans.Commit()

            Return True

        Catch ex As Exception
            ' Rolls back and returns False with the exception text; the finally block always
            ' closes the connection.
            If trans IsNot Nothing Then trans.Rollback()
            errMsg = ex.Message
            Return False
        Finally
            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Collects the pallet's packs into rows, either with their downgrade product or, when
    ''' convertToWaste is set, with their variety's waste product, counting packs that have none.
    ''' Each group is reworked on one transaction and committed. Skipped packs still return True but
    ''' with errMsg set; for example, 10 packs with 2 lacking a target give True and a two-pack
    ''' message.
    ''' </summary>
    Public Function BulkDowngradeProduct(palletNumber As String, ByRef errMsg As String, convertToWaste As Boolean) As Boolean
        Dim conn As System.Data.Common.DbConnection = Nothing
        Dim trans As System.Data.Common.DbTransaction = Nothing

        Dim unprocessedUnits As Integer = 0
        Try
            conn = mSysArgs.Db.CreateConnection
            conn.Open()
            trans = conn.BeginTransaction()

            Dim palletRecord = New Pallet(mSysArgs, trans)
            Dim cr = palletRecord.OpenRecordByPalletNumber(palletNumber)
            If cr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(String.Format("Unable to open pallet: {0} ", palletNumber))

            Dim packsTable As New DataTable
            If convertToWaste Then
                packsTable = CreateWastePacksData(palletRecord, unprocessedUnits)
            Else
                packsTable = CreateDowngradePacksData(palletRecord, unprocessedUnits)
            End If

            ' The anonymous type's Key fields make rows equal only when the target product and all
            ' four dates match, so each distinct combination is reworked as one batch of packs.
            For Each dg In packsTable.AsEnumerable.GroupBy(Function(g) New With {Key .DowngradeProductId = g("DowngradeProductId"), Key .PackedOnDate = g("PackedOnDate"), Key .HarvestDate = g("HarvestDate"), Key .BestbeforeDate = g("BestBeforeDate"), Key .DisplayUntilDate = g("DisplayUntilDate")})
                ' Each group's rows are copied into their own table for ReworkPacks. The Pack is
                ' built without a transaction, but the transaction is passed as an argument, and a
                ' False result aborts before commit.
                Dim dp = New Pack(mSysArgs).ReworkPacks(CInt(dg.Key.DowngradeProductId), CDate(dg.Key.PackedOnDate), CDate(dg.Key.BestbeforeDate), 0, dg.CopyToDataTable, errMsg, CDate(dg.Key.DisplayUntilDate), CDate(dg.Key.HarvestDate), trans, 0, True)
                If Not dp Then Throw New Exception(errMsg)
            Next

            trans.Commit()

            If unprocessedUnits > 0 Then
                If convertToWaste Then
                    errMsg = String.Format("There are {0} pack(s) without a waste product set for its variety and have not been changed.", unprocessedUnits)
                Else
                    errMsg = String.Format("There are {0} pack(s) without a downgrade product set and have not been downgraded.", unprocessedUnits)
                End If
            End If

        Catch ex As Exception
            errMsg = ex.Message
            Return False
        Finally
            If conn IsNot Nothing Then
                conn.Close()
            End If
        End Try

        Return True
    End Function

    ''' <summary>
    ''' One schema serves both modes; in waste mode the DowngradeProductId column carries the waste
    ''' product id.
    ''' </summary>
    Private Function CreateDowngradePacksDatatable() As DataTable
        Dim createDt As New DataTable
        With createDt.Columns
            .Add("PackID", GetType(Integer))
            .Add("PackNumber", GetType(String))
            .Add("PackedOnDate", GetType(Date))
            .Add("HarvestDate", GetType(Date))
            .Add("BestBeforeDate", GetType(Date))
            .Add("DisplayUntilDate", GetType(Date))
            .Add("DowngradeProductId", GetType(Integer))
        End With

        Return createDt
    End Function

    ''' <summary>
    ''' Only packs whose product has a positive DowngradeProductId become rows; each other pack adds
    ''' one to the caller's unprocessedUnits. Row columns are looked up by name, and a
    ''' case-insensitive match resolves "Packnumber" to PackNumber.
    ''' </summary>
    Private Function CreateDowngradePacksData(dPallet As Pallet, ByRef unprocessedUnits As Integer) As DataTable
        Dim dt = CreateDowngradePacksDatatable()

        For Each packBo In dPallet.Packs
            If packBo.Product.DowngradeProductId > 0 Then
                Dim dr = dt.NewRow
                dr("PackID") = CInt(packBo.ID)
                dr("Packnumber") = packBo.LookupField
                dr("PackedOnDate") = packBo.PackedOnDate
                dr("HarvestDate") = packBo.HarvestDate
                dr("BestBeforeDate") = packBo.BestBeforeDate
                dr("DisplayUntilDate") = packBo.DisplayUntilDate
                dr("DowngradeProductId") = packBo.Product.DowngradeProductId
                dt.Rows.Add(dr)
            Else
                unprocessedUnits += 1
            End If
        Next

        Return dt
    End Function

    ''' <summary>
    ''' Same row shape as the downgrade version, but the target is the pack's variety
    ''' WasteProductId. Packs without a positive value are only counted.
    ''' </summary>
    Private Function CreateWastePacksData(dPallet As Pallet, ByRef unprocessedUnits As Integer) As DataTable
        Dim dt = CreateDowngradePacksDatatable()

        For Each packBo In dPallet.Packs
            If packBo.Product.Variety.WasteProductId > 0 Then
                Dim dr = dt.NewRow
                dr("PackID") = CInt(packBo.ID)
                dr("Packnumber") = packBo.LookupField
                dr("PackedOnDate") = packBo.PackedOnDate
                dr("HarvestDate") = packBo.HarvestDate
                dr("BestBeforeDate") = packBo.BestBeforeDate
                dr("DisplayUntilDate") = packBo.DisplayUntilDate
                dr("DowngradeProductId") = packBo.Product.Variety.WasteProductId
                dt.Rows.Add(dr)
            Else
                unprocessedUnits += 1
            End If
        Next

        Return dt
    End Function

End Class
