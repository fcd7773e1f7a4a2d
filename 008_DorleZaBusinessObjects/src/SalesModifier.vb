' Maps one SalesModifier row, with its code, description, deleted date, creation time and
' concurrency stamp, onto a single DataRow built by mDataTableInit, and exposes its columns as
' typed properties. Opening, listing and existence checks build a nested FilterArguments and pass
' it to base-class helpers. Saving follows a fixed order: validate in memory, check code
' uniqueness and the concurrency stamp against the database, then run a parameterised INSERT or
' UPDATE whose output parameters write the new id and stamp back into the row. Deleting opens the
' row, runs the delete checks, deletes child rows, then deletes the row itself. OldId, mbIsNew and
' RecordIsDeleted must stay in step with mDataRow, because the update WHERE clause and the stamp
' check read OldId.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports DorleZa.BusinessObjects.SalesModifier
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports MethodResultStatus = Torvovia.Interfaces.IMethodResult.MethodResultStatus

''' <summary>
''' Data object for one row of [dbo].[SalesModifier], held in mDataRow. For the ClientServer and
''' Terminal client types, save, delete, list and fetch calls go to DalvaVanProvider. For any
''' other client type they run SQL through mDb inside mDbTransaction.
''' </summary>
<DataContract()>
Public Class SalesModifier
    Inherits BaseBusinessClass

#Region "Shared Interface Implementation"
    ''' <summary>
    ''' Gives callers an empty filter of this class's own type, so base-class code can build filters
    ''' without knowing the concrete class.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        Return New SalesModifier.FilterArguments()
    End Function

    ''' <summary>
    ''' Turns a property name used in a filter expression into its database column name. For
    ''' example, "ID" maps to SalesModifierId. Any property not listed here, such as a computed one,
    ''' throws NotSupportedException rather than producing a bad column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String

        Select Case m.Name

            Case "ID"
                Return FieldNames.Id

            Case "SalesModifierCode"
                Return FieldNames.SalesModifierCode

            ' DISPLAY_FIELDNAME is the string "SalesModifierDescription", so this case catches the
            ' description property.
            Case DISPLAY_FIELDNAME
                Return FieldNames.SalesModifierDescription

            Case "DeletedDate"
                Return FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function
#End Region

#Region "Enums"

    ''' <summary>
    ''' Na is -1, which keeps it apart from Undefined at 0 and from the two real modifier kinds.
    ''' </summary>
    Public Enum SalesModifierIndex
        Undefined = 0
        Na = -1
        PerUnit = 1
        Percentage = 2
    End Enum

#End Region

#Region "Class Properties"

    ''' <summary>
    ''' Turns off the base class's generic editing UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

#End Region

#Region "Data Base Fields & methods"
    ''' <summary>
    ''' DISPLAY_FIELDNAME is both a column name and the display member, so renaming it changes
    ''' FieldNames.SalesModifierDescription, the description filter and DisplayMember together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME = "SalesModifierDescription"
    Public Const ClassNameToText = "Sales Modifier"
    Public Const TABLE_NAME = "[dbo].[SalesModifier]"


    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added to the validation errors when IsTimeStampCurrent finds the stored stamp has moved on
    ''' since this row was read.
    ''' </summary>
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
#End Region

#Region "Save and Validate Record"

    ''' <summary>
    ''' Column aliases contain spaces so the grid headers read well. ListAsDataTable adds the WHERE
    ''' clause between this SELECT and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL = "SELECT SalesModifierId, SalesModifierCode As [Sales Modifier Code], SalesModifierDescription As [Sales Modifier Description] FROM [dbo].[SalesModifier]"
    Private Const LIST_SQL_ORDER_BY = " ORDER BY SalesModifierDescription"

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs for every constructor path. It sets the readable class name used in delete messages and
    ''' turns on soft-delete handling through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Filter Arguments Class"

    ''' <summary>
    ''' Collects table, column, type and operator entries for WHERE clauses. Each property's getter
    ''' ignores the operator argument and returns the stored value, or the default given when none
    ''' was set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()

            ' A new filter already carries a default deleted-date condition. Callers that must
            ' match on id or code alone call ClearFilterParameters first.
            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)

        End Sub

        ''' <summary>
        ''' Writing .Id("&lt;&gt;") = 5 stores an Int32 condition on SalesModifierId with the
        ''' "&lt;&gt;" operator. Reading returns 0 when no id condition is set.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SalesModifierId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SalesModifierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SalesModifierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SalesModifierCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SalesModifierCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SalesModifierDescription(Optional arithOperator As String = "=") As String
            Get
                ' Uses DISPLAY_FIELDNAME, which holds the same text as
                ' FieldNames.SalesModifierDescription.
                Return GetFilterValue(Of String)(TABLE_NAME, SalesModifier.DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, SalesModifier.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                ' Returns Nothing, the Date default, when no deleted-date condition has been set.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The literal "DeletedDate" matches FieldNames.DeletedDate. Renaming the column means
        ''' changing both.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The stamp is compared as DbType.Binary. IsTimeStampCurrent pairs it with an id condition
        ''' to test for concurrent edits.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names in one place. ToArray, OpenRecordSelect and mDataTableInit all list the same
    ''' six columns in the same order, so adding a column means touching all three.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id is an alias of SalesModifierId, so both names resolve to the same column.
        ''' </summary>
        Public Const Id As String = FieldNames.SalesModifierId
        Public Const SalesModifierId As String = "SalesModifierId"
        Public Const SalesModifierCode As String = "SalesModifierCode"
        Public Const SalesModifierDescription As String = SalesModifier.DISPLAY_FIELDNAME
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Base-class open methods append their WHERE clause to this SELECT. The list builders also
        ''' use it, so its columns must match the DataTable built in mDataTableInit.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  SalesModifierId, SalesModifierCode, SalesModifierDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[SalesModifier]"

        ''' <summary>
        ''' Builds a fresh array on every call, in the same column order as OpenRecordSelect.
        ''' GetFieldNames and InitDataRow use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim names As New List(Of String)
            names.Add(FieldNames.SalesModifierId)
            names.Add(FieldNames.SalesModifierCode)
            names.Add(FieldNames.SalesModifierDescription)
            names.Add(FieldNames.DeletedDate)
            names.Add(FieldNames.CreatedDateTime)
            names.Add(FieldNames.ConcurTimeStamp)

            Return names.ToArray()
        End Function

        Public Sub New()
        End Sub

    End Class

#End Region

#Region "Get & Set Methods"

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns only the code. For example, a row whose code is "PU" gives "PU". ToString returns
    ''' the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim str As New StringBuilder

            If str.Length > 0 Then
                str.Append(", ")
            End If

            str.Append(SalesModifierCode)
            Return str.ToString
        End Get
    End Property

    ''' <summary>
    ''' Names the property used to find a record by its user-facing key.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "SalesModifierCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.SalesModifierId
        End Get
    End Property

    ''' <summary>
    ''' The combo list binds its value to the numeric id and its display text to the description
    ''' column.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return FieldNames.SalesModifierId
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return SalesModifier.DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName As String
        Get
            Return SalesModifier.TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for a DBNull id, so new and unsaved rows both report 0. OpenRecord and
    ''' DeleteRecord treat 0 as "no record".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.SalesModifierId)) Then Return 0
            Return mDataRow(FieldNames.SalesModifierId)
        End Get
        Set(value As Object)
            ' Both Nothing and DBNull are stored as DBNull, so callers can clear the id either
            ' way.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.SalesModifierId) = DBNull.Value
            Else
                mDataRow(FieldNames.SalesModifierId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The attributes give a 10-character limit and a required rule for UI validation.
    ''' ValidateRecord checks only that the code is not empty.
    ''' </summary>
    <DisplayName("Code")>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    <RadPropertyKey(SalesModifier.TABLE_NAME, SalesModifier.FieldNames.SalesModifierCode)>
    Public Property SalesModifierCode As String
        Get
            Return CStr(mDataRow(FieldNames.SalesModifierCode))
        End Get
        Set(value As String)
            ' Leading and trailing spaces are trimmed before storing. VB's Trim turns Nothing into
            ' "", so the column never holds DBNull from this setter.
            mDataRow(FieldNames.SalesModifierCode) = Trim(value)
        End Set
    End Property

    <DisplayName("Description")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    <RadPropertyKey(SalesModifier.TABLE_NAME, SalesModifier.FieldNames.SalesModifierDescription)>
    Public Property SalesModifierDescription As String
        Get
            Return CStr(mDataRow(SalesModifier.FieldNames.SalesModifierDescription))
        End Get
        Set(value As String)
            mDataRow(SalesModifier.FieldNames.SalesModifierDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Stores EmptyDateValue for a live record and the deletion date for a soft-deleted one. The
    ''' setter keeps RecordIsDeleted in step.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(SalesModifier.TABLE_NAME, SalesModifier.FieldNames.DeletedDate)>
    Public Property DeletedDate As Date
        Get
            Return CType(mDataRow(SalesModifier.FieldNames.DeletedDate), Date)
        End Get
        Set(value As Date)
            ' Nothing (Date.MinValue) is normalised to EmptyDateValue, so assigning Nothing
            ' reactivates the record rather than storing MinValue.
            If value = Nothing Then
                value = Constants.EmptyDateValue
            End If
            ' Any date other than EmptyDateValue marks the object as deleted. For example,
            ' assigning today's date sets RecordIsDeleted to True.
            If value <> Constants.EmptyDateValue Then
                RecordIsDeleted = True
            Else
                RecordIsDeleted = False
            End If
            mDataRow(SalesModifier.FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here: the INSERT and UPDATE statements in this class never write this column.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <RadPropertyKey(SalesModifier.TABLE_NAME, SalesModifier.FieldNames.CreatedDateTime)>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default value, so a row that did not come through AddNew or the
            ' database can hold DBNull. That case returns Nothing.
            If IsDBNull(mDataRow(SalesModifier.FieldNames.CreatedDateTime)) Then Return Nothing
            Return CType(mDataRow(SalesModifier.FieldNames.CreatedDateTime), Date)
        End Get
    End Property

    ''' <summary>
    ''' Holds the row version used for optimistic concurrency. UPDATE matches on it, and both INSERT
    ''' and UPDATE read it back through an output parameter.
    ''' </summary>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(SalesModifier.TABLE_NAME, SalesModifier.FieldNames.ConcurTimeStamp)>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(SalesModifier.FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            End If
            Return CType(mDataRow(SalesModifier.FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(value As Byte())
            mDataRow(SalesModifier.FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Moves the row's values to and from a plain dictionary. The setter rebuilds the object's
    ''' state flags from the incoming values.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' Creates a row first if none exists yet, so a fresh object can accept incoming record
            ' data.
            If mDataRow Is Nothing Then
                NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            ' OldId must equal the loaded id, because the UPDATE WHERE clause and
            ' IsTimeStampCurrent both use it.
            OldId = ID
            ' An id of 0 marks the data as unsaved, so the next SaveRecord inserts instead of
            ' updating.
            mbIsNew = (CInt(mDataRow(FieldNames.SalesModifierId)) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#Region "Add & Clone (New) Methods"
    ''' <summary>
    ''' Starts a blank record: a new row with column defaults, an id of 0, and mbIsNew set so
    ''' SaveRecord takes the INSERT path.
    ''' </summary>
    Public Overrides Sub AddNew()

        'Initialise new record
        mbIsNew = True
        Me.OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The creation time is set on the client. The INSERT statement does not send this column,
        ' so the database's own value is what gets stored.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps every field of the current row but clears the id and OldId, so the next save inserts a
    ''' copy. The code is copied too, so it must be changed before the uniqueness check will pass.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow(SalesModifier.FieldNames.SalesModifierId) = 0
    End Sub

#End Region

#Region "Check Exists Methods"

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by id. DBNull returns False without a query. A non-numeric value throws when it is
    ''' converted to Integer.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then
            Return False
        End If

        Dim args As New SalesModifier.FilterArguments
        With args
            .ClearFilterParameters()
            ' The filter is cleared first, so only the id condition is applied.
            .Id("=") = CType(value, Integer)
        End With
        Return RecordExists(args)
    End Function

#End Region

#Region "Data Row Initialize"

    ''' <summary>
    ''' Builds a template row from a new instance's empty table and passes it with the field list to
    ''' the base class, which fills dataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim row As DataRow = New SalesModifier(mSysArgs, mDbTransaction).mDataTable.NewRow()

        MyBase.InitDataRow(dataRow, row, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' The defaults give a new row an id of 0, empty strings and EmptyDateValue, so the typed
    ''' getters can read it before the first save.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim column As New DataColumn(FieldNames.SalesModifierId, GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.SalesModifierCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.SalesModifierDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(column)

            ' No default is set here, so this column starts as DBNull until AddNew or a loaded
            ' record fills it.
            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
        End With
    End Sub
#End Region

#Region "Open Methods"


    ''' <summary>
    ''' Looks up the integer id for a code through the base-class generic helper.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' An id of 0 returns NotFound without touching the database. CInt(Nothing) is also 0, so
    ''' Nothing takes the same path.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CInt(value) = 0 Then Return New MethodResult(MethodResultStatus.NotFound, "Unable to open record where Id has not been specified.")

        Dim args As New SalesModifier.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CType(value, Integer)
        End With

        Return OpenRecordByFilterArguments(args)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by the user-facing code. The filter is cleared, so only the code condition applies.
    ''' </summary>
    Public Function OpenRecordBySalesModifierCode(salesModifierCode As String) As IMethodResult

        Dim args As New SalesModifier.FilterArguments
        With args
            .ClearFilterParameters()
            .SalesModifierCode("=") = salesModifierCode
        End With

        Return OpenRecordByFilterArguments(args)
    End Function

    ''' <summary>
    ''' Code-based existence check. It clears the default filter, so the outcome does not depend on
    ''' the deleted-date condition.
    ''' </summary>
    Public Function RecordExistsForSalesModifierCode(salesModifierCode As String) As Boolean

        Dim args As New SalesModifier.FilterArguments
        With args
            .ClearFilterParameters()
            .SalesModifierCode("=") = salesModifierCode
        End With

        Return RecordExists(args)
    End Function

#End Region

#Region "Validate & Save Methods"


    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Saving splits by client type. ClientServer and Terminal hand the whole object to
    ''' DalvaVanProvider and skip every local check. Other types validate, run SQL and update the
    ''' row, stamp, id and flags in place.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult
        Dim action As IObjectEvents.zalbeRexAction

        ' The action is chosen before saving because mbIsNew is cleared on success. The audit and
        ' broadcast must still report an insert as "saving".
        If mbIsNew Then
            action = IObjectEvents.zalbeRexAction.saving
        Else
            action = IObjectEvents.zalbeRexAction.savingchanges
        End If

        'Get list of errors in generic method before accessing Database to save record.
        Dim errors As List(Of IValidateRecordResult)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                Dim serverResult As New MethodResult
                ' The provider fills serverResult.ErrorMessage on failure. A False result becomes
                ' FailedUnspecified with that message.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, serverResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(action, ID)
                    serverResult.Result = MethodResultStatus.Successful
                    Return serverResult
                End If
                serverResult.Result = MethodResultStatus.FailedUnspecified
                Return serverResult
            Case Else

                ' Reset on every local save, so the flag reflects only this attempt's concurrency
                ' outcome.
                Me.ReOpenRequired = False

                ' In-memory checks run first, then the database checks add to the same list, so
                ' the caller gets all errors at once.
                errors = ValidateRecord()

                ValidateRecordUsingDatabase(errors)

                ' Any validation error stops the save before SQL is built. Nothing in the row or
                ' its flags changes.
                If errors.Count > 0 Then Return New MethodResult(errors)

                ' Nothing is written when the row is unchanged. The call still succeeds, and no
                ' audit or broadcast happens.
                If Not HasChanges Then Return New MethodResult(MethodResultStatus.Successful) 'If no changes then return success

                Try


                    ' SaveRecord passes mbIsNew, so the INSERT-or-UPDATE choice and the stamp
                    ' parameter direction agree.
                    Dim DbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' The UPDATE matches on both id and stamp. If the stored stamp has moved on,
                    ' zero rows are affected and the caller must reopen the record.
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand) = 0 Then
                        'nb Record has been updated by another user.
                        ReOpenRequired = True
                        Return New MethodResult(MethodResultStatus.FailedReopenRequired)
                    End If
                    If mbIsNew Then
                        ' For an insert, the ReturnId output parameter carries the identity the
                        ' INSERT statement selected, and it becomes the row's id.
                        mDataRow(SalesModifier.FieldNames.SalesModifierId) = CInt(mDb.GetParameterValue(DbCommand, "ReturnId"))
                    End If

                    ' The new stamp from the output parameter replaces the old one, so a second
                    ' save from this object passes the stamp match.
                    If SalesModifier.FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(DbCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs before AcceptChanges, so the row still holds its change state
                    ' when the audit reads it.
                    SaveRecordAudit(action)

                    ' Marks the row unchanged so later HasChanges checks start from this save.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then Broadcast(action, ID)
                    ' OldId follows the saved id so the next UPDATE's WHERE clause targets this
                    ' row.
                    OldId = ID

                    mbIsNew = False
                    result.Result = MethodResultStatus.Successful


                Catch ex As Exception
                    ' Any exception is returned as a result, not rethrown. Row values already
                    ' written back, such as a new id, stay as they are.
                    result = New MethodResult("Error Saving Sales Modifier", ex)
                End Try
        End Select

        Return result

    End Function

    ''' <summary>
    ''' Syncs a checked-list selection against this table by id. Checked ids not yet present are
    ''' added and saved, and unchecked ids that exist are deleted with EnforceDelete on. The first
    ''' failure is returned at once, and later values are not processed.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues() As Object,
                                                  unCheckedValues() As Object,
                                                  optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                Dim serverResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                                                                unCheckedValues, optionalArgument, serverResult.ErrorMessage) Then
                    serverResult.Result = MethodResultStatus.Successful
                    Return serverResult
                End If
                serverResult.Result = MethodResultStatus.FailedUnspecified
                Return serverResult
            Case Else
                Dim parentIdValue As Integer = CInt(parentId)

                Dim args As New SalesModifier.FilterArguments()

                With args
                    ' The filter is cleared on each pass, so an id condition from the previous
                    ' value never carries over.
                    For l As Integer = 0 To checkedValues.Length - 1
                        Dim value As Integer = CInt(checkedValues(l))
                        .ClearFilterParameters()
                        .Id("=") = value

                        ' AddNew starts a blank row, and SaveRecord(False) saves it without a
                        ' broadcast. The validation in SaveRecord still applies to that row.
                        If Not RecordExists(args) Then
                            AddNew()
                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next

                    For l As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = CInt(unCheckedValues(l))
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(args) Then

                            ' EnforceDelete stays True on this object after the loop ends.
                            Me.EnforceDelete = True

                            ' Runs the delete with no broadcast and with warnings ignored, judging
                            ' by the argument order of the DeleteRecord overload.
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(args, False, True)
                            If result.Result <> MethodResultStatus.Successful Then
                                Return result
                            End If
                        End If
                    Next
                End With

                Return New MethodResult(MethodResultStatus.Successful)
        End Select


    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    ''' <summary>
    ''' The statement is chosen by mbIsNew, while bIsInsert only sets the direction of the stamp
    ''' parameter.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim DbCommand As DbCommand
        If mbIsNew Then
            DbCommand = CreateInsertDbCommand(myDb)
        Else
            DbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, DbCommand, bIsInsert)

        Return DbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim str As New StringBuilder

        str.Append("INSERT INTO [dbo].[SalesModifier](")

        str.Append(FieldNames.SalesModifierCode)
        str.Append(", " & FieldNames.SalesModifierDescription)
        str.Append(", " & FieldNames.DeletedDate)
        str.Append(") VALUES(")
        str.Append(" @" & FieldNames.SalesModifierCode)
        str.Append(", @" & FieldNames.SalesModifierDescription)
        str.Append(", @" & FieldNames.DeletedDate)
        ' SCOPE_IDENTITY() gives the identity created by this INSERT in this scope, so a trigger's
        ' insert into another table does not change the id read back.
        str.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesModifier] WHERE " & FieldNames.SalesModifierId & "= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(str.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base class. The WHERE clause adds the stamp so a concurrent edit
    ''' makes the update affect zero rows. The trailing SELECT refreshes the output stamp for the
    ''' next save.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim str As New StringBuilder
        str.Append("UPDATE [dbo].[SalesModifier] SET ")
        str.Append(SaveRecordUpdateSQLGet())
        str.Append(" WHERE " & FieldNames.SalesModifierId & " = @WhereId AND " & FieldNames.ConcurTimeStamp & " = @ConcurTimeStamp")
        str.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[SalesModifier] WHERE " & FieldNames.SalesModifierId & "=@WhereId")
        Dim DbCommand As DbCommand = myDb.GetSqlStringCommand(str.ToString)

        ' WhereId is OldId, the id the row was loaded with, not the possibly edited ID property.
        myDb.AddInParameter(DbCommand, "WhereId", DbType.Int32, Me.OldId)
        Return DbCommand

    End Function

    ''' <summary>
    ''' Adds the parameters shared by INSERT and UPDATE. The stamp is an output-only parameter on
    ''' insert and an input/output parameter on update, so the existing stamp can be compared and
    ''' the new one returned.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.SalesModifierCode, DbType.String, SalesModifierCode)
        myDb.AddInParameter(myDbCommand, FieldNames.SalesModifierDescription, DbType.String, SalesModifierDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        Dim t As System.Data.SqlClient.SqlParameter
        ' The cast to SqlCommand means this path works only when mDb produces SQL Server commands;
        ' any other command type throws InvalidCastException.
        t = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp, SqlDbType.Binary, 14)
        If bIsInsert Then
            t.Direction = ParameterDirection.Output
        Else
            t.Direction = ParameterDirection.InputOutput
            t.Value = ConcurTimeStamp
        End If

        ' ReturnId is declared for both statements. The update SELECT sets it to @WhereId, so
        ' reading it after either statement is valid.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks only for empty code and description. Null and "" both fail, but a value of only
    ''' spaces cannot reach here, because the setters trim it to "".
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errorResultList As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(SalesModifierCode) Then
            errorResultList.Add(New ValidateRecordResult(FieldNames.SalesModifierCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(SalesModifierDescription) Then
            errorResultList.Add(New ValidateRecordResult(FieldNames.SalesModifierDescription, "Description must be specified."))
        End If
        Return errorResultList

    End Function

    ''' <summary>
    ''' Adds errors that need a database lookup: a duplicate code on another row, and a stale
    ''' concurrency stamp.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        Dim args As New SalesModifier.FilterArguments()
        With args
            .ClearFilterParameters()
            .SalesModifierCode("=") = SalesModifierCode
            ' The id condition excludes this record itself. For a new record the id is 0, so any
            ' row with the same code counts as a conflict.
            .Id("<>") = CInt(ID)
        End With

        ' The filter was cleared first, so rows soft-deleted with the same code also block the
        ' save. The message tells the user to reactivate them.
        If RecordCount(args) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.SalesModifierCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Matches OldId together with the stamp this object holds. The base overload decides whether
    ''' such a row still exists.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If SalesModifier.FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim args As New SalesModifier.FilterArguments
        With args
            .ClearFilterParameters()
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(args)
    End Function

#End Region

#Region "Delete Methods"

    ''' <summary>
    ''' Deletes by id, split by client type like SaveRecord. The ignoreWarnings value is passed to
    ''' the provider, and the local path calls DeleteRecordOK with True. Only a boxed Integer zero
    ''' is caught by the Equals check; a Long zero is not.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'nb ignoreWarnings does not apply for this class.

        If value.Equals(0) Then Return New MethodResult(MethodResultStatus.NotFound, "Unable to delete " & ClassNameAsWords & " & record where SalesModifierId has not been specified.")
        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                result = New MethodResult
                ' The provider gets the EnforceDelete flag as well as the id, so remote deletes
                ' follow the same forced-delete setting.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.deleting, value)
                    result.Result = MethodResultStatus.Successful
                    Return result
                End If
                result.Result = MethodResultStatus.FailedUnspecified
                Return result
            Case Else
                Try
                    ' The record is opened first, which loads its DeletedDate and makes a missing
                    ' id return NotFound.
                    result = OpenRecord(value)
                    ' A record whose DeletedDate is earlier than the server's date returns success
                    ' with no further work, unless EnforceDelete is set. Server time is used so
                    ' the comparison does not depend on the client's clock.
                    If result.Result = MethodResultStatus.Successful AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then Return New MethodResult(MethodResultStatus.Successful)
                    If result.Result <> MethodResultStatus.Successful Then Return result

                    ' The delete checks, child deletes and row delete run in that order, and any
                    ' failure stops the sequence.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> MethodResultStatus.Successful Then Return result

                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> MethodResultStatus.Successful Then Return result

                    'delete all records whose id matches value
                    Dim args As New SalesModifier.FilterArguments
                    With args
                        .ClearFilterParameters()
                        .Id("=") = CType(value, Integer)
                    End With

                    ' The command built from the id filter deletes matching rows; what
                    ' CreateDeleteDbCommand writes is decided by the base class.
                    Using DbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(args)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, DbCommand)
                    End Using

                    ' Set after the command runs, so the flag is True only when the SQL did not
                    ' throw.
                    Me.RecordIsDeleted = True ' Required by late binding for sync

                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.deleting, value)

                    result = New MethodResult(MethodResultStatus.Successful)

                Catch SqlExceptionError As System.Data.SqlClient.SqlException
                    ' SQL Server error 547 goes to the foreign-key message builder. Every other
                    ' SqlException keeps its raw message.
                    If SqlExceptionError.Number = 547 Then
                        result = New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(SqlExceptionError.Message), SqlExceptionError)
                    Else
                        result = New MethodResult("Error Deleting 'Sales Modifier' Record: " & SqlExceptionError.Message, SqlExceptionError)
                    End If

                Catch ex As Exception
                    result = New MethodResult("Error Deleting 'Sales Modifier' Record: " & ex.Message, ex)
                End Try
        End Select
        Return result
    End Function

    ''' <summary>
    ''' The remote path returns NotFound, not FailedUnspecified, when the provider refuses. The
    ''' local path returns early if the result carries an error or a warning. ignoreWarnings=True
    ''' skips the warning check.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(MethodResultStatus.NotFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = MethodResultStatus.Successful
                    Return result
                End If
                result.Result = MethodResultStatus.NotFound
                Return result
            Case Else

                Dim str As String = Me.ClassNameAsWords

                If Len(result.ErrorMessage) > 0 Then Return result

                If ignoreWarnings = True Then
                    Return New MethodResult(MethodResultStatus.Successful)
                End If

                'Check if we have any warnings to pass back.
                If Len(result.WarningMessage) > 0 Then Return result

                result.Result = MethodResultStatus.Successful
                Return result
        End Select
    End Function

    ''' <summary>
    ''' The base method gets a new instance built from mSysArgs only, so that instance is not given
    ''' this object's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New SalesModifier(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter is not cleared, so the constructor's default deleted-date condition is passed in.
    ''' Broadcasts are off and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim args As New SalesModifier.FilterArguments

        Return DeleteRecordsByFilterArguments(args, False, False)

    End Function

    ''' <summary>
    ''' This table has no child deletes. The method returns Successful so DeleteRecord can go on to
    ''' delete the row.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean,
                                                ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim result As IMethodResult

        Try
            result = New MethodResult(MethodResultStatus.Successful)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Sales Modifier", ex)
        End Try

        Return result

    End Function


#End Region

#Region "Re-Activate Methods"
    ''' <summary>
    ''' With EnforceDelete on, the default deleted-date condition is removed, so the filter no
    ''' longer limits which rows it covers.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As SalesModifier.FilterArguments

        Dim args As New SalesModifier.FilterArguments()

        If EnforceDelete Then
            args.ClearFilterParameters()
        End If

        Return args

    End Function

    ''' <summary>
    ''' Reactivation uses a separate instance on the same transaction, so this object's row and
    ''' flags are left alone. Open or save failures are thrown as ApplicationException, not
    ''' returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If FieldNames.DeletedDate.Length = 0 Then
            Exit Sub
        End If

        Dim dat As New SalesModifier(mSysArgs, mDbTransaction)
        Dim result As IMethodResult

        result = dat.OpenRecord(value)
        If result.Result <> MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ' The child cut-off is one minute before the parent's deletion time, so children deleted
        ' at or just before that moment are included. For example, deleted at 10:05 gives 10:04.
        Dim originalDeletedDate As Date = dat.DeletedDate.AddMinutes(-1)

        dat.DeletedDate = Constants.EmptyDateValue

        ' The save runs full validation, so reactivation fails if another live record has since
        ' taken the same code.
        result = dat.SaveRecord()
        If result.Result <> MethodResultStatus.Successful Then
            Throw New ApplicationException(result.ErrorMessage)
        End If

        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' No child tables are reactivated for this class.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Exit Sub
    End Sub

#End Region

#Region "List Methods"

    ''' <summary>
    ''' The filter keeps its default deleted-date condition, and there is no client-type switch: SQL
    ''' runs through mDb for every client type.
    ''' </summary>
    Public Function SalesModifiers() As IQueryable(Of SalesModifier)
        Return SalesModifiers(New SalesModifier.FilterArguments())
    End Function

    Private Function SalesModifiers(filterArgs As IFilterArguments) As IQueryable(Of SalesModifier)

        Dim dataObjects As New List(Of SalesModifier)
        Dim table As DataTable
        Dim dataObject As SalesModifier
        Dim selectSqlCode As String = FieldNames.OpenRecordSelect
        Dim whereSqlCode As String = String.Empty

        ' The WHERE text starts empty. Data.CreateCommand builds the conditions from filterArgs.
        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSqlCode, whereSqlCode)
            table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        ' Each row becomes its own SalesModifier on the same transaction, filled through
        ' OpenRecordByDataRow rather than a separate query.
        For Each row As DataRow In table.Rows
            dataObject = New SalesModifier(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(row)
            dataObjects.Add(dataObject)
        Next

        Return dataObjects.ToArray.AsQueryable

    End Function

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New SalesModifier.FilterArguments())
    End Function

    ''' <summary>
    ''' Remote client types get the table from the provider. Locally, only an empty
    ''' OptionalStringArgument is accepted, and any other value throws. The WHERE clause is built
    ''' from the filter and placed between LIST_SQL and its ORDER BY.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim SelectSQL As String
        Dim OrderBySQL As String
        Dim GroupBySQL As String
        Dim WhereSQL As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        SelectSQL = LIST_SQL
                        OrderBySQL = LIST_SQL_ORDER_BY
                        GroupBySQL = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select

                WhereSQL = Data.CreateWhereFromArrayList(filterArgs)

                Using DbCommand As System.Data.Common.DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, SelectSQL, WhereSQL, OrderBySQL, GroupBySQL)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, DbCommand)
                End Using

        End Select

    End Function


    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New SalesModifier.FilterArguments())
    End Function

    ''' <summary>
    ''' Returns id and code, ordered by code, for combo boxes. The SQL is built for every client
    ''' type, and the base overload runs it. Any non-empty OptionalStringArgument throws.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim SelectSQL As String
        Dim OrderBySQL As String
        Dim GroupBySQL As String
        Dim WhereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                GroupBySQL = ""
                OrderBySQL = ""
                SelectSQL = "SELECT  [dbo].[SalesModifier].SalesModifierId As [ID]," &
                            " [dbo].[SalesModifier].SalesModifierCode AS [Code]" &
                            " FROM [dbo].[SalesModifier]"
                ' This overwrites the empty ORDER BY set two lines above.
                OrderBySQL = " ORDER BY [dbo].[SalesModifier].SalesModifierCode ASC"
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        WhereSQL = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, SelectSQL, WhereSQL, OrderBySQL, GroupBySQL)

    End Function

    ''' <summary>
    ''' Checks that the row's code does not already appear in datTable. The property name is first
    ''' mapped to the table's column names, so a table with renamed columns still compares the right
    ''' field.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim fields() As String = {FieldNames.SalesModifierCode}
        fields = MyBase.GetMappedFieldNames(fields)
        If Not Data.IsRecordUniqueInDataTable(datTable, row, fields) Then
            Return False
        End If
        Return True

    End Function


    ''' <summary>
    ''' Uses no ORDER BY, so row order is left to the database.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A null filter is replaced by a new one, which carries the default deleted-date condition.
    ''' orderBySql is passed through untouched, so callers supply the whole clause.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As Torvovia.Interfaces.IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New SalesModifier.FilterArguments()
        End If

        Dim SelectSQL As String
        Dim WhereSQL As String
        Dim GroupBySQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                SelectSQL = "SELECT [dbo].[SalesModifier].SalesModifierId AS [ID], [dbo].[SalesModifier].SalesModifierCode AS [Code], [dbo].[SalesModifier].SalesModifierDescription AS [Description], [dbo].[SalesModifier].DeletedDate AS [Deleted Date], [dbo].[SalesModifier].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[SalesModifier] "
                GroupBySQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        WhereSQL = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, SelectSQL, WhereSQL, orderBySql, GroupBySQL)

    End Function

    ''' <summary>
    ''' Locally no fetch names are defined, so every name throws. Remote client types send the
    ''' request to the provider.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Dim _fetchName As String = fetchName
                Select Case _fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally every method name fails with False and a message naming this type. Remote client
    ''' types send the call to the provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String,
                                                      ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Dim _methodName = methodName
                Select Case _methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same pattern as the string overload: provider for remote clients, False with an error
    ''' message for every name locally.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientServer, ISystemArguments.ClientTypeIndex.Terminal
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Dim _fetchName = fetchName
                Select Case _fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function

#End Region

#Region "List Methods that return collections of a Class or DataTypes"

    ''' <summary>
    ''' Passes Nothing as the filter, so which rows come back depends on how Data.CreateCommand
    ''' treats a missing filter.
    ''' </summary>
    Public Function ListAsSalesModifiers() As List(Of SalesModifier)
        Return ListAsSalesModifiers(Nothing)
    End Function

    ''' <summary>
    ''' Same row-to-object loop as SalesModifiers, but returns a List, and it also runs SQL through
    ''' mDb for every client type.
    ''' </summary>
    Private Function ListAsSalesModifiers(filterArgs As IFilterArguments) As List(Of SalesModifier)
        Dim dataObjects As New List(Of SalesModifier)
        Dim table As DataTable
        Dim dataObject As SalesModifier
        Dim selectSqlCode As String = FieldNames.OpenRecordSelect
        Dim whereSqlCode As String = String.Empty

        Using command As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSqlCode, whereSqlCode)
            table = Data.ExecuteDataTable(mSysArgs, mDbTransaction, command)
        End Using

        For Each row As DataRow In table.Rows
            dataObject = New SalesModifier(mSysArgs, mDbTransaction)
            dataObject.OpenRecordByDataRow(row)
            dataObjects.Add(dataObject)
        Next

        Return dataObjects

    End Function

#End Region

#Region "List by Other Field methods"

#Region "List by DeletedDate Methods"

    ''' <summary>
    ''' Returns the SalesModifier by the deleted date.
    ''' </summary>
    Public Function SalesModifiersByDeletedDate(value As Date) As IQueryable(Of SalesModifier)

        ' Matches rows whose DeletedDate is on or after value. ClearFilterParameters is not
        ' called, so the constructor's default deleted-date condition stays alongside this one.
        Dim args As New SalesModifier.FilterArguments
        args.DeletedDate(">=") = value

        Return SalesModifiers(args)

    End Function
    ''' <summary>
    ''' Returns the SalesModifier by the deleted date.
    ''' </summary>
    ''' <returns>A datatable of SalesModifier.</returns>
    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable

        ' The same on-or-after condition, sent through ListAsDataTable, so remote client types get
        ' the result from the provider.
        Dim args As New SalesModifier.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsDataTable(args)

    End Function
    ''' <summary>
    ''' Returns the SalesModifier by the deleted date.
    ''' </summary>
    ''' <returns>A list of SalesModifier.</returns>
    Public Function ListAsSalesModifiersByDeletedDate(value As Date) As List(Of SalesModifier)

        ' The same on-or-after filter, returned as a list of loaded objects.
        Dim args As New SalesModifier.FilterArguments
        args.DeletedDate(">=") = value
        Return ListAsSalesModifiers(args)

    End Function
    ''' <summary>
    ''' Returns the SalesModifier by the deleted date.
    ''' </summary>
    ''' <returns>A datatable of SalesModifier.</returns>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable

        ' The same on-or-after filter, returned as the id and code combo table.
        Dim args As New SalesModifier.FilterArguments
        args.DeletedDate(">=") = value
        Return FetchListForComboControl(args)

    End Function
    ''' <summary>
    ''' Returns the record count by deleted date.
    ''' </summary>
    ''' <returns>A record count in an integer</returns>
    Public Function RecordCountByDeletedDate(value As Date) As Integer

        ' Counts rows under the same on-or-after filter, with the default deleted-date condition
        ' still present.
        Dim args As New SalesModifier.FilterArguments
        args.DeletedDate(">=") = value
        Return RecordCount(args)

    End Function
#End Region


#End Region

End Class
