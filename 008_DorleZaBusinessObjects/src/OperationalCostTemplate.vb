' Loads, edits, validates, saves, deletes, reactivates and lists rows of the
' [dbo].[OperationalCostTemplate] table, holding one record at a time in mDataRow, whose columns
' and defaults come from mDataTableInit. Most data operations first check mSysArgs.ClientType, and
' for the two library client types they hand the whole call to the provider on mSysArgs; otherwise
' they build SQL from a FilterArguments instance and run it on mDb inside mDbTransaction. Saving
' runs field validation, a duplicate-code check and a concurrency-timestamp check before an INSERT
' or UPDATE whose output parameters write the new id and timestamp back into the row. Deletion is
' refused while OperationalCostTemplateLine rows still count against the template, and
' reactivation clears the deleted date and then reactivates the template's lines. The
' ICharacteristicParent members let characteristic code open templates, list them by id and read
' their characteristic values.
Option Strict On
Option Explicit On

Imports System.Linq
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports DorleZa.Interfaces

''' <summary>
''' The class is marked for data-contract serialization, but none of its members carry DataMember
''' attributes here; record values travel through RecordData or the DataRow instead.
''' </summary>
<DataContract()> _
Public Class OperationalCostTemplate
    Inherits BaseBusinessClass
    Implements ICharacteristicParent

    ''' <summary>
    ''' Column that list and combo queries show as the description; also the parameter name used for
    ''' the description when the save command is built.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "OperationalCostTemplateDescription"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon, so it appears inside user-facing error messages
    ''' such as the delete-blocked and open-failed texts.
    ''' </summary>
    Public Const ClassNameToText As String = "Operational Cost Template"
    ''' <summary>
    ''' Table name that every filter parameter is keyed on and that RadPropertyKey attributes point
    ''' at; it must match the FROM clauses written out in the SQL strings below.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[OperationalCostTemplate]"

    ''' <summary>
    ''' Public flag that no code in this class reads; the duplicate-code check in
    ''' ValidateRecordUsingDatabase runs regardless of its value.
    ''' </summary>
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added as the ConcurTimeStamp validation error when IsTimeStampCurrent finds the stored
    ''' timestamp no longer matches this object's.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Column aliases with spaces become the DataTable column captions that ListAsDataTable
    ''' returns; the id column keeps its raw name so it can serve as a key.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT OperationalCostTemplateId, OperationalCostTemplateCode As [Operational Cost Template Code], OperationalCostTemplateDescription As [Operational Cost Template Description] FROM [dbo].[OperationalCostTemplate]"
    ''' <summary>
    ''' Appended only by ListAsDataTable, giving description order; the combo and FetchList queries
    ''' carry their own ORDER BY clauses.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY OperationalCostTemplateDescription"

#Region " FilterArguments "

    ''' <summary>
    ''' Lets base-class code that only knows IFilterArguments create the typed filter that knows
    ''' this table's columns.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Typed filter for this table: each property stores one column condition through the base
    ''' class, and the optional arithOperator index picks the comparison, for example Id("&lt;&gt;")
    ''' = 5 means OperationalCostTemplateId &lt;&gt; 5.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            ' Adds the base class's default condition on DeletedDate as soon as the filter is
            ' built; callers that call ClearFilterParameters afterwards start again from an empty
            ' set of conditions.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub


        ''' <summary>
        ''' Getter returns 0 when no id condition has been set, so 0 cannot be told apart from an
        ''' explicit filter on id 0.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OperationalCostTemplateId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OperationalCostTemplateId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' String filters are sent as DbType.AnsiString, matching a non-Unicode column, whereas the
        ''' save command sends the same values as DbType.String.
        ''' </summary>
        Public Property OperationalCostTemplateCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OperationalCostTemplateCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "OperationalCostTemplateCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column key, so renaming that constant changes both this
        ''' filter and the list queries together.
        ''' </summary>
        Public Property OperationalCostTemplateDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A Date getter with no condition set returns Nothing, which in Visual Basic is
        ''' Date.MinValue, not a null.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a between-style condition on DeletedDate through the base class's SetDateRange, so
        ''' both bounds are given in one call instead of two operator-indexed assignments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter used by IsTimeStampCurrent to match a row by id and its exact rowversion
        ''' bytes.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter on AddZeroQuantityCosts; the getter returns False when no condition has
        ''' been set.
        ''' </summary>
        Public Property AddZeroQuantityCosts(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "AddZeroQuantityCosts", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "AddZeroQuantityCosts", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Raw column names used for parameters, DataRow indexing, field mapping and the full-record
    ''' SELECT; Id and OperationalCostTemplateId are the same column under two names.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "OperationalCostTemplateId"
        Public Const OperationalCostTemplateId As String = "OperationalCostTemplateId"
        Public Const OperationalCostTemplateCode As String = "OperationalCostTemplateCode"
        Public Const OperationalCostTemplateDescription As String = "OperationalCostTemplateDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const AddZeroQuantityCosts As String = "AddZeroQuantityCosts"

        ''' <summary>
        ''' Selects all seven columns in the order FieldNames.ToArray lists them; this is the text
        ''' that GetOpenRecordSelect hands to the base open logic and that the business-object list
        ''' methods run.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
            " OperationalCostTemplateId, OperationalCostTemplateCode, OperationalCostTemplateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, AddZeroQuantityCosts" & _
            " FROM [dbo].[OperationalCostTemplate]"

        ''' <summary>
        ''' Returns a new array on each call; GetFieldNames and InitDataRow both rely on it naming
        ''' every column built in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {OperationalCostTemplateId, OperationalCostTemplateCode, OperationalCostTemplateDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp, AddZeroQuantityCosts}

        End Function

    End Class


#End Region

#Region " Properties "

    ''' <summary>
    ''' Maps a property used in a filter expression to its column, so expressions over this class
    ''' can be turned into SQL conditions; the key for the id property is matched as "ID", and any
    ''' property not listed throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.OperationalCostTemplateId
            Case "OperationalCostTemplateCode"
                Return FieldNames.OperationalCostTemplateCode
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "AddZeroQuantityCosts"
                Return FieldNames.AddZeroQuantityCosts
            Case Else
                ' Properties such as OperationalCostTemplateLines and GenericUIEnabled fall
                ' through to here, so adding a filterable column needs a new Case as well as a
                ' FieldNames constant.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Always False, which stops the framework's generic editing UI from being offered for this
    ''' class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property


    ''' <summary>
    ''' Makes the object show its code wherever it is turned into text, for example in bound lists
    ''' or debug output.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds its text through a StringBuilder, but the only value appended is the template code,
    ''' so the result equals OperationalCostTemplateCode as stored, already trimmed by its setter.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder

            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(OperationalCostTemplateCode)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Searches and look-ups go by the code column, which ValidateRecordUsingDatabase keeps unique
    ''' across records.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return FieldNames.OperationalCostTemplateCode
        End Get
    End Property


    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.OperationalCostTemplateId
        End Get
    End Property

    ''' <summary>
    ''' Bound controls take the id column as the selected value and show the description column
    ''' (DisplayMember) as text.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.OperationalCostTemplateId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            Return OperationalCostTemplate.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Overrides only to return the base value unchanged; no extra update tracking happens here.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returned as Object; callers convert with CInt. A DBNull id reads as 0, and a new or cloned
    ''' row holds 0, which is the value RecordData and OpenRecord treat as having no record.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("OperationalCostTemplateId")) Then
                Return 0
            Else
                Return mDataRow("OperationalCostTemplateId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then turns back into
            ' 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("OperationalCostTemplateId") = DBNull.Value
            Else
                mDataRow("OperationalCostTemplateId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes give the editor caption, the table and column key, a 50-character limit and
    ''' the required-field message; ValidateRecord repeats the required check in code for the save
    ''' path.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, "OperationalCostTemplateCode")>
    <DataAnnotations.StringLength(50)>
    <DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property OperationalCostTemplateCode() As String
        Get
            ' CStr of a DBNull throws, so this relies on the column default of an empty string set
            ' in mDataTableInit.
            Return CStr(mDataRow("OperationalCostTemplateCode"))
        End Get
        Set(ByVal Value As String)
            ' Values are trimmed before storage, so "  A1 " is stored as "A1", and the
            ' duplicate-code check compares the trimmed text; Visual Basic's Trim returns an empty
            ' string for Nothing.
            mDataRow("OperationalCostTemplateCode") = Trim(Value)
        End Set
    End Property

    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <DataAnnotations.StringLength(50)>
    <DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property OperationalCostTemplateDescription() As String
        Get
            Return CStr(mDataRow(DISPLAY_FIELDNAME))
        End Get
        Set(ByVal Value As String)
            ' Trimmed like the code, so a description made only of spaces becomes empty and fails
            ' ValidateRecord.
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Holds Constants.EmptyDateValue while the record is active; any other value marks the record
    ''' deleted, as the setter and the RecordData setter both decide.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(ByVal Value As Date)
            ' A Date equal to Nothing (Date.MinValue) is replaced by the empty-date constant so
            ' the column never holds the minimum date.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            ' Keeps RecordIsDeleted in step with the column: setting EmptyDateValue marks the
            ' record active, which is how ReActivateRecord undeletes.
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only: the INSERT and UPDATE commands do not write this column, so its stored value
    ''' comes from the database side, while a new unsaved row carries the local time set in AddNew.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' The column has no default in mDataTableInit, so a row that never received a value
            ' reads as Nothing rather than throwing on CDate.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Database rowversion bytes used for optimistic concurrency; the UPDATE matches on them, and
    ''' after every save they are replaced with the value read back from the database.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            ' Storing Nothing in the DataRow is accepted here; the getter maps DBNull back to
            ' Nothing.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    <DisplayName("Add Zero Quantity Costs")>
    <RadPropertyKey(TABLE_NAME, "AddZeroQuantityCosts")>
    <DataAnnotations.UIHint("CheckBox")>
    Public Property AddZeroQuantityCosts() As Boolean
        Get
            ' Relies on the column default of False set in mDataTableInit so a new row never holds
            ' DBNull here.
            Return CBool(mDataRow("AddZeroQuantityCosts"))
        End Get
        Set(ByVal Value As Boolean)
            mDataRow("AddZeroQuantityCosts") = Value
        End Set
    End Property

    ''' <summary>
    ''' Every read builds a new line object and runs a fresh query. Callers that loop over the lines
    ''' should hold on to the list. The lines listed are those with the template's own deleted date (the lookup
    ''' matches it exactly), so a template in use lists its lines in use.
    ''' </summary>
    Public ReadOnly Property OperationalCostTemplateLines As List(Of OperationalCostTemplateLine)
        Get
            ' The line object is given this template's mSysArgs and transaction, so the query sees
            ' uncommitted changes made inside the same transaction.
            Dim line As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
            ' For a new template ID is 0, so the query asks for lines of template 0.
            Return line.ListAsOperationalCostTemplateLinesByOperationalCostTemplateId(CInt(ID), DeletedDate)
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank record: it flags the object as new so SaveRecord inserts, resets OldId, and
    ''' replaces mDataRow with a fresh row carrying the column defaults.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        ' The previous mDataRow is replaced, so values loaded earlier are dropped, not copied into
        ' the new row.
        mDataRow = CreateDataRow()
        'Defaults
        mDataRow("CreatedDateTime") = Date.Now
        ' Sets the active marker explicitly, which also matches the column default.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy by zeroing the id while keeping every other
    ''' value. Because OldId is 0, the duplicate-code check's Id &lt;&gt; 0 condition no longer
    ''' excludes the source row, so saving the copy unchanged reports that the code already exists.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("OperationalCostTemplateId") = 0
    End Sub

#End Region

#Region " Data Operations "

    ''' <summary>
    ''' Overrides only to call the base version; the filter passed in decides which rows count.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' A DBNull value is treated as no record, and no query runs; any other value must convert with
    ''' CInt or this throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            ' Builds a filter with only the id condition and reuses the filter overload above.
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .[Id] = CInt(value)
            End With
            Return RecordExists(args)
        End If
    End Function

    ''' <summary>
    ''' Refills the caller's row from a blank row made by a new instance, so every column listed by
    ''' FieldNames.ToArray takes its default from mDataTableInit.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim dr As DataRow = New OperationalCostTemplate(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, dr, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Looks up the integer id for a code through the base class, matching on FindMember, which is
    ''' the code column.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

#Region " Open Record "

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Opens one record by id through OpenRecordByFilterArguments, whose base version loads the
    ''' matching row into mDataRow.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(value) = Nothing compares with 0, so an id of 0 returns a Failed result before any
        ' query; a value that cannot convert to Integer throws instead.
        If CInt(value) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        End If

        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .[Id] = CInt(value)
        End With
        Return OpenRecordByFilterArguments(args)

    End Function


    ''' <summary>
    ''' Overrides only to call the base version, which runs the full-record select with the given
    ''' filter.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code instead of id; since codes are kept unique, at most one active match is
    ''' expected.
    ''' </summary>
    Public Function OpenRecordByOperationalCostTemplateCode(ByVal operationalCostTemplateCode As String) As IMethodResult
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OperationalCostTemplateCode = operationalCostTemplateCode
        End With
        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Checks for a row with this exact code using the same filter shape as
    ''' OpenRecordByOperationalCostTemplateCode.
    ''' </summary>
    Public Function RecordExistsForOperationalCostTemplateCode(ByVal operationalCostTemplateCode As String) As Boolean
        Dim args As New FilterArguments
        With args
            .ClearFilterParameters()
            .OperationalCostTemplateCode = operationalCostTemplateCode
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Parameterless save that goes through the base class, which can route to the overload below
    ''' with its own broadcast choice.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Returns a MethodResult: validation errors, a concurrency failure, success, or an error
    ''' holding the caught exception. broadCastEvents decides whether other parts of the application
    ''' are told about the insert or update.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim result As New MethodResult
        Dim zalberexAction As IObjectEvents.zalbeRexAction
        ' The action is fixed before saving, because mbIsNew is set to False once the insert has
        ' succeeded.
        If mbIsNew Then
            zalberexAction = IObjectEvents.zalbeRexAction.INSERT
        Else
            zalberexAction = IObjectEvents.zalbeRexAction.UPDATE
        End If

        ' For the two library client types the provider on mSysArgs does the whole save, and none
        ' of the local validation, SQL or auditing below runs.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                Dim result2 As New MethodResult
                ' The provider writes any failure text straight into result2.ErrorMessage, which
                ' is passed by reference.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(zalberexAction, ID)
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result2
        End Select

        ' Reset before each attempt; only a concurrency failure below sets it back to True,
        ' telling the caller to reload the record.
        ReOpenRequired = False

        ' Field checks run first and the database checks then add to the same list, so the caller
        ' receives every problem at once.
        Dim list As List(Of IValidateRecordResult) = ValidateRecord()
        ValidateRecordUsingDatabase(list)

        ' Any error stops the save, and the errors are returned in the result without touching the
        ' database.
        If (list.Count > 0) Then
            Return New MethodResult(list)
        End If

        ' Skips writing when nothing changed, which also skips the audit, the broadcast and the
        ' OldId update.
        If Not HasChanges() Then
            'there are no changes so don't write record but return success
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

        Try
            ' SaveRecordDbCommandCreate chooses INSERT or UPDATE from mbIsNew and adds the shared
            ' parameters.
            Dim sqlCmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Zero rows means the UPDATE's WHERE clause found no row with the old id and the
            ' expected timestamp, so another user changed or removed it after it was loaded.
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd) = 0 Then
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyFailure)
            End If
            ' Only inserts read the identity back; for updates ReturnId just echoes @WhereId, so
            ' the existing id is kept.
            If mbIsNew Then mDataRow("OperationalCostTemplateId") = CInt(mDb.GetParameterValue(sqlCmd, "ReturnId"))
            ' The database changes the rowversion on every write, so the new value must be stored
            ' or the next update would fail its timestamp match; the condition on a literal string
            ' is always true.
            If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCmd, "ConcurTimeStamp")

            ' Audits with the action chosen above before AcceptChanges clears the row's pending
            ' changes.
            SaveRecordAudit(zalberexAction)
            ' AcceptChanges marks the row unchanged, so a second SaveRecord with no edits takes
            ' the no-changes path.
            mDataRow.AcceptChanges()

            ' Broadcast happens only after the write succeeds, so listeners never hear of a save
            ' that failed.
            If broadCastEvents Then Broadcast(zalberexAction, ID)

            'set old_id = id
            OldId = ID

            ' From here on the object is an existing record, so the next save builds an UPDATE
            ' keyed on OldId.
            mbIsNew = False
            result.Result = IMethodResult.MethodResultStatus.Successful
        Catch ex As Exception
            ' The exception is wrapped in the result, not rethrown, and mbIsNew is left unchanged,
            ' so a failed insert can be retried as an insert.
            result = New MethodResult("Error Saving Operational Cost Template", ex)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Saves checkbox-list selections, either through the provider for the two library client types
    ''' or locally by creating and deleting template records.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        ' Provider path for the library client types; the local loops below are skipped.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                Dim result2 As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result2.ErrorMessage) Then
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result2
        End Select

        'This method is used to save anything that was displayed
        'using a checkedlistbox control.

        Dim args As New FilterArguments
        ' parentId must convert to Integer or CType throws before any record changes.
        Dim pId As Integer = CType(parentId, Integer)
        Dim cId As Integer

        With args
            ' Add all checked fields.
            For i As Integer = 0 To checkedValues.Length - 1
                cId = CType(checkedValues(i), Integer)

                ' Add a new record.
                .ClearFilterParameters()
                If Not RecordExists(args) Then
                    AddNew()

                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
            ' Remove all unchecked fields.
            For i As Integer = 0 To unCheckedValues.Length - 1
                ' Each unchecked value must convert to Integer; a non-numeric entry throws here,
                ' after any records from the checked loop have already been saved.
                cId = CType(unCheckedValues(i), Integer)

                ' Delete the record if it exists.
                .ClearFilterParameters()
                ' Filters on the unchecked id, so only that template is tested and deleted.
                .Id = cId
                If RecordExists(args) Then
                    ' EnforceDelete lets DeleteRecord go on even when the record is already marked
                    ' deleted; the flag stays set on this object after the method returns.
                    EnforceDelete = True
                    ' Each deletion stops the loop on its first failure, so earlier deletions in
                    ' this call are not undone by this method.
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                        Return result
                    End If
                End If
            Next
        End With

        ' Reached only when every add and delete succeeded.
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Overrides only to return the base answer, which SaveRecord uses to skip writes when nothing
    ''' changed.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' Both branches are followed by the same parameter set, so the INSERT and UPDATE texts must
    ''' use the same parameter names.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        ' Returns a DBCommand to save specified record.

        If mbIsNew Then
            ' The choice follows mbIsNew, while bIsInsert only decides the direction of the
            ' timestamp parameter, so callers pass the same flag for both.
            SaveRecordDbCommandCreate = CreateInsertDbCommand(myDb)
        Else
            SaveRecordDbCommandCreate = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, SaveRecordDbCommandCreate, bIsInsert)

    End Function

    ''' <summary>
    ''' Inserts only the four editable columns; the id, CreatedDateTime and ConcurTimeStamp are left
    ''' to the database.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' The purpose of this method is to create the Insert SQLCommand object for this class.

        Dim sql As New System.Text.StringBuilder

        sql.Append("INSERT INTO [dbo].[OperationalCostTemplate](")
        sql.Append("OperationalCostTemplateCode")
        sql.Append(", OperationalCostTemplateDescription")
        sql.Append(", DeletedDate")
        sql.Append(", AddZeroQuantityCosts")

        sql.Append(") VALUES(")
        sql.Append(" @OperationalCostTemplateCode")
        sql.Append(", @OperationalCostTemplateDescription")
        sql.Append(", @DeletedDate")
        sql.Append(", @AddZeroQuantityCosts")
        ' SCOPE_IDENTITY() returns the identity made by this insert in this scope, so rows
        ' inserted by triggers or other sessions do not leak in, and the same SELECT reads back
        ' the new row's timestamp.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostTemplate] WHERE OperationalCostTemplateId= SCOPE_IDENTITY()")

        ' Parameters are added afterwards by SaveRecordDbCommandCreateAddParameters.
        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    ''' <summary>
    ''' Builds an UPDATE that succeeds only while the stored timestamp still equals the one this
    ''' object loaded.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        ' The purpose of this method is to create the update SQLCommand object for this class.

        Dim sql As New System.Text.StringBuilder

        sql.Append("UPDATE [dbo].[OperationalCostTemplate] SET ")
        ' The SET list comes from the base class, so the columns it covers are decided there, not
        ' in this method.
        sql.Append(SaveRecordUpdateSQLGet())

        ' Keys on @WhereId (OldId), not the current ID, so the row loaded is the row updated.
        ' Example: loaded id 12 with timestamp T; if another user saved in between, the timestamp
        ' no longer equals T and zero rows change.
        sql.Append(" WHERE OperationalCostTemplateId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the new timestamp into the same @ConcurTimeStamp parameter, which is why it is
        ' InputOutput for updates.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[OperationalCostTemplate] WHERE OperationalCostTemplateId=@WhereId")
        Dim c As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' WhereId exists only on updates; inserts have no row to match yet.
        myDb.AddInParameter(c, "WhereId", DbType.Int32, OldId)

        Return c

    End Function

    ''' <summary>
    ''' Adds the parameters both INSERT and UPDATE reference, plus the output parameters that
    ''' SaveRecord reads back.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)

        ' Values come from the property getters, so the saved text is already trimmed.
        myDb.AddInParameter(myDbCommand, "OperationalCostTemplateCode", DbType.String, OperationalCostTemplateCode)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, OperationalCostTemplateDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "AddZeroQuantityCosts", DbType.Boolean, AddZeroQuantityCosts)
        ' DirectCast requires the command to be a SqlClient SqlCommand; any other provider's
        ' command throws InvalidCastException here.
        Dim sqlParam As System.Data.SqlClient.SqlParameter = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)

        ' An insert has no timestamp yet, so the parameter only carries the new one out, while an
        ' update sends the loaded value for the WHERE match and receives the new one.
        If bIsInsert Then
            sqlParam.Direction = ParameterDirection.Output
        Else
            sqlParam.Direction = ParameterDirection.InputOutput
            sqlParam.Value = ConcurTimeStamp
        End If

        ' Output id read by SaveRecord after an insert; on an update it just echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only for empty code and description; length limits come from the attributes and the
    ''' database, not from this method.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' Empty string and Nothing both fail; whitespace never reaches here because the setters
        ' trim.
        If String.IsNullOrEmpty(OperationalCostTemplateCode) Then
            errors.Add(New ValidateRecordResult("OperationalCostTemplateCode", "Code must be specified."))
        End If

        If String.IsNullOrEmpty(OperationalCostTemplateDescription) Then
            errors.Add(New ValidateRecordResult(OperationalCostTemplate.DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors

    End Function

    ''' <summary>
    ''' Adds database-backed errors to the list built by ValidateRecord, which SaveRecord then
    ''' returns together.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' Checks the database for another record that has the same code.

        Dim args As New FilterArguments

        ' Counts other rows with the same code. Example: saving id 7 with code "A1" counts rows
        ' where the code is "A1" and the id is not 7; one match adds the duplicate error.
        With args
            .ClearFilterParameters()
            ' Compares against the trimmed code, the same value the save will write.
            .OperationalCostTemplateCode = OperationalCostTemplateCode

            'exclude this record itself
            .[Id]("<>") = CInt(Me.ID)

            ' The count goes through the base RecordCount with this filter; the message tells
            ' users that a deleted record may be what clashes.
            If RecordCount(args) > 0 Then
                errors.Add(New ValidateRecordResult(FieldNames.OperationalCostTemplateCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With

        'Check Concur Time Stamp
        If Not IsTimeStampCurrent() Then
            ' Keyed on the ConcurTimeStamp field so the UI can show the concurrency message apart
            ' from field errors.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Builds a filter on the loaded id and timestamp and lets the base overload decide whether the
    ''' stored row still matches.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' Purpose : This routine checks the record on file has the same concurrency time stamp.
        ' Method  : Re-Open the record and check the time stamp hasn't changed, if a field has been
        '           modified on the record in the database the timestamp will have been amended as this
        '           is done by the database automatically.

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim args As New FilterArguments

        With args
            .ClearFilterParameters()
            ' OldId, not ID, identifies the row, matching the UPDATE's @WhereId.
            .[Id] = CType(OldId, Integer)
            ' The exact bytes loaded with the record; if the database changed the row since, they
            ' differ.
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(args)

    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' Deletes one template by id after checking it exists and has no template lines; the caller
    ''' learns the outcome from the returned result.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals(0) matches only a boxed Integer 0, so an id passed as another numeric type with
        ' value 0 does not stop here.
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where OperationalCostTemplateId has not been specified.")
        End If

        Dim result As IMethodResult

        ' For the two library client types the provider runs the whole delete, receiving the
        ' EnforceDelete flag, and the local checks below are skipped.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                Dim result2 As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result2.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
                    result2.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result2.Result = IMethodResult.MethodResultStatus.Unsuccessful
                End If
                Return result2
        End Select

        ' Steps run in this order: open the record, apply the already-deleted rule, check child
        ' lines, delete children, delete the row, audit, broadcast; each failing step returns its
        ' result at once.
        Try
            'Check record exists.
            result = OpenRecord(value)

            'Business rule.
            If result.Result = IMethodResult.MethodResultStatus.Successful AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                'don't delete this record, actually return Successful
                Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If

            ' A failed open, such as a missing id, is returned as-is and nothing is deleted.
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If
            ' Warnings are passed as ignored, so only hard errors such as existing template lines
            ' stop the delete.
            result = DeleteRecordOK(value, True)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            ' DeleteChildren here always succeeds, so child lines are not removed in this step;
            ' DeleteRecordOK has already refused deletion while lines are counted.
            result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                Return result
            End If

            ' The delete command is filtered by id alone, built by the base class's
            ' CreateDeleteDbCommand.
            Dim args As New FilterArguments
            With args
                .ClearFilterParameters()
                .[Id] = CInt(value)
            End With

            ' The command is disposed once executed; the rows-affected count is not checked.
            Using sqlCmd As DbCommand = CreateDeleteDbCommand(args)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCmd)
            End Using
            ' Marks this object deleted even though it was opened by id and may hold a different
            ' record than the one just deleted.
            RecordIsDeleted = True

            ' The audit runs after the delete so it records only completed deletions.
            DeleteRecordAudit()

            ' Broadcast sends the id passed in, matching what the provider path sends.
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.DELETE, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Catch ex As Exception
            ' SqlExceptions carrying this Number get the framework's foreign-key wording. Every
            ' other exception reports its raw message.
            If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                ' Turns the database's reference-conflict error into the framework's readable
                ' foreign-key message.
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            Else
                ' Other failures return the raw message with the table's display name prepended.
                Return New MethodResult("Error Deleting 'Operational Cost Template' Record: " & ex.Message, ex)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Decides whether a template may be deleted: errors always block, and warnings block only when
    ''' ignoreWarnings is False.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        ' Provider path for the library client types; the provider fills ErrorMessage and
        ' WarningMessage by reference.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                ' result starts as Failed, so the provider's answer decides between Successful and
                ' Failed.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Successful
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
        End Select
        'This method is called when the user clicks on the 'Delete Record' button to check whether it is 'OK' to delete this record.
        'To indicate to the user why a record cannot be deleted assign a reason to methodResult.ErrorMessage
        'If methodResult.ErrorMessage is not empty then the method will assume that
        'it is NOT 'OK' to delete the record regardless of the result property.
        'if deletion is NOT 'OK' then return as follows:
        '   return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Record cannot be deleted because ...")
        'if deletion is 'OK' then return:
        '   return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Dim deleteError = ClassNameAsWords
        ' Holds the number of template lines counted against this template.
        Dim childRecordCount As Integer

        ' value must convert to Integer, or the cast throws before any count runs.
        Dim templateId As Integer = CType(value, Integer)

        'Check if this is used on any 'child' records.
        Dim tmpOperationalCostTemplateLine As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
        ' Passes the current local time as the date for the count.
        childRecordCount = tmpOperationalCostTemplateLine.RecordCountByOperationalCostTemplateId(templateId, Date.Now)

        ' Any count above zero blocks deletion. Example: three lines give "Operational Cost
        ' Template is currently assigned to 3 ... record(s), cannot delete".
        If childRecordCount > 0 Then      'Validate against Child records.
            result.ErrorMessage &= deleteError & " is currently assigned to " & childRecordCount & " " & tmpOperationalCostTemplateLine.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
        End If

        ' An error message always wins, and the result is returned with its initial Failed status.
        If (Len(result.ErrorMessage) > 0) Then
            Return result
        ElseIf ignoreWarnings Then
            ' ignoreWarnings returns a fresh success, so any warning text collected is dropped.
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        ElseIf (Len(result.WarningMessage) > 0) Then
            Return result
        Else
            result.Result = IMethodResult.MethodResultStatus.Successful
            Return result
        End If

    End Function

    ''' <summary>
    ''' Delegates to the base batch delete, giving it a new instance built from mSysArgs alone,
    ''' without this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' allowEnforcedDelete is passed through for the base class to apply to each id.
        Return DeleteRecordsByIds(New OperationalCostTemplate(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter keeps only the default DeletedDate condition from the FilterArguments
    ''' constructor; no other conditions narrow which rows are deleted.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim args As New FilterArguments
        ' The two False arguments go to the base filter delete unchanged.
        Return DeleteRecordsByFilterArguments(args, False, False)
    End Function

    ''' <summary>
    ''' Hook called by DeleteRecord after DeleteRecordOK; this class removes no child rows and
    ''' always reports success.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Operational Cost Template", ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a filter that keeps the default DeletedDate condition unless EnforceDelete is set,
    ''' in which case all conditions are cleared.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim args As New FilterArguments
        If EnforceDelete Then
            args.ClearFilterParameters()
        End If
        Return args
    End Function


#End Region

#Region " ReActivate "

    ''' <summary>
    ''' Undeletes a template by id, then reactivates its lines; failures are thrown as
    ''' ApplicationException, not returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        'Purpose: Undelete record.

        If FieldNames.DeletedDate.Length = 0 Then
            Return
        End If

        ' Works on a separate instance with the same transaction, so the state of this object is
        ' left alone.
        Dim tmpOperationalCostTemplate As New OperationalCostTemplate(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = tmpOperationalCostTemplate.OpenRecord(value)
        If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' Taken before the deleted date is cleared, because after the save the original value is
        ' gone; it is one minute earlier than the stored deleted date.
        Dim originalDeletedDate As Date = tmpOperationalCostTemplate.DeletedDate.AddMinutes(-1)
        ' Setting the empty-date constant also sets RecordIsDeleted to False through the property
        ' setter.
        tmpOperationalCostTemplate.DeletedDate = Constants.EmptyDateValue
        ' Goes through the full save, so validation, including the duplicate-code check, can
        ' refuse the reactivation and throw.
        result = tmpOperationalCostTemplate.SaveRecord()
        If (result.Result <> IMethodResult.MethodResultStatus.Successful) Then
            Throw New ApplicationException(result.ErrorMessage)
        End If
        ' Lines are reactivated only after the template itself saved successfully.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Lists the template's lines using the given date and reactivates each one.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

        Dim line As New OperationalCostTemplateLine(mSysArgs, mDbTransaction)
        ' The date filter is handled by OperationalCostTemplateLine; this method passes along the
        ' date worked out in ReActivateRecord.
        Dim idList As List(Of OperationalCostTemplateLine) = line.ListAsOperationalCostTemplateLinesByOperationalCostTemplateId(CInt(value), originalDeletedDate)
        For Each l As OperationalCostTemplateLine In idList
            ' Each line reactivates itself by its own id, so any rules in that class apply to
            ' every line.
            l.ReActivateRecord(l.ID)
        Next
    End Sub

#End Region

#End Region

#Region " List As IQueryable "

    ''' <summary>
    ''' List all Operational Cost Templates (active and deleted) as IQueryable.
    ''' </summary>
    Public Function OperationalCostTemplates() As IQueryable(Of OperationalCostTemplate)
        ' A new FilterArguments still carries its constructor's DeletedDate condition, which
        ' travels with the call.
        Return OperationalCostTemplates(New FilterArguments)
    End Function

    ''' <summary>
    ''' Runs the full-record select and turns each row into its own template object sharing this
    ''' object's mSysArgs and transaction.
    ''' </summary>
    Private Function OperationalCostTemplates(filterArgs As IFilterArguments) As IQueryable(Of OperationalCostTemplate)
        Dim list As New List(Of OperationalCostTemplate)
        Dim dr As DataRow
        Dim c As OperationalCostTemplate

        ' Uses the seven-column select so each object gets a complete row through
        ' OpenRecordByDataRow.
        Dim selectSql As String = FieldNames.OpenRecordSelect

        Dim whereSQL = String.Empty

        Dim datTable As DataTable
        ' whereSQL is empty here; the conditions in filterArgs are given to Data.CreateCommand
        ' alongside it.
        Using sqlCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
        End Using

        ' One query loads every row, and each object is then filled from its DataRow without more
        ' queries.
        For Each dr In datTable.Rows
            c = New OperationalCostTemplate(mSysArgs, mDbTransaction)
            c.OpenRecordByDataRow(dr)
            list.Add(c)
        Next

        ' The list is copied to an array and wrapped, so later LINQ operators run in memory, not
        ' as SQL.
        Return list.ToArray.AsQueryable

    End Function

#End Region

#Region " List As DataTable "

    ''' <summary>
    ''' A new FilterArguments carries the default DeletedDate condition, so this overload is not a
    ''' plain select of every row.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the grid list (id plus captioned code and description) ordered by description, or
    ''' the provider's table for the library client types.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        ' Purpose : Get a filtered list of data.

        Dim selectSQL, orderBySQL, groupBySQL As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        ' Only the empty OptionalStringArgument is supported; any other value throws
        ' SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = LIST_SQL
                orderBySQL = LIST_SQL_ORDER_BY
                groupBySQL = ""
            Case Else
                ' A SystemException is thrown instead of a failed result, so callers passing a
                ' list variant must catch it.
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built from the filter's conditions and joined to LIST_SQL by
        ' Data.CreateCommand.
        Dim whereSQL = Data.CreateWhereFromArrayList(filterArgs)

        'Make call to framework to create command object with commandtext and parameters already set.
        Using myCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)
            ' The table is returned after the command is disposed; ExecuteDataTable has already
            ' filled it.
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myCmd)
        End Using


    End Function

    ''' <summary>
    ''' Default combo list, using a new filter with its DeletedDate condition.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID, Code and Description columns for combo boxes, sorted by code then description.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        ' This routine is used to fetch the data to populate combo boxes with the [ID], [Code] & [Description] fields.
        ' Can be over-ridden and amended by developers.

        Dim selectSQL, whereSQL, orderBySQL, groupBySQL As String

        ' As with the other list methods, only the empty variant name is supported.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupBySQL = ""
                orderBySQL = ""
                selectSQL = "SELECT " & _
                    " [dbo].[OperationalCostTemplate].OperationalCostTemplateId As [ID], [dbo].[OperationalCostTemplate].OperationalCostTemplateCode AS [Code], [dbo].[OperationalCostTemplate].OperationalCostTemplateDescription AS [Description]" & _
                    " FROM [dbo].[OperationalCostTemplate]"
                ' Replaces the empty ORDER BY set just above, so combos are sorted by code and
                ' then description.
                orderBySQL = " ORDER BY [dbo].[OperationalCostTemplate].OperationalCostTemplateCode ASC, [dbo].[OperationalCostTemplate].OperationalCostTemplateDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' Builds the WHERE text from the filter, the same way ListAsDataTable does.
        whereSQL = Data.CreateWhereFromArrayList(filterArgs)

        ' The base overload runs the query built from these pieces.
        Return FetchListForComboControl(filterArgs, selectSQL, whereSQL, orderBySQL, groupBySQL)

    End Function

    ''' <summary>
    ''' Checks that a row's code is unique within a DataTable, mapping the field name first so it
    ''' matches the table's column name.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim fields() As String = {FieldNames.OperationalCostTemplateCode}
        ' GetMappedFieldNames may rename the column, for example to an alias used in a list table.
        fields = GetMappedFieldNames(fields)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fields)
    End Function

#End Region

#Region " List As Object "

    ''' <summary>
    ''' Passes an empty ORDER BY, which the overload below replaces with its own code ordering.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Builds the full list query with captioned columns; the orderBySql argument is always
    ''' replaced with ordering by code.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' Purpose : This function will get a filtered list of data.

        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim selectSQL, whereSQL, entityFromSQL As String

        ' Only the empty variant is supported, and any other throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSQL = "SELECT" & _
                    " [dbo].[OperationalCostTemplate].OperationalCostTemplateId AS [ID], [dbo].[OperationalCostTemplate].OperationalCostTemplateCode AS [Code], [dbo].[OperationalCostTemplate].OperationalCostTemplateDescription AS [Description], [dbo].[OperationalCostTemplate].DeletedDate AS [Deleted Date], [dbo].[OperationalCostTemplate].ConcurTimeStamp AS [Concur Time Stamp], [dbo].[OperationalCostTemplate].AddZeroQuantityCosts AS [Add Zero Quantity Costs]" & _
                    " FROM [dbo].[OperationalCostTemplate] "

                entityFromSQL = ""
                ' Overwrites whatever ORDER BY the caller passed in.
                orderBySql = "ORDER BY OperationalCostTemplateCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' A Nothing filter was replaced by a new one above, so the default DeletedDate condition
        ' is included.
        whereSQL = Data.CreateWhereFromArrayList(filterArgs)
        ' The base FetchList runs the query and decides the returned object's type.
        Return FetchList(filterArgs, selectSQL, whereSQL, orderBySql, entityFromSQL)

    End Function

#End Region

#Region " RecordSet "

    ''' <summary>
    ''' For the library client types the provider returns the DataSet; for any other client every
    ''' fetchName throws, because no named fetch is defined here.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select
        Select Case fetchName
            Case Else
                ' The message names the runtime type through MyClass.GetType, which gives the
                ' actual type of this instance, so a subclass is named correctly.
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Returns False with errmsg filled for every method name unless the provider handles the call.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select
        ' No named operations exist, so each name falls to the unsupported message.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyClass.GetType.Name
                Return False
        End Select
    End Function

    ''' <summary>
    ''' DataSet overload with the same behaviour: provider for the library client types, otherwise
    ''' False with a message.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WeldeMexDesktopLib, ISystemArguments.ClientTypeIndex.WeldeMexWebLib
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyClass.GetType.Name
                Return False
        End Select
    End Function

#End Region

#Region " List As Business Objects "

    ''' <summary>
    ''' Passes Nothing as the filter, so Data.CreateCommand receives no conditions from this call.
    ''' </summary>
    Public Function ListAsOperationalCostTemplates() As List(Of OperationalCostTemplate)
        Return ListAsOperationalCostTemplates(Nothing)
    End Function

    ''' <summary>
    ''' Same row-to-object loading as OperationalCostTemplates, but returns a List the caller can
    ''' change instead of an IQueryable.
    ''' </summary>
    Private Function ListAsOperationalCostTemplates(ByVal filterArgs As IFilterArguments) As List(Of OperationalCostTemplate)
        Dim list As New List(Of OperationalCostTemplate)
        Dim dr As DataRow
        Dim c As OperationalCostTemplate

        ' The full-record select is needed because OpenRecordByDataRow expects every column in
        ' FieldNames.
        Dim selectSQL As String = FieldNames.OpenRecordSelect
        Dim whereSQL = String.Empty

        Dim datTable As DataTable
        Using sqlCmd As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, whereSQL)
            datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
        End Using

        ' Each row becomes a separate instance sharing this object's mSysArgs and transaction.
        For Each dr In datTable.Rows
            c = New OperationalCostTemplate(mSysArgs, mDbTransaction)
            c.OpenRecordByDataRow(dr)
            list.Add(c)
        Next

        Return list

    End Function

    ''' <summary>
    ''' List all Operational Cost Templates (active and deleted) by Date Deleted as IQueryable.
    ''' </summary>
    Public Function OperationalCostTemplatesByDeletedDate(ByVal value As Date) As IQueryable(Of OperationalCostTemplate)
        ' Filters on DeletedDate >= value; for example, today's date lists templates whose deleted
        ' date is today or later.
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return OperationalCostTemplates(args)
    End Function

    ''' <summary>
    ''' The same DeletedDate &gt;= value filter, returned as the captioned grid table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' The same filter, returned as a List of business objects.
    ''' </summary>
    Public Function ListAsOperationalCostTemplatesByDeletedDate(ByVal value As Date) As List(Of OperationalCostTemplate)
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsOperationalCostTemplates(args)
    End Function

    ''' <summary>
    ''' The same filter, feeding the combo query.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)
    End Function

    ''' <summary>
    ''' Counts rows with DeletedDate &gt;= value through the base RecordCount.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim args As New FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)
    End Function


    ''' <summary>
    ''' Each constructor passes its arguments straight to the matching base constructor.
    ''' </summary>
    Public Sub New()

        MyBase.New()

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)

        MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As DbTransaction)

        MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.New(sysArgs, transaction)

    End Sub


    ''' <summary>
    ''' Sets class-wide values after the base setup: the display name used in messages and the flag
    ''' that this table marks deletion with a date.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        ' Supplies the text that DeleteRecord, DeleteRecordOK and GetBusinessObject put into their
        ' messages.
        ClassNameAsWords = ClassNameToText
        ' Tells the base class that deletion is tracked through the DeletedDate column.
        UsesDeletedDate = True

    End Sub

#End Region


    ''' <summary>
    ''' Gives the base open logic the seven-column select that matches FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary for transfer and rebuilds the object's state from one when
    ''' set.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            ' Converts the current row with Data.DataRowToRecordData; a Nothing row is passed on
            ' unchanged.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))

            'Populate the mDataRow with the RecordData
            If mDataRow Is Nothing Then
                ' Creates a row first when none exists, so the dictionary has somewhere to land.
                NewData()
            End If

            ' Copies the dictionary into the row; keys are matched to columns by
            ' Data.RecordDataToDataRow.
            Data.RecordDataToDataRow(value, mDataRow)

            ' Taken from the incoming data, so a later UPDATE is keyed on the id that came in the
            ' dictionary.
            OldId = Me.ID

            ' An id of 0 means a new record, so the next SaveRecord inserts; for example, a
            ' dictionary whose id is 0 produces an INSERT and a new identity.
            mbIsNew = (CInt(mDataRow("OperationalCostTemplateId")) = 0)
            ' Derives the deleted flag from the incoming date the same way the DeletedDate setter
            ' does.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)

        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns; their names must match FieldNames and the SQL, and their
    ''' defaults are what a new row starts with.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New DataTable

        ' Default 0 marks a row with no database id yet, the value OpenRecord refuses and
        ' RecordData reads as new.
        mDataTable.Columns.Add(New DataColumn("OperationalCostTemplateId", GetType(Integer)) With {.DefaultValue = 0})
        mDataTable.Columns.Add(New DataColumn("OperationalCostTemplateCode", GetType(String)) With {.DefaultValue = ""})
        mDataTable.Columns.Add(New DataColumn("OperationalCostTemplateDescription", GetType(String)) With {.DefaultValue = ""})
        mDataTable.Columns.Add(New DataColumn("DeletedDate", GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
        ' No default, so the column is DBNull until AddNew or a loaded row fills it.
        mDataTable.Columns.Add(New DataColumn("CreatedDateTime", GetType(Date)))
        ' Default Nothing leaves the timestamp DBNull until the record is loaded or saved.
        mDataTable.Columns.Add(New DataColumn("ConcurTimeStamp", GetType(Byte())) With {.DefaultValue = Nothing})
        ' Default False keeps the CBool getter from meeting DBNull on new rows.
        mDataTable.Columns.Add(New DataColumn("AddZeroQuantityCosts", GetType(Boolean)) With {.DefaultValue = False})

    End Sub

    Public Property ParentId As Integer
        Get
            Throw New NotImplementedException
        End Get
        Set(value As Integer)
            Throw New NotImplementedException
        End Set
    End Property

    Public Function FetchParentIds(costIds As IEnumerable(Of Integer)) As Structures.ReturnValue(Of IEnumerable(Of Integer)) Implements ICharacteristicParent.FetchParentIds
        Throw New NotImplementedException
    End Function

    ''' <summary>
    ''' Returns the SundryCostTypeId of every OperationalCostTemplateLine row for this template,
    ''' read straight from the table.
    ''' </summary>
    Public Function GetCostTypes() As List(Of Integer)

        ' No deleted-date condition is applied, so deleted lines are included, and the same cost
        ' type can appear more than once.
        Const sqlCheck = "SELECT SundryCostTypeId
FROM OperationalCostTemplateLine
WHERE (OperationalCostTemplateId = @TemplateId)"

        ' This cast requires mSysArgs to be the Torvovia.Core.SystemArguments type, and any other
        ' implementation throws InvalidCastException.
        Dim db = CType(mSysArgs, Torvovia.Core.SystemArguments).Db

        Try
            Dim sqlCmd = db.GetSqlStringCommand(sqlCheck)
            ' Uses this object's current ID, so a new unsaved template (id 0) queries template 0.
            db.AddInParameter(sqlCmd, "TemplateId", DbType.Int32, CInt(ID))
            Dim dtCosts = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlCmd)
            ' Each value is read with the NzInt helper and collected into a list of integers.
            Return (From dr In dtCosts.AsEnumerable() Select dr.NzInt("SundryCostTypeId")).ToList
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Opens a separate template by id for characteristic code and throws ApplicationException with
    ''' the open failure text when the result is not Success.
    ''' </summary>
    Public Function GetBusinessObject(objectId As Integer) As BaseBusinessClass Implements ICharacteristicParent.GetBusinessObject
        Dim value As New OperationalCostTemplate(mSysArgs, mDbTransaction)
        Dim result As IMethodResult = value.OpenRecord(objectId)
        ' The message joins the display name with the error text from OpenRecord, such as the
        ' missing-id message for id 0.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException("Unable to open " & value.ClassNameAsWords & " record. " & result.ErrorMessage)
        Return value
    End Function

    ''' <summary>
    ''' Lists characteristic values attached to template value, keeping those with a deleted date
    ''' later than deleted.
    ''' </summary>
    Public Function GetCharacteristics(value As Integer, deleted As DateTime) As IEnumerable(Of ICharacteristicValue) Implements Interfaces.ICharacteristicParent.GetCharacteristics

        Dim args As New OperationalCostCharacteristic.FilterArguments
        With args
            ' Restricts characteristics to those whose parent kind is a template, so ids from
            ' other parent kinds are not mixed in.
            .CharacteristicParentId = CharacteristicParent.CharacteristicParentIndex.Template
            .UniqueParentId = value
            ' A strict ">" comparison, so a characteristic whose deleted date equals deleted is
            ' left out.
            .DeletedDate(">") = deleted
        End With

        ' Loads only these four properties on each characteristic instead of the whole record.
        Return (New OperationalCostCharacteristic(mSysArgs, mDbTransaction)).ListAsOperationalCostCharacteristicsWithProperties(args, {
                                                                   OperationalCostCharacteristic.FieldNames.CharacteristicValue,
                                                                   OperationalCostCharacteristic.FieldNames.CharacteristicTypeId,
                                                                   OperationalCostCharacteristic.FieldNames.FromDate,
                                                                   OperationalCostCharacteristic.FieldNames.ToDate})
    End Function

    ''' <summary>
    ''' A positive id lists that one template; 0 or a negative id switches to an Id &lt;&gt; -1
    ''' condition, which keeps every row whose id is not -1.
    ''' </summary>
    Public Function ListAsDataTableById(objectId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableById
        Dim args As New FilterArguments
        If objectId > 0 Then
            args.Id = objectId
        Else
            ' For example, objectId 0 yields the condition OperationalCostTemplateId <> -1.
            args.Id("<>") = -1
        End If
        Return ListAsDataTable(args)
    End Function

    ''' <summary>
    ''' Treats the parent id as a template id and returns the same table as ListAsDataTableById.
    ''' </summary>
    Public Function ListAsDataTableByParentId(parentId As Integer) As DataTable Implements ICharacteristicParent.ListAsDataTableByParentId
        Return ListAsDataTableById(parentId)
    End Function

    ''' <summary>
    ''' Lets characteristic code find the key column of the tables this class returns.
    ''' </summary>
    Public ReadOnly Property IdFieldName As String Implements ICharacteristicParent.IdFieldName
        Get
            Return FieldNames.OperationalCostTemplateId
        End Get
    End Property
End Class
