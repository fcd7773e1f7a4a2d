' Maps the [dbo].[ReworkRunReportFormat] table onto a business object whose single DataRow,
' mDataRow, holds one record, with a DeletedDate for soft deletion and a ConcurTimeStamp for
' optimistic concurrency. The nested FilterArguments collects the conditions that open, exists,
' count, list and delete calls hand to the shared data layer, and FieldNames keeps the column
' names that those calls and the SQL share. For Windows and REST clients, saves, deletes, grid
' lists and generic operations are forwarded to DalvaVanProvider; other clients run SQL through
' mDb inside mDbTransaction. Saves validate, then insert, or update against OldId and the held
' timestamp, and copy back the new Id and timestamp before audit and broadcast.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text

<DataContract()>
Public Class ReworkRunReportFormat : Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name of the description, reused as DisplayMember, as the description's filter and
    ''' save parameter name, as the DataTable column name and as a case label in
    ''' GetPropertysFieldName. The insert SQL and ToArray use
    ''' FieldNames.ReworkRunReportFormatDescription instead, so the two constants must keep the same
    ''' text.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ReworkRunReportFormatDescription"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Gives base-class code a filter object of the nested FilterArguments type, so generic filters
    ''' get this table's name and the default DeletedDate parameter that its constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Readable class name. NewCommon copies it into ClassNameAsWords, which DeleteRecord puts into
    ''' its message when no Id is given.
    ''' </summary>
    Public Const ClassNameToText As String = "Rework Run Report Format"

    ''' <summary>
    ''' Bracketed, schema-qualified table name, passed with every filter condition and returned by
    ''' TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ReworkRunReportFormat]"
    ''' <summary>
    ''' Message added by ValidateRecordUsingDatabase when IsTimeStampCurrent finds that the stored
    ''' timestamp no longer matches the one this object holds.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Grid list query for ListAsDataTable. The Id keeps its column name, while Code and
    ''' Description get spaced display aliases. The WHERE built from the filter and
    ''' LIST_SQL_ORDER_BY are passed to CreateCommand alongside it.
    ''' </summary>
    Private Const LIST_SQL As String =
        "SELECT ReworkRunReportFormatId, ReworkRunReportFormatCode As [Rework Run Report Format Code], " &
        "ReworkRunReportFormatDescription As [Rework Run Report Format Description] " &
        "FROM [dbo].[ReworkRunReportFormat]"
    ''' <summary>
    ''' Used only by ListAsDataTable, so grid lists come back sorted by description, not by Code.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ReworkRunReportFormatDescription"

#Region "FilterArguments"
    ''' <summary>
    ''' Each property setter registers one condition on a column through SetFilter, and the optional
    ''' index is the comparison operator: .Id("&lt;&gt;") = 5 adds ReworkRunReportFormatId &lt;&gt;
    ''' 5. Getters read back the stored value, or the given default when none is set.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ReworkRunReportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator passed in the index ("=" when omitted) is stored with the value.
                ' The getter ignores the operator and returns only the value.
                SetFilter(TABLE_NAME, "ReworkRunReportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        'ReworkRunReportFormatCode..................................................................
        Public Property ReworkRunReportFormatCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Code filters are sent as DbType.AnsiString.
                ' OpenRecordByReworkRunReportFormatCode, RecordExistsForReworkRunReportFormatCode
                ' and the uniqueness check in ValidateRecordUsingDatabase all match on this.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ReworkRunReportFormatCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME,
                          FieldNames.ReworkRunReportFormatCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        'ReworkRunReportFormatDescription..................................................................
        Public Property ReworkRunReportFormatDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME,
                          DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        'DeletedDate........................................................................................
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is returned when no DeletedDate condition has been set.
                Return GetFilterValue(Of Date)(TABLE_NAME, _
                          FieldNames.DeletedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, _
                          FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a between-dates condition on DeletedDate through SetDateRange rather than a single
        ''' comparison, for example to find every row soft-deleted within one month.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, _
            FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        'CreatedDateTime....................................................................................
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, _
                      FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, _
                          FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, _
            FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        'ConcurTimeStamp....................................................................................
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Nothing is returned when no timestamp condition exists. IsTimeStampCurrent sets
                ' this with "=" so that it matches the row version held by the object.
                Return GetFilterValue(Of Byte())(TABLE_NAME, _
                    FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, _
                          FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate condition from
        ''' AddDefaultDeletedDateParameter. The lookups in this class call ClearFilterParameters
        ''' before adding their own conditions.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            AddDefaultDeletedDateParameter(ReworkRunReportFormat.TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region 'FilterArguments

#Region "FieldNames"

    ''' <summary>
    ''' Column names for this table. ToArray, OpenRecordSelect, the insert SQL, the save parameters
    ''' and mDataTableInit all depend on these names matching the database columns.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Id and ReworkRunReportFormatId name the same column. Id is what GetPropertysFieldName
        ''' returns for the ID property.
        ''' </summary>
        Public Const Id As String = "ReworkRunReportFormatId"
        Public Const ReworkRunReportFormatId As String = "ReworkRunReportFormatId"

        'ReworkRunReportFormatCode.................. (length:50)..........................................................
        Public Const ReworkRunReportFormatCode As String = "ReworkRunReportFormatCode"

        'ReworkRunReportFormatDescription.................. (length:50)..........................................................
        Public Const ReworkRunReportFormatDescription As String = "ReworkRunReportFormatDescription"

        'DeletedDate..........................................................................................
        Public Const DeletedDate As String = "DeletedDate"

        'CreatedDateTime..........................................................................................
        Public Const CreatedDateTime As String = "CreatedDateTime"

        'ConcurTimeStamp..........................................................................................
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"


        ''' <summary>
        ''' Single-record select returned by GetOpenRecordSelect. It lists the same six columns, in
        ''' the same order, as ToArray.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  ReworkRunReportFormatId, ReworkRunReportFormatCode, " &
            "ReworkRunReportFormatDescription, " &
            "DeletedDate, " &
            "CreatedDateTime, " &
            "ConcurTimeStamp " &
            "FROM [dbo].[ReworkRunReportFormat]"

        ''' <summary>
        ''' Field list passed to the base InitDataRow and returned by GetFieldNames, in the same
        ''' order as OpenRecordSelect and the DataTable columns.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ReworkRunReportFormatId,
                                 ReworkRunReportFormatCode,
                                 ReworkRunReportFormatDescription,
                                 DeletedDate,
                                 CreatedDateTime,
                                 ConcurTimeStamp}
        End Function
    End Class


#End Region 'FieldNames

    ''' <summary>
    ''' Translates a reflected property name into its column name, so that filter expressions
    ''' written against properties can become SQL conditions. The ReworkRunReportFormatDescription
    ''' property matches the DISPLAY_FIELDNAME case and yields the description column. Any name not
    ''' listed throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' "ID" is the name of the overridden ID property, which maps to the
            ' ReworkRunReportFormatId column.
            Case "ID" : Return FieldNames.Id
            Case "ReworkRunReportFormatCode" : Return FieldNames.ReworkRunReportFormatCode
            Case DISPLAY_FIELDNAME : Return FieldNames.ReworkRunReportFormatDescription
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "CreatedDateTime" : Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : Return FieldNames.ConcurTimeStamp
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' String conversion of an instance yields its Code, through UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the unique description from the Code alone. The Code is the same field that
    ''' FindMember, FetchListTestUnique and the save's uniqueness check treat as the record's unique
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim UniDesc As New System.Text.StringBuilder
            If UniDesc.Length > 0 Then UniDesc.Append(", ")
            UniDesc.Append(ReworkRunReportFormatCode)
            Return UniDesc.ToString
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    ''' Code is the lookup field, matching the Code uniqueness that is enforced on save.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.ReworkRunReportFormatCode
        End Get
    End Property

    ''' <summary>
    ''' Id serves both as primary key and as ValueMember, while DisplayMember is the description, so
    ''' a bound list shows descriptions and yields Ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return FieldNames.ReworkRunReportFormatId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.ReworkRunReportFormatId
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

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    'Id....................................................................................................
    Public Overrides Property ID() As Object
        Get
            ' Returns 0 while the Id column is DBNull, so callers can test for zero instead of
            ' DBNull. The setter turns Nothing or DBNull into DBNull. After a new record is saved,
            ' SaveRecord fills this column from the ReturnId output parameter.
            If IsDBNull(mDataRow(FieldNames.ReworkRunReportFormatId)) Then
                Return 0
            End If
            Return mDataRow(FieldNames.ReworkRunReportFormatId)   ' was pk
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.ReworkRunReportFormatId) = DBNull.Value
            Else
                mDataRow(FieldNames.ReworkRunReportFormatId) = value ' was pk
            End If
        End Set
    End Property

    'ReworkRunReportFormatCode................. (length:50)..........................................................
    <DataAnnotations.Required(ErrorMessage:="Code is required")>
    <DataAnnotations.StringLength(50)>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ReworkRunReportFormatCode)>
    Public Property ReworkRunReportFormatCode As String
        Get
            ' Returns the raw column value. The column defaults to an empty string in
            ' mDataTableInit, so a fresh row reads as "".
            Return CType(mDataRow(FieldNames.ReworkRunReportFormatCode), String)
        End Get
        Set(ByVal value As String)
            ' Trim strips leading and trailing spaces, so "  AB1 " is stored as "AB1". A blank
            ' entry becomes "" and fails ValidateRecord, and Nothing also becomes "" because VB's
            ' Trim returns an empty string for it.
            mDataRow(FieldNames.ReworkRunReportFormatCode) = Trim(value)
        End Set
    End Property

    'ReworkRunReportFormatDescription................. (length:50)..........................................................
    <DataAnnotations.Required(ErrorMessage:="Description is required")>
    <DataAnnotations.StringLength(50)>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    Public Property ReworkRunReportFormatDescription As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(ByVal value As String)
            ' Trimmed the same way as the Code, so the StringLength(50) and Required checks see
            ' the trimmed text that the getter returns.
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    'DeletedDate.........................................................................................
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    Public Property DeletedDate As Date
        Get
            ' The column defaults to Constants.EmptyDateValue, which is the value the setter and
            ' RecordData treat as "not deleted".
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(value As Date)
            ' Assigning Nothing to a Date gives Date.MinValue, which is mapped here to
            ' Constants.EmptyDateValue. RecordIsDeleted then becomes True for any other date, so
            ' setting a real date marks the record soft-deleted, and setting EmptyDateValue, as
            ' ReActivateRecord does, clears the mark.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    'CreatedDateTime..................................................................................
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' CreatedDateTime has no column default, so the column holds DBNull until AddNew or a
            ' load fills it. Nothing is returned in that case, which for a Date is Date.MinValue.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then Return Nothing
            Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
        End Get
    End Property

    'ConcurTimeStamp..................................................................................
    <DataAnnotations.UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' Returns Nothing for DBNull. After each insert or update, SaveRecord writes the value
            ' read back from the database into this column, and the next update sends it as the
            ' expected current version.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then Return Nothing
            Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region ' Properties

#Region "AddNew and Clone"

    ''' <summary>
    ''' Starts a fresh, unsaved record: it marks the record new, clears OldId and RecordIsDeleted,
    ''' and replaces mDataRow with a new row. CreatedDateTime is stamped from the local clock but is
    ''' not among the columns that the insert sends.
    ''' </summary>
    Public Overrides Sub AddNew()
        '================================================================
        mbIsNew = True
        OldId = 0 ' was pk
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All column values stay and only Id and OldId
    ''' are zeroed, so the next SaveRecord inserts a new row. Because the Code is unchanged, the
    ''' save's uniqueness check finds the source row and reports an error until the Code is changed.
    ''' </summary>
    Public Overrides Sub Clone()
        '=========================
        mbIsNew = True
        OldId = 0 ' was pk
        mDataRow(FieldNames.ReworkRunReportFormatId) = 0 ' was pk
    End Sub

#End Region 'AddNew and Clone

#Region "Public subs and functions"

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns False for DBNull. Otherwise it clears the filter, sets Id = value (Nothing converts
    ''' to 0) and defers to the filter overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim newFilterArg As New FilterArguments
        With newFilterArg
            .ClearFilterParameters() ' there may be live filterparameters for other purposes 
            .Id("=") = CType(value, Integer) ' was pk
        End With
        Return RecordExists(newFilterArg)
    End Function


    ''' <summary>
    ''' Uses a temporary instance on the same system arguments and transaction only to get a new row
    ''' with this table's columns. It then hands the caller's row, that row and the FieldNames list
    ''' to the base overload.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        '====================================================================
        Dim da As New ReworkRunReportFormat(Me.mSysArgs, Me.mDbTransaction)

        InitDataRow(dataRow, da.mDataTable.NewRow, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Looks up the Id for a Code through the base generic method, typed as Integer to match the
    ''' identity column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' The constructors only forward to the base class. Pass a transaction when the object must
    ''' read and write inside an open DbTransaction, since every query here passes mDbTransaction.
    ''' </summary>
    Public Sub New()
        '============
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        '============================================================================
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        '================================================================

        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        '===============================================================================================================================

        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' After the base setup, sets the readable class name and turns on UsesDeletedDate, matching
    ''' the DeletedDate column that this class maintains.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region 'Public subs and functions

#Region "Data Access - Save"

    'Open Record
    '===========

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' An Id of 0 fails at once with a message instead of running a query; this includes Nothing,
    ''' which CType turns into 0. A value that cannot convert to Integer throws InvalidCastException
    ''' from CType.
    ''' </summary>
    Public Overloads Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult
        '========================================================================================================
        If CType(value, Integer) = 0 Then Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed,
                  "Unable to open record where Id has not been specified.") ' (pk)
        Dim filterargs As New FilterArguments
        With filterargs
            .ClearFilterParameters() ' there may be live filterparameters for other purposes 
            .Id("=") = CInt(value) ' was pk
        End With
        Return OpenRecordByFilterArguments(filterargs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        '===================================================================================================================================
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by exact Code match. The argument is not trimmed here, while stored Codes are trimmed
    ''' by the property setter, so " AB1" with a leading space will not find "AB1".
    ''' </summary>
    Public Function OpenRecordByReworkRunReportFormatCode(ByVal reworkRunReportFormatCode As String) As Torvovia.Interfaces.IMethodResult
        '======================================================================================================================================
        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .ReworkRunReportFormatCode("=") = reworkRunReportFormatCode
        End With
        Return OpenRecordByFilterArguments(filterArguments)
    End Function

    ''' <summary>
    ''' Applies the same Code filter as OpenRecordByReworkRunReportFormatCode, but passes it to
    ''' RecordExists instead of opening a record.
    ''' </summary>
    Public Function RecordExistsForReworkRunReportFormatCode(ByVal reworkRunReportFormatCode As String) As Boolean
        '============================================================================================================
        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .ReworkRunReportFormatCode("=") = reworkRunReportFormatCode
        End With
        Return RecordExists(filterArguments)
    End Function

    'SaveRecord
    '==========

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult
        '======================================================================
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        '=====================================================================================================
        Dim mr As Torvovia.Interfaces.IMethodResult = New Torvovia.Core.MethodResult
        ' The action is fixed from mbIsNew before saving, because mbIsNew is cleared once the
        ' insert succeeds, and the broadcast and audit must still report an insert.
        Dim mySoftAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        If Me.mbIsNew Then
            mySoftAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.insert
        Else
            mySoftAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.update
        End If

        ' Windows and REST clients hand the whole save to DalvaVanProvider. None of the local
        ' validation, concurrency check, audit or row bookkeeping below runs for them, and events
        ' are broadcast only when the provider reports success.
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                Dim providerResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(CType(Me, IDataObject), providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(mySoftAction, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Passed
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.ServiceFailed
                End If
                Return providerResult
        End Select
        Dim ValidationErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)

        'just fixing it when its not EOT
        Me.ReOpenRequired = False


        ' Field checks run first, then the database checks for Code uniqueness and timestamp. Both
        ' run before the HasChanges test, so an unchanged record whose Code now clashes still
        ' fails.
        ValidationErrors = Me.ValidateRecord
        Me.ValidateRecordUsingDatabase(ValidationErrors)
        If ValidationErrors.Count > 0 Then
            Return New MethodResult(ValidationErrors)
        End If
        ' With no pending changes, the save returns Passed without touching the database, the
        ' audit or the broadcast.
        If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Passed)
        Try
            ' SaveRecordDbCommandCreate picks INSERT or UPDATE and adds the parameters. An update
            ' matches on OldId and on the timestamp this object holds.
            Dim myDbCommand As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero affected rows means the update's WHERE found no row with OldId and the expected
            ' ConcurTimeStamp, for example because another session changed or removed the row
            ' after validation. ReOpenRequired is then set and DeletedRecord returned.
            If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                Me.ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.DeletedRecord)
            End If
            If mbIsNew Then
                ' For an insert, the identity that SCOPE_IDENTITY put into @ReturnId becomes the
                ' Id. This happens before the broadcast and OldId read ID.
                mDataRow(FieldNames.ReworkRunReportFormatId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
            End If

            ' The constant is non-empty, so after a successful insert or update the new timestamp
            ' is always copied back. The next update then sends this value as its expected
            ' version.
            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, FieldNames.ConcurTimeStamp)
            ' The audit runs before AcceptChanges, while the DataRow still carries both its
            ' original and current versions.
            SaveRecordAudit(mySoftAction)
            ' AcceptChanges marks the row unchanged once the database holds its values.
            Me.mDataRow.AcceptChanges()

            If broadCastEvents Then
                Broadcast(mySoftAction, ID)
            End If
            ' OldId now points at the saved Id, so the next update's WHERE finds this row.
            ' Clearing mbIsNew makes the next save an update.
            OldId = ID
            mbIsNew = False
            mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed

        Catch ex As Exception
            ' Any exception, including a failed cast of ReturnId, ends up here. mbIsNew and OldId
            ' are only set after success, so a retry takes the same insert or update path.
            mr = New Torvovia.Core.MethodResult("Error Saving Rework Run Report Format", ex)
        End Try
        Return mr
    End Function

    Public Overrides Function SaveCheckedListData(
                                                  ByVal datObject As Torvovia.Interfaces.IDataObject,
                                                  ByVal parentObjectTypeName As String,
                                                  ByVal parentId As Object,
                                                  ByVal checkedValues() As Object,
                                                  ByVal unCheckedValues() As Object,
                                                  ByVal optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        '=========================================================================================================
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                Dim mr As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(CType(Me, IDataObject), parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, mr.ErrorMessage) Then
                    mr.Result = IMethodResult.MethodResultStatus.Passed
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServiceFailed
                End If
                Return mr
        End Select
        Dim ReworkRunReportFormatId As Integer = CType(parentId, Integer)
        Dim filterArgs As New ReworkRunReportFormat.FilterArguments
        With filterArgs
            ' Each checked Id that has no row leads to AddNew and SaveRecord(False), and the first
            ' failed save stops the loop and is returned. For checked {4, 9} where only 4 exists,
            ' one AddNew and save is done.
            For i As Integer = 0 To checkedValues.Length - 1 Step 1
                Dim detailVariantId As Integer = CType(checkedValues(i), Integer)
                ' One FilterArguments object is reused for every Id, so it is cleared and given
                ' the current Id on each pass.
                .ClearFilterParameters()
                .Id("=") = detailVariantId

                If Not RecordExists(filterArgs) Then
                    AddNew()

                    Dim result As Torvovia.Interfaces.IMethodResult = SaveRecord(False)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then Return result
                End If
            Next i
            ' Each unchecked Id that still has a row is deleted through the filter delete, and the
            ' first failed result is returned.
            For i As Integer = 0 To unCheckedValues.Length - 1 Step 1
                Dim detailVariantId As Integer = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .Id("=") = detailVariantId

                If RecordExists(filterArgs) Then
                    ' EnforceDelete is set before the delete and stays True on this instance
                    ' afterwards, so later DeleteRecord calls on it skip the already-deleted
                    ' shortcut.
                    Me.EnforceDelete = True

                    Dim result As Torvovia.Interfaces.IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True) 'bypass deleted date

                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then Return result
                End If
            Next i

        End With
        ' Passed is returned only after every checked and unchecked Id has been handled without a
        ' failed result.
        Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return (MyBase.HasChanges())
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only decides the direction of
    ''' the ConcurTimeStamp parameter. SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        '===========================================================================================================================================
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        '===================================================================================================================================================

        Dim str As New StringBuilder
        ' Only Code, Description and DeletedDate are inserted. The Id comes from the identity, and
        ' CreatedDateTime and ConcurTimeStamp are not supplied by this statement.
        str.Append("INSERT INTO [dbo].[ReworkRunReportFormat](")
        str.Append(FieldNames.ReworkRunReportFormatCode)
        str.Append(", " & FieldNames.ReworkRunReportFormatDescription)
        str.Append(", " & FieldNames.DeletedDate)

        'ReturnId is an output parameter
        str.Append(") VALUES(")
        str.Append(" @" & FieldNames.ReworkRunReportFormatCode)
        str.Append(", @" & FieldNames.ReworkRunReportFormatDescription)
        str.Append(", @" & FieldNames.DeletedDate)

        ' The trailing SELECT runs in the same batch, so SCOPE_IDENTITY returns the Id generated
        ' by this INSERT. It fills @ReturnId and reads the row's new ConcurTimeStamp into the
        ' output parameter.
        str.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ReworkRunReportFormat] WHERE ReworkRunReportFormatId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(str.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        '============================================================================================================================================================
        Dim str As New StringBuilder
        ' The SET list comes from SaveRecordUpdateSQLGet. The WHERE requires both the original Id
        ' and the timestamp this object read, so a row changed by someone else in the meantime is
        ' not updated, and ExecuteNonQuery reports 0 rows.
        str.Append("UPDATE [dbo].[ReworkRunReportFormat] SET ")
        str.Append(SaveRecordUpdateSQLGet())
        str.Append(" WHERE ReworkRunReportFormatId = @WhereId" &
         " AND ConcurTimeStamp = @" & FieldNames.ConcurTimeStamp)
        ' After the update, @ReturnId repeats the Id and @ConcurTimeStamp receives the row's new
        ' timestamp, which SaveRecord stores.
        str.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = ConcurTimeStamp FROM [dbo].[ReworkRunReportFormat]" &
                   " WHERE ReworkRunReportFormatId=@WhereId")
        Dim cmd As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(str.ToString)
        ' WhereId takes OldId, which is the Id the record was loaded or last saved with, not the
        ' current ID column.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId) ' was pk
        Return cmd
    End Function

    ''' <summary>
    ''' One set of parameters serves both commands. Code and Description go in as DbType.String and
    ''' DeletedDate as DateTime, matching the @ placeholders in the insert.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        '=================================================================================================================================================================
        'ReworkRunReportFormatCode................. (length:50)..................................
        myDb.AddInParameter(myDbCommand, FieldNames.ReworkRunReportFormatCode, DbType.String, ReworkRunReportFormatCode)
        'ReworkRunReportFormatDescription................. (length:50)..................................
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, ReworkRunReportFormatDescription)

        ' Parameters added here should be added in CreateInsertDbCommand too
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        ' Parameter added here must also be added in CreateUpdateDbCommand
        Dim prm = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert the timestamp is only received. On update, the held timestamp is sent for the
        ' WHERE comparison and then replaced by the new one. The cast to SqlCommand means the
        ' command must come from a SqlClient database; otherwise an InvalidCastException is
        ' thrown.
        If bIsInsert Then
            prm.Direction = ParameterDirection.Output
        Else
            prm.Direction = ParameterDirection.InputOutput
            prm.Value = Me.ConcurTimeStamp
        End If

        ' ReturnId is an output in both commands: the insert sets it from SCOPE_IDENTITY and the
        ' update from @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region 'Data Access - Save

#Region "Data Access - Validate Delete"
    ''' <summary>
    ''' Checks only that Code and Description are non-empty. Because the setters trim, a value made
    ''' only of spaces fails here. Each missing field gets its own error, so a record missing both
    ''' yields two.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim lst As New List(Of Torvovia.Interfaces.IValidateRecordResult)
        If String.IsNullOrEmpty(ReworkRunReportFormatCode) Then
            lst.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ReworkRunReportFormatCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(ReworkRunReportFormatDescription) Then
            lst.Add(New Torvovia.Core.ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        Return lst
    End Function

    ''' <summary>
    ''' Counts other rows with the same Code, leaving out this record by Id. Editing Id 7 to Code
    ''' "AB1" while Id 3 already has "AB1" gives a count of 1 and an error. For a new record the Id
    ''' is 0, so any row with that Code counts.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of Torvovia.Interfaces.IValidateRecordResult))
        '===============================================================================================================
        ' validate this record from objects perspective with the database values in mind.
        Dim filterArguments As New FilterArguments
        With filterArguments
            .ClearFilterParameters()
            .ReworkRunReportFormatCode("=") = Me.ReworkRunReportFormatCode
            .Id("<>") = CInt(Me.ID) ' was pk 
        End With
        If Me.RecordCount(filterArguments) > 0 Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ReworkRunReportFormatCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' The timestamp is checked against the database row with OldId, so an edit that someone
        ' else saved after this object loaded is reported as a validation error before any update
        ' runs.
        If Not Me.IsTimeStampCurrent() Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ReworkRunReportFormat.ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Would return True at once only if the timestamp column name were empty. Otherwise it builds
    ''' a filter on OldId plus ConcurTimeStamp and defers to the base overload with it.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        '=======================================================
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterargs As New FilterArguments
        With filterargs
            .ClearFilterParameters()
            .Id("=") = CType(Me.OldId, Integer) ' was pk
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With
        Return Me.IsTimeStampCurrent(filterargs)
    End Function

    ''' <summary>
    ''' An Integer 0 returns Failed. value.Equals(0) also compares the type, so a Long 0 or the
    ''' string "0" does not take this branch.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        If (value.Equals(0)) Then Return New Torvovia.Core.MethodResult(
            Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where ReworkRunReportFormatId has not been specified.") ' (pk)
        Dim mr As Torvovia.Interfaces.IMethodResult
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                mr = New MethodResult
                If Me.mSysArgs.DalvaVanProvider.DeleteRecord(CType(Me, IDataObject), value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.delete, value)
                    mr.Result = IMethodResult.MethodResultStatus.Passed
                Else
                    mr.Result = IMethodResult.MethodResultStatus.ServiceFailed
                End If
                Return mr
        End Select
        Try
            ' OpenRecord loads the target into this object, replacing whatever record it held, so
            ' the DeletedDate tested below belongs to the record being deleted.
            mr = OpenRecord(value)
            ' A record whose DeletedDate is already before the server's date counts as deleted,
            ' and deleting it again returns Passed without changes unless EnforceDelete is set.
            ' The server date is used so the client clock plays no part. Because this is And, not
            ' AndAlso, GetServerDate is called whenever the open succeeded.
            If mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed AndAlso (Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction)) And Not Me.EnforceDelete Then
                ' For example, a DeletedDate of the 3rd with a server date of the 10th and
                ' EnforceDelete False returns here, and no SQL runs.
                Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed)
            End If
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then Return mr
            ' DeleteRecordOK is called with ignoreWarnings True, so on this path it passes unless
            ' an error message is set, and warnings do not stop the delete.
            mr = DeleteRecordOK(value, True) ' always checks for children
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then Return mr
            ' Children are handled first, so the row is removed only after its dependents.
            ' DeleteChildren here returns Passed with nothing to remove.
            mr = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then Return mr

            Dim filterArguments As New FilterArguments
            With filterArguments
                .ClearFilterParameters()
                .Id("=") = CType(value, Integer) ' was pk
            End With
            ' The delete statement comes from CreateDeleteDbCommand with a filter on the Id, and
            ' the Using block disposes the command once it has run.
            Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArguments)
                Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' RecordIsDeleted, the audit and the broadcast follow only after the statement ran
            ' without throwing.
            Me.RecordIsDeleted = True

            Me.DeleteRecordAudit()

            If broadCastEvents Then Broadcast(Torvovia.Interfaces.IObjectEvents.zalbeRexAction.delete, value)
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed)
        Catch ex As Exception
            ' SqlExceptions with this Number go through the foreign-key constraint message
            ' builder. All other exceptions get a generic message that includes the exception
            ' text.
            If TypeOf ex Is SqlClient.SqlException AndAlso CType(ex, SqlClient.SqlException).Number = 547 Then
                Return New Torvovia.Core.MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                Return New Torvovia.Core.MethodResult("Error Deleting 'Rework Run Report Format' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Provider clients get the provider's verdict along with its error and warning messages.
    ''' Locally the result starts as Failed and is returned unchanged if an error message is
    ''' present, or if a warning message is present and ignoreWarnings is False. With ignoreWarnings
    ''' True, a new Passed result is returned.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        '==============================================================================================================================
        Dim mr As New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed)
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                If Me.mSysArgs.DalvaVanProvider.DeleteRecordOK(CType(Me, IDataObject), value, mr.ErrorMessage, mr.WarningMessage, ignoreWarnings) Then
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed
                Else
                    mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                End If
                Return mr
        End Select

        Dim name As String = ClassNameAsWords
        If Len(mr.ErrorMessage) > 0 Then Return mr

        ' IgnoreWarnings=False subs are asking that Warnings of non dependent children are returned rather than just dependent children.
        If ignoreWarnings Then
            Return (New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed))
        End If

        If Len(mr.WarningMessage) > 0 Then Return mr

        mr.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed
        Return (mr)
    End Function

    ''' <summary>
    ''' The base deletion receives a new instance built with only the system arguments, so it does
    ''' not share this object's transaction or loaded row.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object,
                                                 broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New ReworkRunReportFormat(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Passes a new FilterArguments, holding only the constructor's default DeletedDate condition,
    ''' to the filter delete, with broadcasting and warning-ignoring both off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        '============================================================================
        Dim filterArguments As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArguments, False, False)
    End Function

    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        '=========================================================================================================================================================================
        Try
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed)
        Catch ex As Exception
            Return New Torvovia.Core.MethodResult("Error deleting child records for Rework Run Report Format", ex)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        '==========================================================
        Dim filterArguments As New FilterArguments
        If EnforceDelete Then filterArguments.ClearFilterParameters()

        Return filterArguments

    End Function
#End Region

    ''' <summary>
    ''' Reactivation works on a separate instance, so this object's loaded row is untouched. It
    ''' opens the record, sets DeletedDate to EmptyDateValue and saves, throwing
    ''' InvalidOperationException with the result's message if either step fails. The save runs full
    ''' validation, so a Code now used by another row blocks reactivation.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If _
            FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim reworkRunReportFormatDA As New ReworkRunReportFormat(mSysArgs, mDbTransaction)
        Dim mr As Torvovia.Interfaces.IMethodResult = reworkRunReportFormatDA.OpenRecord(value)
        If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then Throw New InvalidOperationException(mr.ErrorMessage)
        ' The captured deletion date is moved one minute earlier before it is handed to
        ' ReActivateChildRecords: a record deleted at 10:15 passes 10:14.
        Dim originaldeleteddate As Date = reworkRunReportFormatDA.DeletedDate.AddMinutes(-1) ' NOT GOOD FOR PKsynchronisation.'
        With reworkRunReportFormatDA
            .DeletedDate = Constants.EmptyDateValue
            mr = .SaveRecord()
            If mr.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Passed Then Throw New InvalidOperationException(mr.ErrorMessage)
        End With

        ' Now reactivate any dependent children which may also have been deleted. 
        Me.ReActivateChildRecords(value, originaldeleteddate)
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#Region " Fetches return IEnumerable or List(Of obj) or DataTable of reworkRunReportFormats"

    ''' <summary>
    ''' Public entry point that passes a new FilterArguments, so the constructor's default
    ''' DeletedDate condition applies.
    ''' </summary>
    Public Overloads Function ReworkRunReportFormats() As System.Linq.IQueryable(Of ReworkRunReportFormat)
        '========================================================================================
        Return ReworkRunReportFormats(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-column select with the filter's WHERE and an empty order-by, then loads each
    ''' row into its own new instance via OpenRecordByDataRow. The result is an in-memory array
    ''' exposed as IQueryable, so further LINQ runs in memory, not in SQL.
    ''' </summary>
    Private Overloads Function ReworkRunReportFormats(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Linq.IQueryable(Of ReworkRunReportFormat)
        '=======================================================================================================================================================
        Dim objList As New List(Of ReworkRunReportFormat)
        Dim sql As String =
            "SELECT  ReworkRunReportFormatId, ReworkRunReportFormatCode, ReworkRunReportFormatDescription, " &
            "DeletedDate, " &
            "CreatedDateTime, " &
            "ConcurTimeStamp " &
            "FROM [dbo].[ReworkRunReportFormat]"
        Dim orderbySql As String = String.Empty
        Dim dt As System.Data.DataTable
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderbySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim reworkRunReportFormatDA As ReworkRunReportFormat
        For Each row As System.Data.DataRow In dt.Rows
            reworkRunReportFormatDA = New ReworkRunReportFormat(mSysArgs, mDbTransaction)
            reworkRunReportFormatDA.OpenRecordByDataRow(row)
            objList.Add(reworkRunReportFormatDA)
        Next
        Return objList.ToArray.AsQueryable
    End Function

#End Region 'Fetches return IEnumerable or List(Of obj) or DataTable of reworkRunReportFormats

#Region "Data Access - List and Combo"

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        '=========================================================================================================================
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                Return Me.mSysArgs.DalvaVanProvider.ListAsDataTable(CType(Me, IDataObject), filterArgs)
        End Select
        Dim mainSql As String
        Dim orderBySql As String
        Dim groupBySql As String
        Dim sqlWhere As String
        ' Only an empty OptionalStringArgument is handled. VB string comparison treats Nothing as
        ' "", so an unset argument also takes this branch, and any other value throws
        ' NotImplementedException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                mainSql = LIST_SQL
                orderBySql = LIST_SQL_ORDER_BY
                groupBySql = ""
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' CreateCommand receives the select, WHERE, ORDER BY and GROUP BY parts as separate
        ' strings, with the WHERE built from the filter's parameter list.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, mainSql, sqlWhere, orderBySql, groupBySql)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        '==================================================================================================================================

        Dim Sql As String
        Dim SqlWhere As String
        Dim sqlOrderBy As String
        Dim groupBySql As String

        ' Note: Use tablename qualifier with field names in these strings 
        ' in case code above introduces tables which have field names that conflict 
        ' with the tables defined below.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySql = ""
                sqlOrderBy = ""
                ' The combo query returns only the Id as [ID] and the Code as [Code],
                ' table-qualified and sorted by Code. The empty sqlOrderBy assigned above is
                ' replaced by this ORDER BY.
                Sql = "SELECT  [dbo].[ReworkRunReportFormat].ReworkRunReportFormatId As [ID], " &
                      "[dbo].[ReworkRunReportFormat].ReworkRunReportFormatCode AS [Code] " &
                      "FROM [dbo].[ReworkRunReportFormat]"
                sqlOrderBy = " ORDER BY [dbo].[ReworkRunReportFormat].ReworkRunReportFormatCode ASC"
            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        SqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the assembled parts with the filter.
        Return FetchListForComboControl(filterArgs, Sql, SqlWhere, sqlOrderBy, groupBySql)
    End Function

#End Region 'Data Access - List and Combo

#Region "Data Access - Fetch"

    ''' <summary>
    ''' Checks, within an in-memory DataTable rather than the database, whether any other row has
    ''' this row's Code. The column names first pass through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As System.Data.DataTable, ByVal row As DataRow) As Boolean
        '=============================================================================================================================================================
        Dim checkFields() As String = {FieldNames.ReworkRunReportFormatCode}
        checkFields = GetMappedFieldNames(checkFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, checkFields)
    End Function

    ''' <summary>
    ''' The empty string is passed as the orderBySql argument of the two-argument overload, so no
    ''' ordering is supplied from here.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        '=======================================================================================================
        Dim groupBySql As String = String.Empty
        Return FetchList(filterArgs, groupBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments. The list query gives every column a
    ''' display alias and leaves out CreatedDateTime.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object
        '===============================================================================================================================
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim Sql As String
        Dim SqlWhere As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                Sql = "SELECT [dbo].[ReworkRunReportFormat].ReworkRunReportFormatId AS [ID], " &
                  "[dbo].[ReworkRunReportFormat].ReworkRunReportFormatCode AS [Code], " &
                  "[dbo].[ReworkRunReportFormat].ReworkRunReportFormatDescription AS [Description], " &
                  "[dbo].[ReworkRunReportFormat].DeletedDate AS [Deleted Date], " &
                  "[dbo].[ReworkRunReportFormat].ConcurTimeStamp AS [Concur Time Stamp]" &
            " FROM [dbo].[ReworkRunReportFormat] "
                groupBySql = ""

            Case Else : Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        SqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)


        Return (FetchList(filterArgs, Sql, SqlWhere, orderBySql, groupBySql))
    End Function

    ''' <summary>
    ''' For local clients no fetch names are defined, so every call throws NotImplementedException
    ''' naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataSet
        '=============================================================================================================================================
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(CType(Me, IDataObject), fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else : Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Locally there are no generic operations: errmsg is set and False is returned for any method
    ''' name. The DataSet overload below behaves the same way.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), methodName, szData, errmsg)
        End Select
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select
    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        '======================================================================================================================================================
        Select Case Me.mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.WindowsClient, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RestFullClient
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(CType(Me, IDataObject), fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else : errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name : Return False
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing rather than a new FilterArguments, so unlike ReworkRunReportFormats() no
    ''' filter object, and therefore no default DeletedDate condition, reaches CreateCommand.
    ''' </summary>
    Public Overloads Function ListAsReworkRunReportFormats() As List(Of ReworkRunReportFormat)
        '============================================================================================
        Return ListAsReworkRunReportFormats(Nothing)
    End Function

    ''' <summary>
    ''' Loads one instance per row in the same way as ReworkRunReportFormats, but returns a List
    ''' instead of an IQueryable.
    ''' </summary>
    Private Overloads Function ListAsReworkRunReportFormats(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of ReworkRunReportFormat)
        '===================================================================================================================================================
        Dim objList As New List(Of ReworkRunReportFormat)
        Dim sql As String =
            "SELECT  ReworkRunReportFormatId, ReworkRunReportFormatCode, ReworkRunReportFormatDescription, " &
            "DeletedDate, " &
            "CreatedDateTime, " &
            "ConcurTimeStamp " &
            "FROM [dbo].[ReworkRunReportFormat]"

        Dim orderbySql As String = String.Empty
        Dim dt As System.Data.DataTable
        Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderbySql)
            dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        Dim reworkRunReportFormatDA As ReworkRunReportFormat
        For Each row As System.Data.DataRow In dt.Rows
            reworkRunReportFormatDA = New ReworkRunReportFormat(mSysArgs, mDbTransaction)
            reworkRunReportFormatDA.OpenRecordByDataRow(row)
            objList.Add(reworkRunReportFormatDA)
        Next
        Return objList
    End Function

    ''' <summary>
    ''' Restricts the fetch to the named properties through FetchListWithProperties, then loads each
    ''' returned row into its own instance.
    ''' </summary>
    Public Function ListAsReworkRunReportFormatsWithProperties(
        filterArgs As IFilterArguments,
        propertyList As IEnumerable(Of String)
    ) As List(Of ReworkRunReportFormat)
        Dim objList As New List(Of ReworkRunReportFormat)
        Dim dt As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim reworkRunReportFormatDA As ReworkRunReportFormat
        For Each row As System.Data.DataRow In dt.Rows
            reworkRunReportFormatDA = New ReworkRunReportFormat(mSysArgs, mDbTransaction)
            reworkRunReportFormatDA.OpenRecordByDataRow(row)
            objList.Add(reworkRunReportFormatDA)
        Next
        Return objList
    End Function

    ''' <summary>
    ''' Each ByDeletedDate helper adds DeletedDate &gt;= value to a new filter and hands it to the
    ''' matching list, combo or count method. A value of the 1st of March keeps rows whose
    ''' DeletedDate is on or after that moment.
    ''' </summary>
    Public Function ReworkRunReportFormatsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of ReworkRunReportFormat)
        '=============================================================================================================================
        Dim filterArguments As New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return ReworkRunReportFormats(filterArguments)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        '======================================================================================
        Dim filterArguments As New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return ListAsDataTable(filterArguments)
    End Function

    Public Function ListAsReworkRunReportFormatsByDeletedDate(ByVal value As Date) As List(Of ReworkRunReportFormat)
        '==================================================================================================================================
        Dim filterArguments As New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return ListAsReworkRunReportFormats(filterArguments)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        '==================================================================================================
        Dim filterArguments As New FilterArguments
        filterArguments.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArguments)
    End Function

    ''' <summary>
    ''' Counts through MyBase.RecordCount directly with the same &gt;= condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        '====================================================================
        Dim filterargs As New FilterArguments
        filterargs.DeletedDate(">=") = value
        Return MyBase.RecordCount(filterargs)
    End Function

#End Region 'Data Access - Fetch

#Region "Getters and setters"
    ' only go beyond the basicdef if you need to.
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            ' The getter converts the current row into a dictionary through DataRowToRecordData.
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' The setter creates a row if none exists, copies the dictionary into it, and then
            ' derives state from the copied values. OldId takes the loaded Id, a zero Id marks the
            ' record new, and any DeletedDate other than EmptyDateValue marks it deleted. For a
            ' dictionary with Id 12, OldId becomes 12 and the next save updates row 12.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow(FieldNames.ReworkRunReportFormatId)) = 0 ' was pk 
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region 'Getters and setters

#Region "Initialisations for Application_Start only"

    ''' <summary>
    ''' Defines the in-memory schema in the same order as FieldNames.ToArray. Id defaults to 0, Code
    ''' and Description to "", and DeletedDate to EmptyDateValue, while CreatedDateTime has no
    ''' default and stays DBNull until it is set, which its getter handles.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        '==================================

        mDataTable = New DataTable
        With mDataTable

            'Id..........................................................
            Dim idColumn As New DataColumn(FieldNames.ReworkRunReportFormatId, GetType(Integer))
            ' A default Id of 0 is what OpenRecord rejects, what RecordData treats as a new record
            ' and what the insert path replaces with the identity.
            idColumn.DefaultValue = 0
            .Columns.Add(idColumn)

            'ReworkRunReportFormatCode..................................................
            Dim ReworkRunReportFormatCodeColumn As New DataColumn(FieldNames.ReworkRunReportFormatCode, GetType(String))
            ReworkRunReportFormatCodeColumn.DefaultValue = ""
            .Columns.Add(ReworkRunReportFormatCodeColumn)

            'ReworkRunReportFormatDescription..................................................
            Dim ReworkRunReportFormatDescriptionColumn As New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            ReworkRunReportFormatDescriptionColumn.DefaultValue = ""
            .Columns.Add(ReworkRunReportFormatDescriptionColumn)


            'DeletedDate..................................................
            Dim deletedDateColumn As New DataColumn(FieldNames.DeletedDate, GetType(Date))
            deletedDateColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(deletedDateColumn)

            'CreatedDateTime........................................................
            Dim createdDateTimeColumn As New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(createdDateTimeColumn)

            'ConcurTimeStamp..................................................
            Dim concurTimeStampColumn As New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            concurTimeStampColumn.DefaultValue = Nothing
            .Columns.Add(concurTimeStampColumn)

        End With

    End Sub
#End Region

End Class
