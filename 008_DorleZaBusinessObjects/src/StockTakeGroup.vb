' Maps one stock take group record (id, name, numeric prefix, soft-delete date, creation time and
' a concurrency timestamp) between a one-row DataTable and SQL Server. A row must be in mDataRow
' before any typed property is read. AddNew, OpenRecord, OpenRecordByStockTakeGroupPrefix or the
' RecordData setter put it there. Most list, save and delete methods check mSysArgs.ClientType
' first, then either pass the whole object to DalvaVanProvider or build SQL locally from
' FilterArguments. Locally, SaveRecord validates the fields, checks that the prefix is unique and
' the timestamp current, then runs an insert or an update whose output parameters write the id and
' new timestamp back into the row. OldId and mbIsNew carry state between calls: OldId names the
' row that updates and timestamp checks target, and mbIsNew chooses insert or update.
Option Explicit On
Option Strict On
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' Business object for one row of [dbo].[StockTakeGroup], held in mDataRow. Calls from a Client
''' or WebServer ClientType go through mSysArgs.DalvaVanProvider; any other ClientType runs SQL
''' directly through mDb inside mDbTransaction.
''' </summary>
<DataContract()>
Public Class StockTakeGroup
    Inherits BaseBusinessClass
    Implements DorleZa.Interfaces.IFileImportObjectValidator

#Region "Class Identifiers"

    Public Const DISPLAY_FIELDNAME As String = "StockTakeGroupName"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and the local delete error message quotes it
    ''' directly.
    ''' </summary>
    Public Const ClassNameToText As String = "Stock Take Group"
    Public Const TABLE_NAME As String = "[dbo].[StockTakeGroup]"
    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent returns False.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The list query has no WHERE clause; ListAsDataTable builds the where clause from the filter
    ''' arguments and passes it next to this SELECT. The name column is aliased to a readable
    ''' caption for grids.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT StockTakeGroupID, StockTakeGroupName As [Stock Take Group Name] FROM [dbo].[StockTakeGroup]"
    ''' <summary>
    ''' Starts with a space so it can follow the SELECT and where text without running into it.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY StockTakeGroupName"


#End Region


#Region "Classes and Interface Methods"

#Region "Filter Args"

    ''' <summary>
    ''' Base-class code that asks for filter arguments gets the nested type, so filters can name
    ''' this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Each property takes a comparison operator as an index (default "="). Its setter records a
    ''' filter on one column of TABLE_NAME with the matching DbType. Its getter reads the stored
    ''' value back, with a fallback when none is set. For example, .Id("&lt;&gt;") = 5 records a
    ''' StockTakeGroupID filter using the &lt;&gt; operator.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Every new instance starts with the base-class default DeletedDate parameter. Methods
            ' that want only their own condition call ClearFilterParameters before setting one.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
        ''' <summary>
        ''' The getter falls back to Nothing, which for Int32 is 0, when no Id filter has been set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "StockTakeGroupID", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "StockTakeGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the name column through DISPLAY_FIELDNAME; the fallback is the empty string.
        ''' </summary>
        Public Property StockTakeGroupName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The prefix is an integer column, so the filter value is sent as DbType.Int32.
        ''' </summary>
        Public Property StockTakeGroupPrefix(Optional ByVal arithOperator As String = "=") As Int32
            Get
                Return GetFilterValue(Of Int32)(TABLE_NAME, "StockTakeGroupPrefix", Nothing)
            End Get
            Set(ByVal value As Int32)
                SetFilter(TABLE_NAME, "StockTakeGroupPrefix", DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on DeletedDate in one call instead of two operator-indexed
        ''' assignments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to the creation time.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent uses this binary filter, together with the Id, to test whether the
        ''' stored row still carries the timestamp this object holds.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of [Byte]())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As [Byte]())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Id and StockTakeGroupId name the same column, so either constant addresses the primary key.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "StockTakeGroupID"
        Public Const StockTakeGroupId As String = "StockTakeGroupID"
        Public Const StockTakeGroupName As String = "StockTakeGroupName"
        Public Const StockTakeGroupPrefix As String = "StockTakeGroupPrefix"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' The column order matches the columns built in mDataTableInit, so a fetched row lines up
        ''' with mDataRow.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  StockTakeGroupID, StockTakeGroupName, StockTakeGroupPrefix, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[StockTakeGroup]"

        ''' <summary>
        ''' InitDataRow and GetFieldNames both rely on this list; a column added to the table needs
        ''' adding here too.
        ''' </summary>
        Public Shared Function ToArray() As String()
        Return {StockTakeGroup.FieldNames.Id, StockTakeGroup.FieldNames.StockTakeGroupName, StockTakeGroup.FieldNames.StockTakeGroupPrefix,
                StockTakeGroup.FieldNames.DeletedDate, StockTakeGroup.FieldNames.CreatedDateTime, StockTakeGroup.FieldNames.ConcurTimeStamp}
        End Function
    End Class

    ''' <summary>
    ''' Turns a reflected property into its column so filter expressions written against properties
    ''' can be translated to SQL. For example, a member named StockTakeGroupName matches
    ''' DISPLAY_FIELDNAME and returns that column. A name not listed throws NotSupportedException
    ''' instead of guessing.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim rtrn As String
        Select Case m.Name
            ' Matches the ID property declared below, not the column spelling.
            Case "ID" : rtrn = FieldNames.Id
            Case DISPLAY_FIELDNAME : rtrn = FieldNames.StockTakeGroupName
            Case "StockTakeGroupPrefix" : rtrn = FieldNames.StockTakeGroupPrefix
            Case "DeletedDate" : rtrn = FieldNames.DeletedDate
            Case "CreatedDateTime" : rtrn = FieldNames.CreatedDateTime
            Case "ConcurTimeStamp" : rtrn = FieldNames.ConcurTimeStamp

            Case Else : Throw New System.NotSupportedException(String.Concat("Using the property '", m.Name, "' in filter expressions is not supported."))
        End Select
        Return rtrn
    End Function

#End Region

#End Region


#Region "BaseBusinessClass Overrides"

    ''' <summary>
    ''' Set to True if the business class can be used via UI created by Generic Modules.  
    ''' See Generic Modules Wizard in Framework Client
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Text conversion shows the same value as UniqueDescription.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' The description is built only from the prefix, so prefix 12 gives "12" and the name is not
    ''' included.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(StockTakeGroupPrefix.ToString())
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Searches and display use the name column, while ValueMember and PrimaryKeyFieldName point to
    ''' the id.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return StockTakeGroup.DISPLAY_FIELDNAME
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

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return StockTakeGroup.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return StockTakeGroup.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property
#End Region

#Region "Properties"

    ''' <summary>
    ''' A DBNull id reads as 0, which the rest of the class treats as "not saved yet". Assigning
    ''' Nothing or DBNull stores DBNull rather than 0.
    ''' </summary>
    Public Overrides Property ID() As Object Implements DorleZa.Interfaces.IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow(StockTakeGroup.FieldNames.StockTakeGroupId)) Then
                Return 0
            Else
                Return mDataRow(StockTakeGroup.FieldNames.StockTakeGroupId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(StockTakeGroup.FieldNames.StockTakeGroupId) = System.DBNull.Value
            Else
                mDataRow(StockTakeGroup.FieldNames.StockTakeGroupId) = value
            End If
        End Set
    End Property

    <DisplayName("Name"), RadPropertyKey(StockTakeGroup.TABLE_NAME, StockTakeGroup.FieldNames.StockTakeGroupName), StringLength(50), Required(ErrorMessage:="Name is required")>
    Public Property StockTakeGroupName() As String
        Get
            ' Casts the raw column, so the row must hold a string here; the setter trims, so "
            ' Dry " is stored as "Dry" before StringLength(50) and Required are checked.
            Return CType(mDataRow(DISPLAY_FIELDNAME), String)
        End Get
        Set(value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    <DisplayName("Prefix"), RadPropertyKey(StockTakeGroup.TABLE_NAME, StockTakeGroup.FieldNames.StockTakeGroupPrefix), Required(ErrorMessage:="Prefix is required")>
    Public Property StockTakeGroupPrefix() As Int32
        Get
            ' Direct cast of the column; mDataTableInit gives it a default of 0, which
            ' ValidateRecord treats as missing.
            Return CType(mDataRow(FieldNames.StockTakeGroupPrefix), Int32)
        End Get
        Set(value As Int32)
            mDataRow(FieldNames.StockTakeGroupPrefix) = value
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey(StockTakeGroup.TABLE_NAME, StockTakeGroup.FieldNames.DeletedDate), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            ' CDate is applied to the raw value; the column default and the setter both keep it at
            ' a date, never Nothing.
            Return CDate(mDataRow(StockTakeGroup.FieldNames.DeletedDate))
        End Get
        Set(ByVal value As DateTime)
            ' Nothing for a Date is its minimum value, which is mapped to EmptyDateValue.
            ' RecordIsDeleted is then True for any other date, so assigning a real date marks the
            ' object deleted and assigning EmptyDateValue restores it.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey(StockTakeGroup.TABLE_NAME, StockTakeGroup.FieldNames.CreatedDateTime), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            ' The creation column has no default in mDataTableInit, so it stays DBNull until
            ' AddNew or a load fills it, and reads as Nothing meanwhile.
            If IsDBNull(mDataRow(StockTakeGroup.FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return CType(mDataRow(StockTakeGroup.FieldNames.CreatedDateTime), System.DateTime)
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp"), RadPropertyKey(StockTakeGroup.TABLE_NAME, StockTakeGroup.FieldNames.ConcurTimeStamp), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' DBNull means no timestamp has been read back from the database yet, as on a new
            ' record.
            If IsDBNull(mDataRow(StockTakeGroup.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow(FieldNames.ConcurTimeStamp), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property


#End Region

#Region "AddNew , Clone"

    ''' <summary>
    ''' Resets the object to an unsaved record: a fresh row from CreateDataRow, OldId 0 so no update
    ''' can target an old row, creation time from the local clock and an empty deleted date so the
    ''' record starts live.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(StockTakeGroup.FieldNames.CreatedDateTime) = Date.Now
        mDataRow(StockTakeGroup.FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every column of the current row but clears the id and OldId, so the next SaveRecord
    ''' inserts a copy as a new record.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow(StockTakeGroup.FieldNames.StockTakeGroupId) = 0
    End Sub

#End Region

#Region "Record Exists, Init"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull means no record; any other value goes through CInt, so a non-numeric value throws.
    ''' The CType picks the filter-argument overload instead of recursing into this one.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New StockTakeGroup.FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = CInt(value)
            End With
            Return RecordExists(CType(filterArgs, IFilterArguments))
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' A throwaway instance on the same transaction supplies a row holding mDataTableInit's
        ' defaults, which the base overload uses to fill the listed fields of the passed row.
        Dim defaultRow As DataRow = New StockTakeGroup(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(dataRow, defaultRow, StockTakeGroup.FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Fixes the generic id type of the base lookup to Integer for this table.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return StockTakeGroup.FieldNames.ToArray()
    End Function

#End Region

#Region "VALIDATE RECORD"

    ''' <summary>
    ''' Checks fields only, without touching the database. Because Nothing for Int32 equals 0, a
    ''' prefix of 0 is reported as missing.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(StockTakeGroupName) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Name must be specified."))
        End If
        If StockTakeGroupPrefix = Nothing Then
            errors.Add(New ValidateRecordResult(FieldNames.StockTakeGroupPrefix, "Prefix must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Counts other rows with the same prefix; any hit is an error. For example, saving a new
    ''' record (ID 0) with prefix 12 while row 3 already has prefix 12 gives a count of 1 and the
    ''' error. Its message mentions deleted records, so a soft-deleted row with the prefix can block
    ''' a save.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        Dim filterArgs As New StockTakeGroup.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .StockTakeGroupPrefix("=") = StockTakeGroupPrefix
            ' Excludes the record's own row, so re-saving an unchanged prefix does not clash with
            ' itself.
            .Id("<>") = CInt(ID)
        End With
        Dim rowCount As Integer = RecordCount(filterArgs)
        If rowCount > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.StockTakeGroupPrefix, "A record with this Prefix already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        ' The timestamp check adds its error to the same list, so SaveRecord returns every field,
        ' uniqueness and concurrency error together.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

    ''' <summary>
    ''' Compares against OldId, the id the row was loaded under, and the timestamp currently in the
    ''' row; a changed stored timestamp means someone else saved in between.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The constant is non-empty for this table, so the database check always runs here.
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim filterArgs As New StockTakeGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(OldId)
            .ConcurTimeStamp() = ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(filterArgs)
    End Function

#End Region

#Region "DELETE METHODS"

    ''' <summary>
    ''' Deletes one record by id. Client and WebServer callers go through DalvaVanProvider. Other
    ''' callers open the record, run DeleteRecordOK and DeleteChildren, execute the delete command
    ''' inside mDbTransaction, audit, and optionally broadcast. Every failure comes back as a
    ''' MethodResult rather than an exception.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals on the boxed value matches only an Int32 zero; the id is expected as an Integer.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ProgrammerError, String.Concat("Unable to delete ", ClassNameAsWords, " & record where StockTakeGroupID has not been specified."))
        End If
        Select Case mSysArgs.ClientType
            ' Client and WebServer clients never touch the database. The delete is done by the
            ' application server through DalvaVanProvider, and its message comes back in
            ' ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                ' 1. Delete the record if ok
                Dim methodResult As New MethodResult()
                ' On provider failure the method returns SystemError without broadcasting; the
                ' broadcast happens only after a successful remote delete.
                If Not mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.SystemError
                    Return methodResult
                End If
                If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Return methodResult

            Case Else
                Try
                    'Open the current dataRow for pending delete
                    Dim methodResult As IMethodResult = OpenRecord(value)

                    ' When the record opens and its DeletedDate is earlier than the server date
                    ' while EnforceDelete is False, the method reports success and skips the
                    ' checks, the child step and the delete command.
                    If methodResult.Result = IMethodResult.MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(Me.mDbTransaction) And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    End If
                    ' A failed open, such as an unknown id, is passed back as it came.
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then Return methodResult

                    ' 1. Check whether we can delete this record.
                    methodResult = DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                    ' passed, so warnings do not stop the delete here.
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodResult
                    End If

                    ' 2. Delete all the children.
                    methodResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return methodResult
                    End If


                    ' 3. Now we can delete the record.
                    Dim filterArgs As New StockTakeGroup.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id() = CInt(value)
                    End With
                    ' The base class builds the delete statement from the Id filter; it runs
                    ' inside mDbTransaction so it commits or rolls back with the caller's other
                    ' work.
                    Using myDbCmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd)
                    End Using
                    ' The flag is set before DeleteRecordAudit runs, so the audit sees the object
                    ' as deleted.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If

                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

                Catch exp As System.Exception

                    If TypeOf (exp) Is SqlClient.SqlException AndAlso CType(exp, SqlClient.SqlException).Number = 547 Then
                        ' This is "orphaned child" error. Foreign key constaint prevents 
                        ' deletion of a record with child rows.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(exp.Message), exp)
                    End If

                    ' Any other failure is wrapped with the class text and the exception, so the
                    ' caller still gets a MethodResult.
                    Return New MethodResult(String.Concat("Error Deleting '", ClassNameToText, "' Record: ", exp.Message), exp)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. Remote callers get the provider's answer, and a
    ''' refusal is returned as ProgrammerError with the provider's error and warning text. The local
    ''' branch checks no table rules. It returns an error first, then succeeds when warnings are
    ''' ignored, then returns any warning, else succeeds.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim methodResult As New MethodResult(IMethodResult.MethodResultStatus.ProgrammerError)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                'Business rules which span tables are maintained on the Application Server
                If Not mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, methodResult.ErrorMessage, methodResult.WarningMessage, ignoreWarnings) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.ProgrammerError
                    Return methodResult
                End If
                methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Return methodResult

            Case Else

                Dim classNameText As String = ClassNameAsWords

                If Len(methodResult.ErrorMessage) > 0 Then
                    'an error prevents the deletion
                    Return methodResult
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                If Len(methodResult.WarningMessage) > 0 Then
                    Return methodResult
                End If

                methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Return methodResult
        End Select
    End Function

    ''' <summary>
    ''' The base routine receives a new instance built only from mSysArgs, without this object's
    ''' transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return MyBase.DeleteRecordsByIds(New StockTakeGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter arguments are not cleared, so the constructor's default DeletedDate parameter
    ''' goes with them; False is passed for both flags.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New StockTakeGroup.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ' Deletes all child records.
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' No child tables are handled, so this step reports success.
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch exp As System.Exception
            Return New MethodResult("Error deleting child records for Stock Take Group", exp)
        End Try
    End Function

    Private Function GetDeleteFilterArguments() As StockTakeGroup.FilterArguments
        Dim filterArgs As New StockTakeGroup.FilterArguments
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        ' Loads the record into a separate instance, so this object's own row and state are not
        ' changed. A failed open or save throws ApplicationException. Because SaveRecord
        ' validates, another record that now uses the same prefix stops the reactivation.
        If StockTakeGroup.FieldNames.DeletedDate.Length <> 0 Then
            Dim instance As New StockTakeGroup(Me.mSysArgs, Me.mDbTransaction)
            Dim methodResult As IMethodResult = instance.OpenRecord(value)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New System.ApplicationException(methodResult.ErrorMessage)
            End If

            'save the original deleted date for the child record recovery
            Dim originalDeletedDate As DateTime = instance.DeletedDate.AddMinutes(-1) 'sub 1 min to avoid date time match!

            ' undelete this record
            instance.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' Saving with EmptyDateValue writes the cleared date back and, through the DeletedDate
            ' setter, resets RecordIsDeleted on the instance.
            methodResult = instance.SaveRecord()
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                Throw New System.ApplicationException(methodResult.ErrorMessage)
            End If

            ' Child recovery gets the deleted date minus one minute, taken before the date was
            ' cleared.
            ReActivateChildRecords(value, originalDeletedDate)
        End If

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "PROPERTY LOADS"

    ''' <summary>
    ''' Loads every row matching a fresh filter set, one object per row.
    ''' </summary>
    Public Function StockTakeGroups() As IQueryable(Of StockTakeGroup)
        Return Me.StockTakeGroups(New StockTakeGroup.FilterArguments)
    End Function

    'Property Load by passby value
    Private Function StockTakeGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of StockTakeGroup)
        ' Always runs SQL through mDb without checking ClientType. Each row becomes its own
        ' StockTakeGroup sharing this transaction, filled by OpenRecordByDataRow.
        Dim myObjectList As New System.Collections.Generic.List(Of StockTakeGroup)
        Dim myDataTable As DataTable
        Dim sqlClause As String = "SELECT  StockTakeGroupID, StockTakeGroupName, StockTakeGroupPrefix, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[StockTakeGroup]"
        Dim orderBySql As String = String.Empty
        Using myDbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlClause, orderBySql)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCmd)
        End Using
        Dim item As StockTakeGroup
        For Each row As DataRow In myDataTable.Rows
            item = New StockTakeGroup(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(row)
            myObjectList.Add(item)
        Next
        ' AsQueryable over an array means any later LINQ filter runs in memory on the loaded
        ' objects, not in SQL.
        Return myObjectList.ToArray().AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return Me.ListAsDataTable(New StockTakeGroup.FilterArguments)
    End Function

#Region " Fetch List Methods "

    ''' <summary>
    ''' Remote callers get the provider's table. Locally only an empty OptionalStringArgument is
    ''' accepted; any other value throws before SQL is built.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSQL As String
                Dim orderBySql As String
                Dim groupBySql As String
                Dim whereClause As String

                Select Case filterArgs.OptionalStringArgument

                    Case ""
                        'Enter normal behaviour here if a list method is required under normal circumstances
                        selectSQL = StockTakeGroup.LIST_SQL
                        orderBySql = StockTakeGroup.LIST_SQL_ORDER_BY
                        groupBySql = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                ' The where clause is built from the filter arguments and passed alongside the
                ' fixed SELECT and ORDER BY.
                whereClause = Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, selectSQL, whereClause, orderBySql, groupBySql)
                    Return Data.ExecuteDataTable(mSysArgs, Me.mDbTransaction, cmd)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return Me.FetchListForComboControl(New StockTakeGroup.FilterArguments)
    End Function

#Region "FetchList method"

    ''' <summary>
    ''' Tests prefix uniqueness among the rows of an in-memory table instead of the database;
    ''' GetMappedFieldNames turns the column name into whatever the table uses.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim Fields() As String = {StockTakeGroup.FieldNames.StockTakeGroupPrefix}
        Fields = GetMappedFieldNames(Fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, Fields)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter becomes a fresh FilterArguments, so the caller still gets a list. Only an
    ''' empty OptionalStringArgument is supported; its SELECT aliases each column to a caption such
    ''' as [Prefix] or [Deleted Date].
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New StockTakeGroup.FilterArguments
        End If

        Dim selectSQL As String
        Dim whereClause As String
        Dim groupBySql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                'Enter normal behaviour here if a list method is required under normal circumstances
                selectSQL = "SELECT [dbo].[StockTakeGroup].StockTakeGroupID AS [ID], [dbo].[StockTakeGroup].StockTakeGroupName AS [Name], [dbo].[StockTakeGroup].StockTakeGroupPrefix AS [Prefix], [dbo].[StockTakeGroup].DeletedDate AS [Deleted Date], [dbo].[StockTakeGroup].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[StockTakeGroup] "
                groupBySql = ""
            Case Else

                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereClause = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the query with the caller's ORDER BY text, which is empty when
        ' the one-argument overload is used.
        Return FetchList(filterArgs, selectSQL, whereClause, orderBySql, groupBySql)

    End Function

    ''' <summary>
    ''' Remote callers are served by the provider; locally no fetch names are defined, so every name
    ''' throws SystemException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Locally no operation names are defined, so every call returns False with errmsg naming the
    ''' method and this type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

    ''' <summary>
    ''' DataSet form of the same routing; locally every name fails with errMsg set.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select

    End Function

#End Region

    ''' <summary>
    ''' Passes Nothing as the filter, leaving Data.CreateCommand to run the plain SELECT.
    ''' </summary>
    Public Function ListAsStockTakeGroups() As System.Collections.Generic.List(Of StockTakeGroup)
        Return Me.ListAsStockTakeGroups(Nothing)
    End Function

    'Property Load using pass by value
    Private Function ListAsStockTakeGroups(ByVal filterArgs As IFilterArguments) As System.Collections.Generic.List(Of StockTakeGroup)

        ' Same row-to-object loading as StockTakeGroups but returns a List, and like it always
        ' runs SQL locally.
        Dim myObjectList As New System.Collections.Generic.List(Of StockTakeGroup)
        Dim myDataTable As DataTable
        Dim sqlClause As String = "SELECT  StockTakeGroupID, StockTakeGroupName, StockTakeGroupPrefix, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[StockTakeGroup]"
        Dim orderBySql As String = String.Empty

        Using myDbCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlClause, orderBySql)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCmd)
        End Using

        Dim item As StockTakeGroup
        For Each row As DataRow In myDataTable.Rows
            item = New StockTakeGroup(Me.mSysArgs, Me.mDbTransaction)
            item.OpenRecordByDataRow(row)
            myObjectList.Add(item)
        Next

        Return myObjectList

    End Function

#End Region

#End Region

#Region " Custom Property and List Loads"

    ''' <summary>
    ''' These by-date helpers filter DeletedDate &gt;= value without calling ClearFilterParameters,
    ''' so the constructor's default DeletedDate parameter stays in the set.
    ''' </summary>
    Public Function StockTakeGroupsByDeletedDate(ByVal value As Date) As IQueryable(Of DorleZa.BusinessObjects.StockTakeGroup)
        Dim filterArgs As New StockTakeGroup.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.StockTakeGroups(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New StockTakeGroup.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsStockTakeGroupsByDeletedDate(ByVal value As Date) As List(Of DorleZa.BusinessObjects.StockTakeGroup)
        Dim filterArgs As New StockTakeGroup.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.ListAsStockTakeGroups(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As System.Data.DataTable
        Dim filterArgs As New StockTakeGroup.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same &gt;= filter, without loading rows.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Int32
        Dim filterArgs As New StockTakeGroup.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#Region "NEW"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(ByVal transaction As DBTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DBTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs after the base setup; ClassNameAsWords feeds delete messages, and UsesDeletedDate marks
    ''' this table as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DBTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = StockTakeGroup.ClassNameToText
        UsesDeletedDate = True
    End Sub


#End Region

#Region "OPEN AND RELATED METHODS"

    Public Overrides Function GetOpenRecordSelect() As String
        Return StockTakeGroup.FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' CType turns Nothing into 0, so a missing id is refused like 0; a value that cannot convert
    ''' to Int32 throws instead.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filterArgs As StockTakeGroup.FilterArguments
        If CType(value, Int32) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ProgrammerError, "Unable to open record where Id has not been specified.")
        End If
        filterArgs = New StockTakeGroup.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Locally, ValidateRecordUsingDatabase refuses a second row with the same prefix, so the
    ''' prefix normally identifies one record. The import validator relies on this lookup.
    ''' </summary>
    Public Function OpenRecordByStockTakeGroupPrefix(ByVal stockTakeGroupPrefix As Int32) As IMethodResult
        Dim filterArgs As New StockTakeGroup.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .StockTakeGroupPrefix("=") = stockTakeGroupPrefix
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Existence test by prefix alone, with the filter list cleared first.
    ''' </summary>
    Public Function RecordExistsForStockTakeGroupPrefix(ByVal stockTakeGroupPrefix As Int32) As Boolean
        Dim filterArgs As New StockTakeGroup.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .StockTakeGroupPrefix("=") = stockTakeGroupPrefix
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region "SAVE AND RELATED METHODS"

#Region "Save Record"

    Public Overloads Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the row. Remote callers hand it to the provider. Locally the steps are: validate, skip
    ''' unchanged rows, run the insert or update, copy back the id and timestamp, audit, accept
    ''' changes, broadcast, then mark the object as saved.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim myEvent As IObjectEvents.zalbeRexAction
        Dim methodResult As IMethodResult = New MethodResult

        'Get the event to be broadcast.
        If mbIsNew Then
            myEvent = IObjectEvents.zalbeRexAction.Insert
        Else
            myEvent = IObjectEvents.zalbeRexAction.Update
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                Dim methodResult2 As New MethodResult
                ' On provider failure the error text is returned as SystemError and no event is
                ' broadcast.
                If Not mSysArgs.DalvaVanProvider.SaveRecordData(Me, methodResult2.ErrorMessage) Then
                    methodResult2.Result = IMethodResult.MethodResultStatus.SystemError
                    Return methodResult2
                End If
                If broadCastEvents Then Broadcast(myEvent, ID)
                methodResult2.Result = IMethodResult.MethodResultStatus.Successful
                Return methodResult2
            Case Else
                ' Reset on each call and set True only when the update matches no row.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                End If

                ' A valid row with no changes returns success without any SQL.
                If Not HasChanges() Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If

                Try
                    Dim myDbCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' The update's WHERE needs both the id and the old timestamp, so 0 rows means
                    ' the record was changed or removed since it was loaded.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCmd) = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    If mbIsNew Then
                        ' Only an insert needs the new id; an update already has it.
                        mDataRow(FieldNames.StockTakeGroupId) = CType(mDb.GetParameterValue(myDbCmd, "ReturnId"), System.Int32)
                    End If
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        ' Both commands return the row's current timestamp, so the next save
                        ' compares against the value just written.
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCmd, "ConcurTimeStamp")
                    End If

                    SaveRecordAudit(myEvent)


                    ' The audit runs first, while the DataRow still holds its original values;
                    ' AcceptChanges then makes the saved values the originals.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then Broadcast(myEvent, ID)

                    ' Record has been saved so we can't save it as a new object again
                    OldId = ID
                    ' OldId now holds the saved id, which CreateUpdateDbCommand uses as @WhereId
                    ' and IsTimeStampCurrent as its id filter.
                    mbIsNew = False

                    methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Catch exp As System.Exception
                    ' mbIsNew and OldId stay as they were, so a retry after an error repeats the
                    ' same insert or update.
                    methodResult = New Torvovia.Core.MethodResult(("Error Saving Stock Take Group"), exp)
                End Try
                Return methodResult
        End Select

    End Function

#End Region

#Region "Save Checked List Data"

    ''' <summary>
    ''' Used in the creation of many-many arrangements
    ''' </summary>
    ''' <param name="datObject">The data object that contains the tablename and primary key field names</param>
    ''' <param name="parentObjectTypeName">The parent object to delete records against.  Is null if not used</param>
    ''' <param name="parentId">Optional parentId</param>
    ''' <param name="checkedValues">array of Id's for records being commited</param>
    ''' <param name="unCheckedValues">array of Id's for records being Deleted</param>
    ''' <param name="optionalArgument">Optional argument to be passed if the second. Third etc pair of primary key field names is specified</param>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object,
    ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Remote callers pass the checked and unchecked arrays to the provider unchanged; a
        ' refusal returns SystemError.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Client, ISystemArguments.ClientTypeIndex.WebServer
                Dim methodResult As New MethodResult
                If Not mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName,
                                                                    parentId, checkedValues, unCheckedValues, optionalArgument,
                                                                    methodResult.ErrorMessage) Then
                    methodResult.Result = IMethodResult.MethodResultStatus.SystemError
                    Return methodResult
                End If
                methodResult.Result = IMethodResult.MethodResultStatus.Successful
                Return methodResult

            Case Else
                Dim val As Integer

                ' Add checked ones.
                Dim filterArgs As StockTakeGroup.FilterArguments
                parentId = CInt(parentId)
                filterArgs = New StockTakeGroup.FilterArguments
                With filterArgs
                    ' For each checked id with no row, a new record is created through AddNew and
                    ' saved without broadcasting; the first failure returns at once and the rest
                    ' are skipped.
                    For row As Integer = 0 To checkedValues.Length - 1
                        val = CInt(checkedValues(row))
                        .ClearFilterParameters()
                        .Id() = val
                        If Not RecordExists(filterArgs) Then

                            'Add the new record
                            AddNew()
                            Dim mResult As IMethodResult = SaveRecord(False)

                            ' Bring out all errors immediately. No point carrying on this savecheckedlistdata if there is an error.
                            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mResult
                            End If
                        End If
                        'otherwise the entity already exists then no further action is required
                    Next
                End With

                ' Delete unchecked ones.
                With filterArgs
                    ' For each unchecked id that exists, the record is removed through
                    ' DeleteRecordsByFilterArguments, and the first failure stops the loop.
                    For row As Integer = 0 To unCheckedValues.Length - 1
                        val = CInt(unCheckedValues(row))
                        .ClearFilterParameters()
                        .Id("=") = val
                        'check whether the entity exists
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the method returns,
                            ' which changes how later DeleteRecord calls behave.
                            EnforceDelete = True  'removes all records

                            Dim mResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True) 'Delete the instances
                            ' Bring out all errors immediately. No point carrying on this savecheckedlistdata if there is an error.
                            If mResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                Return mResult
                            End If
                        End If
                    Next
                End With
                filterArgs = Nothing
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End Select

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Insert or update is chosen from mbIsNew, while bIsInsert only controls the timestamp
    ''' parameter's direction; SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCmd As DbCommand
        If mbIsNew Then
            myDbCmd = CreateInsertDbCommand(myDb)
        Else
            myDbCmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCmd, bIsInsert)
        Return myDbCmd
    End Function

    ''' <summary>
    ''' The insert names only the name, prefix and deleted date; the creation time and timestamp are
    ''' not supplied by this code.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sb As New System.Text.StringBuilder

        sb.Append("INSERT INTO [dbo].[StockTakeGroup](")
        sb.Append(StockTakeGroup.DISPLAY_FIELDNAME)
        sb.Append(", StockTakeGroupPrefix")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        sb.Append(" @StockTakeGroupName")
        sb.Append(", @StockTakeGroupPrefix")
        sb.Append(", @DeletedDate")
        ' In the same batch, SCOPE_IDENTITY returns the id created by this insert, and the new
        ' row's timestamp is read into the @ReturnId and @ConcurTimeStamp outputs.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[StockTakeGroup] WHERE StockTakeGroupID= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class; the parameters it names
    ''' are added by SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sb As New System.Text.StringBuilder
        Dim result As DbCommand
        sb.Append("UPDATE [dbo].[StockTakeGroup] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Matching on the timestamp as well as the id makes a concurrent edit update no row, which
        ' SaveRecord reports as a concurrency error.
        sb.Append(" WHERE StockTakeGroupID = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[StockTakeGroup] WHERE StockTakeGroupID=@WhereId")
        result = myDb.GetSqlStringCommand(sb.ToString)

        ' The WHERE uses OldId, the id the row was loaded under, not the current ID column value.
        myDb.AddInParameter(result, "WhereId", DbType.Int32, OldId)
        Return result
    End Function

    ''' <summary>
    ''' Parameter names match the @ placeholders in both commands because they reuse the column
    ''' constants.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, StockTakeGroupName)
        myDb.AddInParameter(myDbCommand, FieldNames.StockTakeGroupPrefix, DbType.Int32, StockTakeGroupPrefix)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        Dim myParm As SqlClient.SqlParameter
        ' For an insert the timestamp is output only; for an update it carries the stored
        ' timestamp into the WHERE and returns the new one.
        myParm = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            myParm.Direction = ParameterDirection.Output
        Else
            myParm.Direction = ParameterDirection.InputOutput
            myParm.Value = Me.ConcurTimeStamp
        End If
        ' Both commands set @ReturnId; SaveRecord reads it only after an insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

    ''' <summary>
    ''' Builds the one-row schema with defaults: id 0, empty name, prefix 0 and an empty deleted
    ''' date. The creation time has no default. Any column added here also needs adding to
    ''' FieldNames, OpenRecordSelect and ToArray.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim column As DataColumn
            column = New DataColumn(FieldNames.StockTakeGroupId, GetType(Int32))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn(FieldNames.StockTakeGroupPrefix, GetType(Int32))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn(FieldNames.DeletedDate, GetType(DateTime))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(DateTime))
            .Columns.Add(column)
            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' The getter turns the row into a dictionary for transport; the setter fills the row and
    ''' rebuilds the state that a load would set.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' For example, a dictionary with StockTakeGroupID 7 sets OldId to 7 and mbIsNew to
            ' False, so the next save updates row 7; an id of 0 makes the next save an insert.
            mbIsNew = CInt(mDataRow(FieldNames.StockTakeGroupId)) = 0
            RecordIsDeleted = DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue
        End Set
    End Property

    ''' <summary>
    ''' Produces an id and label pair for combo boxes, sorted by prefix. Only an empty
    ''' OptionalStringArgument is accepted; anything else throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim selectSQL As String
        Dim whereClause As String
        Dim groupBySql As String
        Dim orderBySql As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                'Enter normal behaviour here if a combolist is requried under normal circumstances
                groupBySql = ""
                orderBySql = ""
                ' The label joins the prefix and name, so prefix 12 with name "Dry" shows as "12 -
                ' Dry".
                selectSQL = "SELECT  dbo.[StockTakeGroup].StockTakeGroupID AS [ID], cast(dbo.[StockTakeGroup].StockTakeGroupPrefix as Varchar) + ' - ' +  dbo.[StockTakeGroup].StockTakeGroupName AS [Name] FROM dbo.[StockTakeGroup]"
                orderBySql = " ORDER BY dbo.[StockTakeGroup].StockTakeGroupPrefix ASC"
            Case Else

                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereClause = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSQL, whereClause, orderBySql, groupBySql)
    End Function

    ''' <summary>
    ''' An empty code passes without a lookup. Otherwise the code is read as a prefix and opened,
    ''' which loads the match into this instance. A non-numeric code or an unknown prefix returns
    ''' SystemError naming the code.
    ''' </summary>
    Public Overloads Function ValidateRecordForImport(ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult Implements DorleZa.Interfaces.IFileImportObjectValidator.ValidateRecordForImport

        Try


            If String.IsNullOrEmpty(code) = False Then
                ' CInt throws for non-numeric text; the Catch turns that into the same error
                ' result as a failed lookup.
                Dim res As IMethodResult = OpenRecordByStockTakeGroupPrefix(CInt(code))
                If res.Result <> IMethodResult.MethodResultStatus.Successful Then
                    Throw New Exception(res.ErrorMessage)
                End If
                res = Nothing
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.SystemError, String.Format("Error opening stock take group {0}. {1}", code, ex.Message))
        End Try
    End Function

End Class
