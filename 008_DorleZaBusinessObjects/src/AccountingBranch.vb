' Maps one row of the [dbo].[AccountingBranch] table onto an in-memory DataRow (mDataRow) and
' exposes it as typed properties, with operations to open, save, delete, reactivate and list
' records. Most data operations first check mSysArgs.ClientType: Standalone and NetClient hand the
' call to mSysArgs.DalvaVanProvider, while other client types build SQL here and run it through
' mDb on mDbTransaction. The nested FilterArguments class collects column conditions, which
' CreateWhereFromArrayList and CreateCommand turn into the WHERE part of lookups, counts, deletes
' and lists. Saving depends on the ConcurTimeStamp read with the row: the update must match it,
' and the insert and update batches return a fresh timestamp and the identity, which are written
' back into mDataRow. Deletion is refused while products are linked to the branch, and
' reactivation clears DeletedDate and then reactivates the branch's products.
Imports DorleZa.Models
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Interfaces
Imports System.Text
Imports Torvovia.Core



''' <summary>
''' Business object for a single AccountingBranch row. It either hands each operation to
''' DalvaVanProvider (Standalone and NetClient clients) or runs its own SQL through mDb.
''' </summary>
<DataContract()>
Public Class AccountingBranch
    Inherits BaseBusinessClass
    Implements Interfaces.IFileImportObjectValidator


#Region "Constants"
    ' Value used in save concurrency record error messages
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
    ''' <summary>
    ''' The aliased columns give the three display headings returned by ListAsDataTable. The ORDER
    ''' BY is a separate constant, starting with a space, because the select, the generated WHERE
    ''' text and the ordering are passed to CreateCommand as separate arguments.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT AccountingBranchId, AccountingBranchCode As [Accounting Branch Code], AccountingBranchDescription As [Accounting Branch Description] FROM [dbo].[AccountingBranch]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY AccountingBranchDescription"

#Region "Table Constants"

    Public Const DISPLAY_FIELDNAME As String = "AccountingBranchDescription"

    Public Const ClassNameToText As String = "Accounting Branch"
    ''' <summary>
    ''' Schema-qualified, bracketed name. It is concatenated into SQL text and is also passed as the
    ''' table argument to every FilterArguments getter and setter, so both refer to the same table
    ''' name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[AccountingBranch]"
#End Region

#End Region

    Public SkipDbUniquesness As Boolean

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Translates a property named in a filter expression into its column. ID maps to
    ''' AccountingBranchId, and the other supported properties are named exactly like their columns.
    ''' Any other name, for example Products or UniqueDescription, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Dim fieldName As String
        ' The cases compare m.Name with FieldNames constants, which matches only because each
        ' supported property has the same name as its column.
        Select Case m.Name
            Case "ID"
                fieldName = FieldNames.Id
            Case FieldNames.AccountingBranchCode
                fieldName = FieldNames.AccountingBranchCode
            Case FieldNames.AccountingBranchDescription
                fieldName = FieldNames.AccountingBranchDescription
            Case FieldNames.DeletedDate
                fieldName = FieldNames.DeletedDate
            Case FieldNames.CreatedDateTime
                fieldName = FieldNames.CreatedDateTime
            Case FieldNames.ConcurTimeStamp
                fieldName = FieldNames.ConcurTimeStamp
            Case FieldNames.AccountingCodeTypeId
                fieldName = FieldNames.AccountingCodeTypeId

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function


    ''' <summary>
    ''' Typed wrapper over BaseFilterArguments. Each setter records a condition on one
    ''' AccountingBranch column with its DbType and a comparison operator, and each getter reads
    ''' back the value held for that column, or a default (0, empty string, Date.MinValue or
    ''' Nothing) when none is held. The optional index picks the operator: Id("&lt;&gt;") = 5
    ''' records AccountingBranchId &lt;&gt; 5, while Id() = 5 records equality.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' The getter ignores arithOperator. It returns the value held for AccountingBranchId
        ''' whichever operator it was set with, or 0 when none is held, and FetchList relies on this
        ''' to detect that no id condition was given.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AccountingBranchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "AccountingBranchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property AccountingBranchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "AccountingBranchCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "AccountingBranchCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property AccountingBranchDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, AccountingBranch.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, AccountingBranch.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Callers in this class set this with "&gt;=" to keep rows whose DeletedDate is on or
        ''' after a given date. Date.MinValue is what the getter returns when no value is held.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                Me.SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a from/to pair on DeletedDate through SetDateRange, instead of the single
        ''' comparison the property setter adds.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                Me.SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary condition that IsTimeStampCurrent pairs with the id to test whether the stored
        ''' row still carries the timestamp held in memory.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Property AccountingCodeTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "AccountingCodeTypeId", 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, "AccountingCodeTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every FilterArguments starts with the base class's default DeletedDate parameter. Most
        ''' methods here call ClearFilterParameters before adding their own conditions, whereas the
        ''' ByDeletedDate helpers and FetchListForComboControlByAccountingCodeType add conditions
        ''' without clearing first.
        ''' </summary>
        Sub New()
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


    End Class

    ''' <summary>
    ''' Single source of column names for SQL text, parameter names, DataTable columns and
    ''' validation keys. Id and AccountingBranchId name the same column, and only Id appears in
    ''' ToArray.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "AccountingBranchId"
        Public Const AccountingBranchId As String = "AccountingBranchId"
        Public Const AccountingBranchCode As String = "AccountingBranchCode"
        Public Const AccountingBranchDescription As String = "AccountingBranchDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const AccountingCodeTypeId As String = "AccountingCodeTypeId"
        ''' <summary>
        ''' Selects the same seven columns that mDataTableInit defines. The list methods pass its
        ''' rows straight to OpenRecordByDataRow, so a column added to the table must be added here
        ''' as well.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  AccountingBranchId, AccountingBranchCode, AccountingBranchDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, AccountingCodeTypeId FROM [dbo].[AccountingBranch]"
        ''' <summary>
        ''' The order matches the column order in mDataTableInit. InitDataRow and GetFieldNames both
        ''' take their list from here, so a new column belongs in this array too.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {FieldNames.Id, FieldNames.AccountingBranchCode, FieldNames.AccountingBranchDescription, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp, FieldNames.AccountingCodeTypeId}
        End Function
    End Class

    ''' <summary>
    ''' The values stored in AccountingCodeTypeId. The CASE in FetchList labels 1 to 5 with the same
    ''' names and shows any other value, NA included, as 'N/A'. ValidateRecord treats 0 as not
    ''' specified.
    ''' </summary>
    Public Enum AccountingCodeTypeIndex As Integer
        NA = -1
        ProductAccount = 1
        ProductSubAccount = 2
        FacilityBranch = 3
        CustomerClass = 4
        SupplierClass = 5
    End Enum

#Region "Properties"
    ''' <summary>
    ''' When True, FetchListForComboControl adds a condition AccountingCodeTypeId = 1, which is
    ''' AccountingCodeTypeIndex.ProductAccount, on top of any filter passed in.
    ''' </summary>
    Public Property LoadOnlyProductAccounts As Boolean

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return Me.UniqueDescription

    End Function

    ''' <summary>
    ''' Returns the trimmed code alone. The builder starts empty, so no separator is ever written
    ''' before it. ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim uniqueRecName As New StringBuilder
            If uniqueRecName.Length > 0 Then
                uniqueRecName.Append(", ")
            End If
            uniqueRecName.Append(Me.AccountingBranchCode)

            Return uniqueRecName.ToString
        End Get
    End Property

    ''' <summary>
    ''' Points lookups at the code column, which is also what OpenRecordByAccountingBranchCode
    ''' searches on and what ValidateRecordUsingDatabase keeps unique.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.AccountingBranchCode
        End Get
    End Property


    ''' <summary>
    ''' The primary key and ValueMember are both AccountingBranchId, while DisplayMember is the
    ''' description, so a list bound with these members shows descriptions and yields ids.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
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
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Typed as Object. A DBNull id reads as 0, and assigning Nothing or DBNull stores DBNull. New
    ''' rows hold 0 from the column default, which OpenRecord and DeleteRecord treat as no id given.
    ''' </summary>
    Public Overrides Property [ID] As Object
        Get
            If IsDBNull(mDataRow(FieldNames.Id)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.Id)
            End If

        End Get

        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.Id) = DBNull.Value
            Else
                mDataRow(FieldNames.Id) = value
            End If

        End Set
    End Property
    ''' <summary>
    ''' The setter trims before storing, so " AB12 " is saved as "AB12" and the length rules in
    ''' ValidateRecord count the trimmed text. Trim of Nothing gives an empty string, which
    ''' ValidateRecord then reports as a missing code.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingBranchCode)>
    <StringLength(10), Required(ErrorMessage:="Code is required")>
    Public Property AccountingBranchCode() As String
        Get
            Return CType(mDataRow(FieldNames.AccountingBranchCode), String)
        End Get
        Set(value As String)

            mDataRow(FieldNames.AccountingBranchCode) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' Trimmed the same way as the code, so a description made only of spaces is stored empty and
    ''' fails ValidateRecord.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingBranchDescription)>
    <StringLength(50), Required(ErrorMessage:="Description is required")>
    Public Property AccountingBranchDescription() As String
        Get
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(value As String)

            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property
    ''' <summary>
    ''' The setter turns Date.MinValue into Constants.EmptyDateValue and keeps RecordIsDeleted in
    ''' step: any other date marks the record deleted, and EmptyDateValue marks it active.
    ''' DeleteRecord compares this value with the server date to decide whether the record is
    ''' already deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CType(mDataRow(FieldNames.DeletedDate), Date)
        End Get
        Set(value As Date)
            ' to avoid setting data set "default is" which is "ement#" if have no value.
            If value = Date.MinValue Then
                value = Constants.EmptyDateValue
            End If
            Me.RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property
    ''' <summary>
    ''' Read-only here. AddNew stamps it with the local clock, and the INSERT does not send it, so a
    ''' saved row carries whatever the database stores. A DBNull value reads as Nothing, which for
    ''' Date is its default value.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.CreatedDateTime), Date)
            End If

        End Get

    End Property

    ''' <summary>
    ''' Holds the timestamp read with the row. SaveRecord replaces it with the value returned by the
    ''' insert or update batch, and both IsTimeStampCurrent and the UPDATE's WHERE clause compare
    ''' against it. A DBNull value, as on a new unsaved row, reads as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return CType(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If

        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property
    ''' <summary>
    ''' Holds one of the AccountingCodeTypeIndex values as an Integer. The column default 0 is
    ''' rejected by ValidateRecord, and the values 1 and 2 also select the required code length
    ''' there.
    ''' </summary>
    <DisplayName("Accounting Code Type")>
    <RadPropertyKey(TABLE_NAME, FieldNames.AccountingCodeTypeId)>
    <Required(ErrorMessage:="Accounting Code Type is required")>
    Public Property AccountingCodeTypeId() As Integer
        Get
            Return CType(mDataRow(FieldNames.AccountingCodeTypeId), Integer)
        End Get
        Set(value As Integer)

            mDataRow(FieldNames.AccountingCodeTypeId) = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a new Product on every read, sharing this object's system arguments and transaction,
    ''' and passes ID with CreatedDateTime to ListAsProductsByAccountingBranchId. Nothing is cached,
    ''' so each access repeats the lookup.
    ''' </summary>
    Public ReadOnly Property Products As List(Of Product)
        Get
            Dim productObject As New Product(mSysArgs, mDbTransaction)
            Return productObject.ListAsProductsByAccountingBranchId(Me.ID, Me.CreatedDateTime)

        End Get
    End Property

#End Region


#Region "Methods"

    ''' <summary>
    ''' Replaces mDataRow with a fresh row from CreateDataRow, so unsaved edits to the previous row
    ''' are dropped. mbIsNew = True makes the next save an INSERT, and OldId 0 means there is no
    ''' stored row to match on.
    ''' </summary>
    Public Overrides Sub AddNew()
        ' populate with a new row
        mbIsNew = True
        Me.OldId = 0
        Me.RecordIsDeleted = False
        mDataRow = Me.CreateDataRow

        ' These columns are written straight into mDataRow, bypassing the DeletedDate setter,
        ' which is why RecordIsDeleted is reset explicitly above. The new record starts active,
        ' with its creation time taken from the local clock.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub
    ' This function is employed when cloning a NEW records diserialized property references 

    Public Overrides Sub Clone()
        ' Keeps every column of the current row but turns it into an unsaved copy: id 0, OldId 0
        ' and mbIsNew True, so SaveRecord inserts it. The copied ConcurTimeStamp is not sent on
        ' insert, because the insert declares that parameter as output only.
        mbIsNew = True
        Me.OldId = 0
        mDataRow(FieldNames.Id) = 0
    End Sub


    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value answers False without a query. Any other value goes through CType to Integer,
    ''' so a non-numeric value throws instead of returning False.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With

            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Creates a throwaway AccountingBranch only to get a blank row with this class's columns and
    ''' defaults, then passes the caller's row, that template and the field list to the base
    ''' InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim thisDataRow As DataRow = New AccountingBranch(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, thisDataRow, FieldNames.ToArray())
    End Sub

    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' An id of 0 returns ValidationFailed without a query, because 0 is the default id of an
    ''' unsaved row. CType turns Nothing into 0 as well. Any other id becomes an equality filter on
    ''' AccountingBranchId for OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        Dim methResult As IMethodResult

        If CType(value, Integer) = 0 Then
            methResult = New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = CType(value, Integer)
            End With
            methResult = OpenRecordByFilterArguments(filterArgs)
        End If
        Return methResult
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Filters on the code alone, which ValidateRecordUsingDatabase keeps unique. The argument is
    ''' passed as given, while stored codes are trimmed by the property setter, so a caller holding
    ''' padded text must trim it before the lookup.
    ''' </summary>
    Public Function OpenRecordByAccountingBranchCode(accountingBranchCode As String) As IMethodResult
        ' Instantiate the filter Arguments
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .AccountingBranchCode() = accountingBranchCode
            'Note the only other way to fetch client records is via the ID field as this is the
            ' only unique field in the record

        End With
        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Uses the same code-only filter as OpenRecordByAccountingBranchCode but answers through
    ''' RecordExists, so the row is not loaded into this object.
    ''' </summary>
    Public Function RecordExistsForAccountingBranchCode(accountingBranchCode As String) As Boolean
        ' Instantiate the filter Arguments
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()

            'Note the only other way to fetch client records is via the ID field as this is the
            ' only unique field in the record
            .AccountingBranchCode() = accountingBranchCode
        End With
        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()
    End Function


    ''' <summary>
    ''' The audit action is taken from mbIsNew before anything else, because a successful insert
    ''' clears mbIsNew. Standalone and NetClient leave the whole save to DalvaVanProvider and only
    ''' broadcast here. Other clients validate, skip the database when HasChanges is False, run the
    ''' insert or update, and treat zero affected rows as a concurrency error.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim methResult As IMethodResult = New MethodResult

        ' Determine if this is an insert or update call
        Dim auditAction As IObjectEvents.zalbeRexAction
        If mbIsNew Then
            auditAction = IObjectEvents.zalbeRexAction.Insert
        Else
            auditAction = IObjectEvents.zalbeRexAction.Update
        End If
        ' NO ACCESS to data layer. Call dataManager

        Select Case Me.mSysArgs.ClientType
            ' These client types hand the whole save to DalvaVanProvider. Validation, the
            ' concurrency check and the audit below run only in the Case Else branch.
            Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                Dim localMethResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveRecordData(Me, localMethResult.ErrorMessage) Then
                    ' The event is broadcast only after the provider reports success, using the ID
                    ' this object holds at that point.
                    If broadCastEvents Then
                        Me.Broadcast(auditAction, Me.ID)
                    End If

                    localMethResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    localMethResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return localMethResult

            Case Else
                ' Reset at the start so that a flag left over from an earlier save does not carry
                ' over. Only the zero-rows branch below sets it again.
                Me.ReOpenRequired = False

                ' test for obvious errors
                Dim ValidationErrors As List(Of IValidateRecordResult) = ValidateRecord() ' Note this routine MUST be overridden in the derived class
                ' The database checks append to the same list as ValidateRecord, so a single
                ' result can report missing fields, a duplicate code and a stale timestamp
                ' together.
                ValidateRecordUsingDatabase(ValidationErrors)
                If ValidationErrors.Count > 0 Then
                    ' return errors to calling routine
                    Return New MethodResult(ValidationErrors)
                Else
                    ' When nothing has changed, the save succeeds without touching the database,
                    ' so no audit, broadcast or OldId update takes place.
                    If Not Me.HasChanges Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If

                    Try
                        ' SaveRecordDbCommandCreate picks INSERT or UPDATE from mbIsNew and adds
                        ' the parameters, including the ConcurTimeStamp and ReturnId outputs read
                        ' back below.
                        Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' ExecuteNonQuery returns integer the number of Rows affected by the stored procedure
                        '  Zero rows indicates that a concurrency error in the SQL statement

                        If ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand) = 0 Then
                            ' the update affected "zero" rows. Probably have a concurrency issue
                            ' set the return method to a concurrency error 
                            Me.ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Else
                            ' get the Id 
                            If mbIsNew Then
                                ' ReturnId is filled from SCOPE_IDENTITY() in the insert batch, so
                                ' it holds the identity of the row just inserted.
                                mDataRow(FieldNames.Id) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                            End If
                            ' If object has a timestamp value then we must update the records timestamp value
                            ' otherwise any  subsequent updates will fail the concurrency constraint
                            If FieldNames.ConcurTimeStamp.Length > 0 Then
                                ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new
                                ' timestamp is always copied into the row. Without it, the next
                                ' UPDATE would compare against the old value and affect no rows.
                                mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                            End If

                            ' The audit runs before AcceptChanges and before the broadcast.
                            ' AcceptChanges then makes the current values the row's original ones,
                            ' leaving its RowState Unchanged.
                            Me.SaveRecordAudit(auditAction)

                            mDataRow.AcceptChanges()

                            If broadCastEvents Then
                                ' notify parent and child windows of the successful update/insert
                                Me.Broadcast(auditAction, Me.ID)
                            End If

                            ' ON a successful insert, Call to update fields. 
                            Me.OldId = Me.ID
                            ' OldId now holds the saved id, so the next update targets this row
                            ' through @WhereId, and clearing mbIsNew makes that save an UPDATE.
                            mbIsNew = False
                            methResult.Result = IMethodResult.MethodResultStatus.Successful
                        End If

                    Catch ex As Exception
                        ' Exceptions are not rethrown. The caller receives a failed MethodResult
                        ' that carries the exception and the message "Error Saving Accounting
                        ' Branch".
                        methResult = New MethodResult("Error Saving Accounting Branch", ex)


                    End Try
                End If

                Return methResult
        End Select


    End Function

    ''' <summary>
    ''' Standalone and NetClient leave the work to the provider. For other clients, each checked
    ''' value is tested as an AccountingBranchId, and when no such record exists, AddNew runs and
    ''' SaveRecord(False) saves it without broadcasting. Each unchecked value that exists is deleted
    ''' through DeleteRecordsByFilterArguments. The first failing save or delete returns at once,
    ''' and changes already made stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                Dim localMethResult As New MethodResult
                If Me.mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, localMethResult.ErrorMessage) Then
                    localMethResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    localMethResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return localMethResult

            Case Else

                Dim intParentId As Integer = CType(parentId, Integer)

                Dim accountsAssignedId As Integer

                Dim accountsFilterArgs As New AccountingBranch.FilterArguments

                With accountsFilterArgs
                    For Each accountsAssignedId In checkedValues



                        ' The same filter object is reused for every value, so it is cleared
                        ' before the next id's condition is added.
                        .ClearFilterParameters()
                        .Id() = accountsAssignedId

                        ' Test add:
                        ' Add assigned accounts to claim when  the link does not already exist


                        If Not Me.RecordExists(accountsFilterArgs) Then
                            ' AddNew replaces this object's row, so whatever record the object
                            ' held before is discarded.
                            Me.AddNew()

                            ' the link does not exist so insert and do not broadcast events
                            Dim localMethResult As IMethodResult = Me.SaveRecord(False)
                            If localMethResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return localMethResult
                                ' an error has occured so exit the routine

                            End If
                        End If


                    Next accountsAssignedId

                    For Each accountsAssignedId In unCheckedValues


                        .ClearFilterParameters()
                        .Id() = accountsAssignedId

                        If Me.RecordExists(accountsFilterArgs) Then
                            ' EnforceDelete is set on this object and stays True after the loop,
                            ' so later deletes made through this instance see it as well.
                            Me.EnforceDelete = True
                            Dim localMethResult As IMethodResult = Me.DeleteRecordsByFilterArguments(accountsFilterArgs, False, True)
                            If localMethResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return localMethResult
                                ' an error has occured so exit the routine
                            End If
                        End If
                        ' Test delete:
                        ' Remove unassigned accounts from the claim when the link already exists

                    Next accountsAssignedId

                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    ' The following routines overrides the class template
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDB As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        ' The command type follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so they agree.
        If mbIsNew Then
            ' Previously performed Add act on an unsaved record
            myDbCommand = Me.CreateInsertDbCommand(myDB)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDB)
        End If

        SaveRecordDbCommandCreateAddParameters(myDB, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand

        Dim sSql As New StringBuilder
        sSql.Append("INSERT INTO " & TABLE_NAME & "(")
        sSql.Append(FieldNames.AccountingBranchCode)
        sSql.Append(", " & FieldNames.AccountingBranchDescription)
        sSql.Append(", " & FieldNames.DeletedDate)
        sSql.Append(", " & FieldNames.AccountingCodeTypeId)
        sSql.Append(") VALUES(")
        sSql.Append(" @" & FieldNames.AccountingBranchCode)
        sSql.Append(", @" & FieldNames.AccountingBranchDescription)
        sSql.Append(", @" & FieldNames.DeletedDate)
        sSql.Append(", @" & FieldNames.AccountingCodeTypeId)
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("UPDATE " & TABLE_NAME & " SET ")
        sSql.Append(Me.SaveRecordUpdateSQLGet())
        ' Note the concurrency rule is that the timestamp in the database must be the same as the record being updated.
        ' In the case of a deleted date change (i.e. record being "DELETED" the timestamp value in the database will change to
        ' reflect the new deleted date value and will no longer matach the timestamp beign "updated"
        sSql.Append(" WHERE " & FieldNames.Id & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @" & FieldNames.ConcurTimeStamp)
        sSql.Append("; SELECT @ReturnId=@WhereId, @" & FieldNames.ConcurTimeStamp & " = " & FieldNames.ConcurTimeStamp & " FROM " & TABLE_NAME & " WHERE " & FieldNames.Id & "=@WhereId")

        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        ' The names carry no '@' here. Enterprise Library's SQL Server database adds the prefix,
        ' so the names match the @ names in the SQL text.
        myDb.AddInParameter(myDbCommand, FieldNames.AccountingBranchCode, DbType.String, Me.AccountingBranchCode)
        myDb.AddInParameter(myDbCommand, AccountingBranch.DISPLAY_FIELDNAME, DbType.String, Me.AccountingBranchDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.AccountingCodeTypeId, DbType.Int32, Me.AccountingCodeTypeId)

        ' Cannot use Me.Concurrency to name field as SQL Server has its own field of this name
        ' set the oaraemeter type to Datatype.Binary
        Dim concurParam As SqlClient.SqlParameter = DirectCast(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp _
                , SqlDbType.Binary, 14)

        ' On insert the timestamp is output only, because the new row has none yet. On update it
        ' is sent in for the WHERE comparison and then overwritten by the value the trailing
        ' SELECT assigns.
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = Me.ConcurTimeStamp
        End If
        ' Both SQL batches assign @ReturnId, so the output parameter is added on both paths.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)


    End Sub

    ''' <summary>
    ''' Checks only the in-memory values: the code, the description and AccountingCodeTypeId must be
    ''' set. When the registry's AccountingSystemId equals 5, the code must also be exactly 5
    ''' characters for ProductAccount (type 1) and exactly 10 for ProductSubAccount (type 2). For
    ''' example, with that setting, type 1 with code "AB12" fails the 5-character rule, while type 3
    ''' accepts any length. All failures are collected rather than stopping at the first.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim results As New List(Of IValidateRecordResult)
        Dim enforceCodeLength As Boolean = (Registry.AppReg(mSysArgs).AccountingSystemId = 5)

        If String.IsNullOrEmpty(AccountingBranchCode) Then
            results.Add(New ValidateRecordResult(FieldNames.AccountingBranchCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(AccountingBranchDescription) Then
            results.Add(New ValidateRecordResult(AccountingBranch.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        If AccountingCodeTypeId = 0 Then
            results.Add(New ValidateRecordResult(FieldNames.AccountingCodeTypeId, "Accounting Code Type must be specified."))

        End If

        ' This runs even when the code is empty, so with the length rule on, an empty code of type
        ' 1 reports both "Code must be specified." and the 5-character error.
        If enforceCodeLength AndAlso AccountingCodeTypeId = AccountingCodeTypeIndex.ProductAccount AndAlso AccountingBranchCode.Length <> 5 Then
            results.Add(New ValidateRecordResult(FieldNames.AccountingBranchCode, "Code must be 5 characters when Code Type is Product Account"))
        End If

        If enforceCodeLength AndAlso AccountingCodeTypeId = AccountingCodeTypeIndex.ProductSubAccount AndAlso AccountingBranchCode.Length <> 10 Then
            results.Add(New ValidateRecordResult(FieldNames.AccountingBranchCode, "Code must be 10 characters when Code Type is Product Sub Account"))
        End If


        Return results

    End Function

    ''' <summary>
    ''' Counts other rows that hold the same code, excluding this record's own id through
    ''' Id("&lt;&gt;"), so resaving a record does not clash with its own row. It then checks the
    ''' timestamp. A duplicate code and a stale timestamp each add their own error.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        ' Using AccountingBranchCode to test for existing codes

        ' Note this entire routine not needed. Again we should be reling on a unique constraint
        ' in SQL server. However the error detection and return needs fine tuning
        ' This is an example of re using cosde by converting a SaveRecord routine into 2 routines
        ' one for testing and the other for Saving.
        Dim filterArgs As New AccountingBranch.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .AccountingBranchCode() = AccountingBranchCode
            ' For example, a record with id 12 and code "AB" counts rows with code "AB" whose id
            ' is not 12. A new record excludes id 0.
            .Id("<>") = ID
            If RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.AccountingBranchCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If

            'Always put the concurrency test last
            If Not Me.IsTimeStampCurrent() Then
                errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

            End If

        End With

    End Sub

    ' test the concurrency value in the record to the current value stored in the database
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The test is on the constant name, which is non-empty, so the database check always runs.
        ' It filters on OldId together with the in-memory timestamp, and the base
        ' IsTimeStampCurrent overload answers from that filter.
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim currentRec As New AccountingBranch.FilterArguments
            With currentRec
                .ClearFilterParameters()
                .Id() = Me.OldId
                .ConcurTimeStamp() = Me.ConcurTimeStamp

                Return Me.IsTimeStampCurrent(currentRec)
            End With
        End If
    End Function

    ''' <summary>
    ''' An id of 0 is rejected up front. Standalone and NetClient leave the delete to the provider
    ''' and only broadcast here. For other clients the record is opened into this object; if it is
    ''' already deleted and EnforceDelete is off, the call succeeds without further work. Otherwise
    ''' DeleteRecordOK, DeleteChildren and the delete command run in that order, and then
    ''' RecordIsDeleted is set, the delete is audited and, if requested, broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim methResult As IMethodResult

        ' test for passed parameter name rather than pass null
        If value.Equals(0) Then
            methResult = New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to delete " & ClassNameAsWords & " & record where " & FieldNames.AccountingBranchId & " has not been specified.")
        Else
            Select Case Me.mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                    Dim localMethResult As New MethodResult
                    If Me.mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, localMethResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If

                        localMethResult.Result = IMethodResult.MethodResultStatus.Successful
                    Else
                        localMethResult.Result = IMethodResult.MethodResultStatus.Failed
                    End If

                    Return localMethResult

                Case Else

                    Try
                        ' OpenRecord loads the target into this object's mDataRow, replacing any
                        ' record it held before.
                        methResult = Me.OpenRecord(value)
                        ' A DeletedDate earlier than the server date means the record is already
                        ' marked deleted, so without EnforceDelete the call reports success and
                        ' changes nothing. A later DeletedDate goes on to the delete.
                        If methResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        Else
                            If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return methResult
                            Else
                                ' Passes True for ignoreWarnings, so warnings never stop the
                                ' delete here, whatever the caller passed. The caller's
                                ' ignoreWarnings goes only to DeleteChildren.
                                methResult = DeleteRecordOK(value, True)
                                If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                    Return methResult
                                Else
                                    ' First set up the child objects if any
                                    methResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                                    If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                        Return methResult
                                    Else
                                        ' Attempt to delete the Parent record
                                        Dim filterArgs As New FilterArguments
                                        With filterArgs
                                            .ClearFilterParameters()
                                            ' delete the line
                                            .Id() = CInt(value)
                                            ' The command is built by CreateDeleteDbCommand from
                                            ' the id filter and disposed as soon as it has run.
                                            Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                                                ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
                                            End Using

                                            Me.RecordIsDeleted = True

                                            Me.DeleteRecordAudit()

                                            If broadCastEvents Then
                                                ' notify parent and child windows of the successful update/insert
                                                Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                                            End If
                                        End With

                                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                                    End If
                                End If
                            End If

                        End If

                    Catch ex As Exception

                        ' SQL Server error 547 is turned into the foreign-key message built by
                        ' CreateForeignKeyConstraintErrorMessage. Any other exception becomes a
                        ' generic message with ex.Message appended.
                        If TypeOf ex Is System.Data.SqlClient.SqlException Then
                            Dim sqlEx As System.Data.SqlClient.SqlException = DirectCast(ex, System.Data.SqlClient.SqlException)
                            If sqlEx.Number = 547 Then
                                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                            End If
                        End If
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)

                    End Try

            End Select
        End If
        Return methResult

    End Function

    ''' <summary>
    ''' Starts as ValidationFailed and becomes Successful only when no error is found. For clients
    ''' other than Standalone and NetClient, products linked to this branch are counted as of
    ''' Date.Now. Any link blocks the delete: for example, 3 linked products give an error saying
    ''' the branch is assigned to 3 of them and cannot be deleted.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim methResult As New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methResult.ErrorMessage, methResult.WarningMessage, ignoreWarnings) Then
                    methResult.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    methResult.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If
                Return methResult

            Case Else


                ' Test if any other object refers to this format
                Dim strClassName As String = ClassNameAsWords

                Dim productObject As New Product(mSysArgs, Me.mDbTransaction)
                ' CInt means the value must convert to an Integer; the count uses the local clock,
                ' not the server date that DeleteRecord uses.
                Dim rowsAffected As Integer = productObject.RecordCountByAccountingBranchId(CInt(value), Date.Now)
                If rowsAffected > 0 Then
                    methResult.ErrorMessage &= strClassName & " is currently assigned to " & rowsAffected & " " & productObject.ClassNameAsWords & " record(s), cannot delete" & vbCrLf

                End If

                ' Warning has been specified so the record will not be deleted. The UI will have to set the IgnoreWarnings flag to delete
                If Len(methResult.ErrorMessage) > 0 Then
                    ' Errors are checked before ignoreWarnings, so ignoring warnings can never
                    ' override a product link.
                    Return methResult
                    ' Note hidden method of permitting one to delete despite warnings.
                ElseIf ignoreWarnings Then
                    'ignoreWarnings does not track errors and the error must exist therefore return successful

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else

                    ' No code in this branch sets WarningMessage. A result without warning text is
                    ' marked Successful and returned.
                    If Len(methResult.WarningMessage) > 0 Then
                        Return methResult
                    Else

                        methResult.Result = IMethodResult.MethodResultStatus.Successful
                        Return methResult
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' Gives the base routine a fresh AccountingBranch built from mSysArgs alone, so that object is
    ''' created without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids As Object(), broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New AccountingBranch(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new filter holds only its constructor's default DeletedDate parameter, and False is
    ''' passed for both flags.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New AccountingBranch.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' This class has no child records to remove, so it returns Successful and lets DeleteRecord go
    ''' on to the parent delete. Linked products are checked by DeleteRecordOK instead.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim methResult As IMethodResult

        Try
            methResult = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            methResult = New MethodResult("Error deleting child records for Accounting Branch", ex)
        End Try
        Return methResult

    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments

        If EnforceDelete Then
            ' Select All records for a Hard delete
            filterArgs.ClearFilterParameters()

        Else
            ' just look for records not already preoviously marked deleted for a soft delete
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Works on a separate AccountingBranch that shares the system arguments and transaction, so
    ''' this object's own row is left untouched. It opens the record, sets DeletedDate to
    ''' EmptyDateValue, saves it, and throws ApplicationException with the result's message on any
    ''' failure, then reactivates the child products.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim record As New AccountingBranch(Me.mSysArgs, Me.mDbTransaction)

        Dim methResult As IMethodResult = record.OpenRecord(value)
        If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(methResult.ErrorMessage)
        End If
        ' Taken before DeletedDate is cleared. For example, a branch deleted at 10:30 passes 10:29
        ' to ReActivateChildRecords.
        Dim previousDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
        record.DeletedDate = Constants.EmptyDateValue
        methResult = record.SaveRecord()
        If methResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            Throw New ApplicationException(methResult.ErrorMessage)
        End If
        ReActivateChildRecords(value, previousDeletedDate)

    End Sub

    ''' <summary>
    ''' Lists the products for this branch id and the given date, then calls ReActivateRecord on
    ''' each in turn. An exception from any item stops the loop, and the items already handled stay
    ''' reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' Reactivate assigned products

        Dim productObject As New Product(mSysArgs, mDbTransaction)

        For Each item In productObject.ListAsProductsByAccountingBranchId(value, originalDeletedDate)
            item.ReActivateRecord(item.ID)
        Next

    End Sub

    ''' <summary>
    ''' Uses a new FilterArguments, so the query carries the constructor's default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Function AccountingBranchs() As System.Linq.IQueryable(Of AccountingBranch)

        Return AccountingBranchs(New FilterArguments)

    End Function

    ''' <summary>
    ''' Runs OpenRecordSelect with the filter and no ORDER BY, then loads each row into its own
    ''' AccountingBranch on the same transaction. The returned IQueryable wraps an in-memory array,
    ''' so LINQ applied to it runs over the loaded objects, not against the database.
    ''' </summary>
    Private Function AccountingBranchs(filterArgs As IFilterArguments) As System.Linq.IQueryable(Of AccountingBranch)
        Dim bizObjects As New List(Of AccountingBranch)
        Dim dt As DataTable
        Dim obj As AccountingBranch

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(Me.mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            obj = New AccountingBranch(Me.mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            bizObjects.Add(obj)
        Next
        Return bizObjects.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported. It selects LIST_SQL with
    ''' LIST_SQL_ORDER_BY, so rows come back sorted by description with the three display columns.
    ''' Any other value throws SystemException. Standalone and NetClient get their table from the
    ''' provider instead.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable


        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                Dim strSqlSelect As String
                Dim strSqlOrderBy As String
                Dim strFreeFormWhere As String

                ' Check if the calling routine is actually requesting the combo dropdown list 
                ' This is a specialised request for display/manipulation of user lists by managers
                ' could be coded as a separate dataset or stored procedure. however Coded here:
                ' This property is passed in the optionalStringArgument;

                Select Case filterArgs.OptionalStringArgument
                    ' Visual Basic compares Nothing equal to an empty string, so a Nothing
                    ' OptionalStringArgument also takes this case.
                    Case ""
                        strSqlSelect = LIST_SQL
                        strSqlOrderBy = LIST_SQL_ORDER_BY
                        strFreeFormWhere = ""
                    Case Else
                        ' Throw an error since the user has requested a layout which has not been coded.
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The generated WHERE text and the empty strFreeFormWhere are passed to
                ' CreateCommand together with the select and the order-by.
                Dim FreeFormWhere As String = Data.CreateWhereFromArrayList(filterArgs)
                Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSqlSelect, FreeFormWhere, strSqlOrderBy, strFreeFormWhere)
                    datTable = ExecuteDataTable(Me.mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select


        Return datTable

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns ID, Code and Description, ordered by code and then by description. The WHERE text
    ''' comes from the filter, and when LoadOnlyProductAccounts is set, a product-account condition
    ''' is appended. Any OptionalStringArgument other than empty or Nothing throws SystemException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        ' Add the overrided function
        ' It must contain the where clause of the possible where columns, diffrent that is very straight forward
        ' Check the Division Class in Parties as the examples
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlWhere As String

        ' Check if the calling routine is actually requesting the combo dropdown list 
        ' This is a specialised request for display/manipulation of user lists by managers
        ' could be coded as a separate dataset or stored procedure. however Coded here:
        ' This property is passed in the optionalStringArgument;

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlWhere = ""
                sqlOrderBy = ""
                sqlSelect = "SELECT  [dbo].[AccountingBranch].AccountingBranchId As [ID], [dbo].[AccountingBranch].AccountingBranchCode AS [Code], [dbo].[AccountingBranch].AccountingBranchDescription AS [Description] FROM [dbo].[AccountingBranch]"
                ' Note the additional order by fields are used when this table if part of a join. The primary sort field
                '  determines the acces key used for the data.
                sqlOrderBy = " ORDER BY [dbo].[AccountingBranch].AccountingBranchCode ASC, [dbo].[AccountingBranch].AccountingBranchDescription ASC"
            Case Else
                ' Throw an error since the user has requested a layout which has not been coded.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' this version of CreateWhere includes the Tablename to allow qualified where clauses (for join code
        ' This code Returns the Where clause including any selection set (filterArgs) and delete criteria if not included in
        ' the passed filterArgs

        Dim FreeFormWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        ' The appended text begins with AND and is joined directly to whatever
        ' CreateWhereFromArrayList returned.
        If Me.LoadOnlyProductAccounts = True Then
            FreeFormWhere = FreeFormWhere + " AND [dbo].[AccountingBranch].[AccountingCodeTypeId] = 1 "
        End If

        Return Me.FetchListForComboControl(filterArgs, sqlSelect, FreeFormWhere, sqlOrderBy, sqlWhere)


    End Function

    ''' <summary>
    ''' Uniqueness within a DataTable is judged on the code alone, after the column name is mapped
    ''' through GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim fieldList As String() = New String() {FieldNames.AccountingBranchCode}
        fieldList = GetMappedFieldNames(fieldList)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldList)

    End Function

    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim sqlOrderBy As String = String.Empty
        Return FetchList(filterArgs, sqlOrderBy)

    End Function


    ''' <summary>
    ''' A missing filter becomes a fresh FilterArguments. The filter is cast to this class's
    ''' FilterArguments, so any other IFilterArguments type throws InvalidCastException. The
    ''' caller's orderBySql goes to the base FetchList together with the empty sqlOrderBy.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New FilterArguments
        End If

        ' When no id value is held, an Id > 0 condition is added. Because the getter ignores the
        ' operator, a filter already set with Id(">") = 7 reads back as 7 here, and no extra
        ' condition is added.
        If CType(filterArgs, FilterArguments).Id("=") = 0 Then
            CType(filterArgs, FilterArguments).Id(">") = 0
        End If
        'Declare sql select statements to be used for each type of fetch performed 
        ' these variables are passed ByRef 
        Dim sqlSelect As String
        Dim sqlWhere As String
        Dim sqlOrderBy As String

        ' Check if the calling routine is actually requesting the combo dropdown list 
        ' This is a specialised request for display/manipulation of user lists by managers
        ' could be coded as a separate dataset or stored procedure. however Coded here:
        ' This property is passed in the optionalStringArgument;

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The CASE expression labels AccountingCodeTypeId with the AccountingCodeTypeIndex
                ' names, 1 'Product Account' through 5 'Supplier Class', and shows anything else
                ' as 'N/A'.
                sqlSelect = "SELECT [dbo].[AccountingBranch].AccountingBranchId AS [ID], [dbo].[AccountingBranch].AccountingBranchCode AS [Code], [dbo].[AccountingBranch].AccountingBranchDescription AS [Description], [dbo].[AccountingBranch].DeletedDate AS [Deleted Date], [dbo].[AccountingBranch].ConcurTimeStamp AS [Concur Time Stamp], CASE  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 1 THEN 'Product Account'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 2 THEN 'Product Sub Account'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 3 THEN 'Facility Branch'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 4 THEN 'Customer Class'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 5 THEN 'Supplier Class'  ELSE 'N/A' END  AS [Accounting Code Type] FROM [dbo].[AccountingBranch] "
                sqlOrderBy = ""
                sqlSelect = "SELECT [dbo].[AccountingBranch].AccountingBranchId AS [ID], [dbo].[AccountingBranch].AccountingBranchCode AS [Code], [dbo].[AccountingBranch].AccountingBranchDescription AS [Description], [dbo].[AccountingBranch].DeletedDate AS [Deleted Date], [dbo].[AccountingBranch].ConcurTimeStamp AS [Concur Time Stamp], CASE  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 1 THEN 'Product Account'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 2 THEN 'Product Sub Account'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 3 THEN 'Facility Branch'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 4 THEN 'Customer Class'  WHEN [dbo].[AccountingBranch].AccountingCodeTypeId = 5 THEN 'Supplier Class'  ELSE 'N/A' END  AS [Accounting Code Type] FROM [dbo].[AccountingBranch] "
            Case Else
                ' Throw an error since the user has requested a layout which has not been coded.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' this version of CreateWhere includes the Tablename to allow qualified where clauses (for join code
        ' This code Returns the Where clause including any selection set (filterArgs) and delete criteria if not included in
        ' the passed filterArgs

        sqlWhere = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlOrderBy)

    End Function

    ''' <summary>
    ''' No fetch names are handled locally, so for clients other than Standalone and NetClient every
    ''' call throws a SystemException naming the fetch and the runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                Return Me.mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Follows the same pattern without throwing: for other clients every method name is
    ''' unsupported, so errmsg is set and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Handles a DataSet the same way as the string overload: the provider for Standalone and
    ''' NetClient, otherwise an error message and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case Me.mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.Standalone, ISystemArguments.ClientTypeIndex.NetClient
                Return Me.mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Passes Nothing as the filter to CreateCommand, unlike AccountingBranchs(), which passes a
    ''' new FilterArguments carrying the default DeletedDate parameter.
    ''' </summary>
    Public Function ListAsAccountingBranchs() As List(Of AccountingBranch)

        Return ListAsAccountingBranchs(Nothing)

    End Function

    Private Function ListAsAccountingBranchs(filterArgs As IFilterArguments) As List(Of AccountingBranch)
        Dim bizObjects As New List(Of AccountingBranch)
        Dim dt As DataTable
        Dim obj As AccountingBranch

        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Using myDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            dt = ExecuteDataTable(Me.mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            obj = New AccountingBranch(Me.mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(dr)
            bizObjects.Add(obj)
        Next
        Return bizObjects

    End Function

    ''' <summary>
    ''' These helpers do not clear the filter, so DeletedDate &gt;= value is added next to the
    ''' constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overloads Function AccountingBranchsByDeletedDate(value As Date) As System.Linq.IQueryable(Of AccountingBranch)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return AccountingBranchs(filterArgs)
    End Function

    Public Overloads Function ListAsDataTableByDeletedDate(value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Overloads Function ListAsAccountingBranchsByDeletedDate(value As Date) As List(Of AccountingBranch)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsAccountingBranchs(filterArgs)
    End Function

    Public Overloads Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region


    ''' <summary>
    ''' The parameterless overload calls no base constructor explicitly, so the base class's
    ''' parameterless constructor runs. The other overloads pass their arguments to the matching
    ''' base constructor.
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

    ' Add common code that are shared, specially between New() and AddNew(), the same for all Sub New
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ' Set the name of the derived class here
        Me.ClassNameAsWords = AccountingBranch.ClassNameToText
        ' Set to true or false on a Table by table basis in the derived class, if it has a Deleted Date field
        Me.UsesDeletedDate = True
    End Sub

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' The getter converts the row into a dictionary. The setter creates a row through NewData when
    ''' none exists, copies the dictionary in, and then rebuilds the state a load would set: OldId
    ''' from the id, mbIsNew when the id is 0, and RecordIsDeleted from DeletedDate.
    ''' </summary>
    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID

            ' For example, a dictionary with AccountingBranchId 0 makes this a new record that
            ' SaveRecord inserts, while id 12 makes the next save an update of row 12.
            mbIsNew = (CInt(mDataRow(FieldNames.Id)) = 0)

            Me.RecordIsDeleted = (Me.DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Defines the seven columns with defaults, so a new row reads cleanly: id 0, empty code and
    ''' description, DeletedDate EmptyDateValue and type 0.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable

        'columns
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.Id, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.AccountingBranchCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.AccountingBranchDescription, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            ' This column has no default, so it stays DBNull until AddNew or a load fills it,
            ' which is why its getter checks for DBNull.
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.AccountingCodeTypeId, GetType(Integer)) With {.DefaultValue = 0})

        End With
    End Sub
#Region "Specialised Data Access Methods "

    ' Create a routine to pass a datetime value. It will exclude all deleted account branches with a deleted
    ' date less that the passed value.
    ' Generally it should be called with 
    ' a valid apply udate in wihch case the table wil return all records with the a deleted date in the future 
    ' or an empty deleted date.
    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable
        ' Limited to AccountingCodeTypeIndex.ProductAccount, the same as calling
        ' FetchListForComboControlByAccountingCodeType with type 1.
        Return FetchListForComboControlByAccountingCodeType(value, AccountingCodeTypeIndex.ProductAccount)

    End Function

    Public Function FetchListForComboControlBySubAccountByDeletedDate(value As Date) As DataTable
        Return FetchListForComboControlByAccountingCodeType(value, AccountingCodeTypeIndex.ProductSubAccount)
    End Function
    ''' <summary>
    ''' Unlike the other acounting branches, FacilityBranch agruments will always be from a specific customer/branch
    ''' This routine is called from code attenpting to assotiote this branch with its unwarranted product accounts.
    ''' The link is not complete as yet.
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByFacilityBranchByDeletedDate(value As Date) As DataTable
        Return FetchListForComboControlByAccountingCodeType(value, AccountingCodeTypeIndex.FacilityBranch)
    End Function

    Public Function FetchListForComboControlByCustomerClass(value As Date) As DataTable
        Return FetchListForComboControlByAccountingCodeType(value, AccountingCodeTypeIndex.CustomerClass)
    End Function

    Public Function FetchListForComboControlBySupplierClass(value As Date) As DataTable
        Return FetchListForComboControlByAccountingCodeType(value, AccountingCodeTypeIndex.SupplierClass)
    End Function

    ''' <summary>
    ''' Keeps the constructor's default DeletedDate parameter, adds DeletedDate &gt;= value and the
    ''' type, and runs the combo query. LoadOnlyProductAccounts on this object still applies on top,
    ''' so with it set, any type other than 1 adds a second, conflicting type condition.
    ''' </summary>
    Public Function FetchListForComboControlByAccountingCodeType(value As Date, type As Integer) As DataTable

        Dim filterArgs As New FilterArguments

        filterArgs.DeletedDate(">=") = value
        filterArgs.AccountingCodeTypeId("=") = type

        Return FetchListForComboControl(filterArgs)

    End Function

#End Region

    ''' <summary>
    ''' An explicit interface implementation that forwards to ID, so the import validator reads and
    ''' writes the same id column.
    ''' </summary>
    Private Property FileImportValidator_ID As Object Implements Interfaces.IFileImportObjectValidator.ID
        Get
            Return ID
        End Get
        Set(value As Object)
            ID = value
        End Set
    End Property

    ''' <summary>
    ''' First lets ValidateObjectCode check the code against requiredField. Then the code is opened
    ''' into this object, and a failed open is thrown and caught below, so the caller gets a Failed
    ''' result that names the code. On success, the result from ValidateObjectCode is returned and
    ''' this object holds the opened branch.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String, parentCode As String, requiredField As Boolean) As IMethodResult Implements Interfaces.IFileImportObjectValidator.ValidateRecordForImport
        Try
            Dim methResult As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            ' Only ValidationFailed returns here, with its message replaced by "Accounting Branch
            ' is required". Any other status goes on to the lookup.
            If methResult.Result = IMethodResult.MethodResultStatus.ValidationFailed Then
                methResult.ErrorMessage = "Accounting Branch is required"
                Return methResult
            End If

            Dim openResult As IMethodResult = OpenRecordByAccountingBranchCode(code)
            If openResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                ' The exception carries the open result's message into the catch below, where it
                ' is folded into the returned Failed result.
                Throw New Exception(openResult.ErrorMessage)
            End If
            openResult = Nothing

            Return methResult
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, String.Format("Error opening accounting branch {0}. {1}", code, ex.Message))
        End Try
    End Function

End Class
