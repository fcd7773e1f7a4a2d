' Maps one row of the CountryOfOrigin table to an editable business object and carries its reads,
' saves, deletes and reactivation. Each instance holds a single DataRow whose columns come from
' mDataTableInit and whose names come from the nested FieldNames class. The nested FilterArguments
' builds the conditions that the open, list, count and delete calls hand to the shared data
' helpers. When the client type is Remote or WebClient, saves, deletes, checks and lists go to
' mSysArgs.DalvaVanProvider and no SQL runs locally; otherwise the class builds and runs its own
' SQL. Saves use a ConcurTimeStamp column for optimistic concurrency, and deletes and reactivation
' consult Product records linked by CountryOfOriginId.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports System.Text
Imports DorleZa.Interfaces
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Record object for one country of origin. It also implements IFileImportObjectValidator, so file
''' imports can look a record up by its code through ValidateRecordForImport and read its ID.
''' </summary>
<DataContract>
Public Class CountryOfOrigin : Inherits BaseBusinessClass
    Implements IFileImportObjectValidator

#Region "SQL Fragments"

    ''' <summary>
    ''' Column used as the display column. FilterArguments.CountryOfOriginDescription filters on
    ''' this name, which has the same text as FieldNames.CountryOfOriginDescription.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CountryOfOriginDescription"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon and also used directly in the delete error text,
    ''' so it shapes messages such as "Error Deleting 'Country Of Origin' Record: ...".
    ''' </summary>
    Public Const ClassNameToText As String = "Country Of Origin"

    ''' <summary>
    ''' Bracketed, schema-qualified name used as the table key in every filter, in
    ''' GetOpenRecordSelect and in FieldNames.OpenRecordSelect. The INSERT and UPDATE statements
    ''' spell the same name out literally, so a rename must change both places.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CountryOfOrigin]"

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase against the ConcurTimeStamp field when
    ''' IsTimeStampCurrent reports that the stored stamp no longer matches the loaded one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for the local ListAsDataTable path. The aliases with spaces become the column
    ''' names of the returned DataTable, while CountryOfOriginId keeps its own name; ListAsDataTable
    ''' passes this text to CreateCommand together with a WHERE clause built from the filter and
    ''' with LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CountryOfOriginId, CountryOfOriginCode As [Country Of Origin Code], CountryOfOriginDescription As [Country Of Origin Description] FROM [dbo].[CountryOfOrigin]"
    ''' <summary>
    ''' Sorts the list by description, not by code. The leading space keeps the fragment apart from
    ''' whatever text precedes it when the pieces are joined.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CountryOfOriginDescription"
#End Region

    ''' <summary>
    ''' Typed filter builder for this table. Each property is indexed by an operator string that
    ''' defaults to "=". Its setter records a condition through SetFilter with the table name, the
    ''' column and the DbType, and its getter reads back the stored value or a default. Callers set
    ''' conditions such as .Id("&lt;&gt;") = 5 and pass the object to the open, count, list or
    ''' delete methods.
    ''' </summary>
    Public Class FilterArguments : Inherits BaseFilterArguments

#Region " Fields "
        ''' <summary>
        ''' Every new instance starts with the base class's default DeletedDate parameter for this
        ''' table, added before any condition the caller sets.
        ''' </summary>
        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub
#End Region

#Region " ID "
        ''' <summary>
        ''' Filters on CountryOfOriginId as Int32. When no Id condition is stored, the getter
        ''' returns 0, which is also the ID of an unsaved record.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Id, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.Id, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " CODE "

        ''' <summary>
        ''' Code filter sent as DbType.AnsiString; when unset it reads back as an empty string.
        ''' </summary>
        Public Property CountryOfOriginCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginCode, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.CountryOfOriginCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region

#Region " DESCRIPTION "

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column, which resolves to the CountryOfOriginDescription
        ''' column.
        ''' </summary>
        Public Property CountryOfOriginDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region

#Region " DELETED DATE "

        ''' <summary>
        ''' The getter's default #12:00:00 AM# is the VB literal for Date.MinValue, returned when no
        ''' DeletedDate condition is stored.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, #12:00:00 AM#)
            End Get
            Set(value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair of conditions on DeletedDate through the base SetDateRange, instead
        ''' of a single operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
#End Region

#Region " CREATED DATE TIME "

        ''' <summary>
        ''' For a Date, a default of Nothing is also Date.MinValue, so an unset filter reads back
        ''' the same way as the DeletedDate filter.
        ''' </summary>
        Public Property CreatedDateTime(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(value As DateTime)
                Me.SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Range counterpart for CreatedDateTime, built through the same SetDateRange helper.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub
#End Region

#Region " CONCUR TIME STAMP "

        ''' <summary>
        ''' Byte-array filter sent as DbType.Binary. IsTimeStampCurrent combines it with Id to test
        ''' whether the stored row still carries the stamp this instance loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(value As Byte())
                Me.SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

    ''' <summary>
    ''' Lets base-class code that works with IFilterArguments obtain a filter of this table's own
    ''' type.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments

    End Function
    ''' <summary>
    ''' Turns a property name into its column for filter expressions. For example, the member
    ''' CountryOfOriginCode maps to the column CountryOfOriginCode, and ID maps to
    ''' CountryOfOriginId. Any other member, such as Products or UniqueDescription, throws
    ''' NotSupportedException, so a new filterable property needs its own Case here.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.ID
            Case "CountryOfOriginCode"
                Return FieldNames.CountryOfOriginCode
            Case "CountryOfOriginDescription"
                Return FieldNames.CountryOfOriginDescription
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
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Delegates to UniqueDescription, so a record's text form is its code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' Built from the code alone: a record with code "ZA" yields "ZA" whatever its description is.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As StringBuilder = New StringBuilder
            If (sb.Length > 0) Then sb.Append(", ")
            sb.Append(Me.CountryOfOriginCode)
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' FindMember names the code column, PrimaryKeyFieldName and ValueMember both name
    ''' CountryOfOriginId, and DisplayMember names the description. A list bound through these
    ''' members therefore holds the id as its value and shows the description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.CountryOfOriginCode
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.ID
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.ID
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return FieldNames.CountryOfOriginDescription
        End Get
    End Property
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#Region " Property Code "
    ''' <summary>
    ''' Reads and writes the DataRow column directly, and the setter trims the value, so " ZA " is
    ''' stored as "ZA". The attributes cap the code at 10 characters and mark it required for
    ''' annotation-based validation. ValidateRecord separately rejects an empty code, and
    ''' ValidateRecordUsingDatabase rejects a duplicate.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CountryOfOriginCode)>
    <StringLength(10)>
    <Required(ErrorMessage:="Code is required")>
    Public Property CountryOfOriginCode As String
        Get
            Return mDataRow(FieldNames.CountryOfOriginCode)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.CountryOfOriginCode) = Trim(Value)
        End Set
    End Property
#End Region
#Region " Property Description "
    ''' <summary>
    ''' Follows the same pattern as the code: trimmed on write, limited to 50 characters by its
    ''' attribute, and required both by annotation and by ValidateRecord.
    ''' </summary>
    <DisplayName("Description")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CountryOfOriginDescription)>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property CountryOfOriginDescription As String
        Get
            Return mDataRow(FieldNames.CountryOfOriginDescription)
        End Get
        Set(ByVal Value As String)
            mDataRow(FieldNames.CountryOfOriginDescription) = Trim(Value)
        End Set
    End Property
#End Region
#Region " Property DeletedDate "
    ''' <summary>
    ''' The setter normalises the deletion marker. Nothing (Date.MinValue) becomes EmptyDateValue,
    ''' and RecordIsDeleted becomes True only when the stored value differs from EmptyDateValue.
    ''' Assigning EmptyDateValue is therefore how ReActivateRecord marks a row live again.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As DateTime
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal Value As DateTime)
            If Value = Nothing Then Value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = Value
        End Set
    End Property
#End Region
#Region " Property CreatedDateTime "
    ''' <summary>
    ''' Read-only. A DBNull column, as on a row not prepared by AddNew, reads back as Nothing
    ''' (Date.MinValue) instead of failing to convert DBNull to Date. AddNew fills it from the local
    ''' clock, but the INSERT statement's column list does not include this column.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property
#End Region
#Region " Property ConcurTimeStamp "
    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency and hidden by its UIHint. DBNull reads
    ''' back as Nothing, which is the state of a new record until its first insert returns a stamp
    ''' through the output parameter.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Runs a query on every access and caches nothing. A Product object on the same transaction
    ''' lists the products linked to this ID, with CreatedDateTime passed as the date argument.
    ''' </summary>
    Public ReadOnly Property Products() As Generic.List(Of Product)
        Get
            Dim datObjects As Product = New Product(mSysArgs, mDbTransaction)
            Return datObjects.ListAsProductsByCountryOfOriginId(Me.ID, Me.CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Resets the instance to a fresh unsaved record. mbIsNew makes SaveRecord insert, and OldId 0
    ''' means no stored row is targeted. The new DataRow takes its column defaults from
    ''' mDataTableInit, plus CreatedDateTime from the local clock and the EmptyDateValue deletion
    ''' marker.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub
    ''' <summary>
    ''' Turns the loaded record into a copy to be inserted. The field values stay, but ID and OldId
    ''' become 0 and mbIsNew is set, so the next SaveRecord inserts a new row with its own identity
    ''' and stamp. Because the code is kept, it must be changed before saving, or the duplicate
    ''' check will find the source row.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        Me.OldId = 0
        mDataRow.Item(FieldNames.ID) = 0
    End Sub
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' Turns a single id into an Id = filter. DBNull returns False without a query. Because of
    ''' CInt, a value such as "12" is accepted, while a non-numeric value throws.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return RecordExists(filterArgs)

    End Function
    ''' <summary>
    ''' Builds a blank row from a new instance's table, so the template has exactly the columns from
    ''' mDataTableInit. It then hands the caller's row, the template and the FieldNames list to the
    ''' base InitDataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim row As DataRow = New CountryOfOrigin(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, row, FieldNames.ToArray)
    End Sub
    ''' <summary>
    ''' Finds the id that matches a code through the generic base helper, with Integer as the id
    ''' type.
    ''' </summary>
    Public Function GetIdByCode(ByVal [value] As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)([value])

    End Function
    ''' <summary>
    ''' The column list comes from FieldNames.ToArray, the same list InitDataRow passes on, so the
    ''' two always stay in step.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function
    ''' <summary>
    ''' Zero is refused before any query: CInt(0), CInt("0") and CInt(Nothing) all give 0 and return
    ''' a Failure result. Any other value becomes an Id = filter for OpenRecordByFilterArguments,
    ''' and a non-numeric value throws from CInt.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult

        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With

        Return Me.OpenRecordByFilterArguments(filterArgs)

    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

#Region "Custom OpenBy methods"
    ''' <summary>
    ''' Opens by an exact match on the code, sent as AnsiString. The base overload decides what
    ''' happens when no row, or more than one row, matches.
    ''' </summary>
    Public Function OpenRecordByCountryOfOriginCode(countryOfOriginCode As String) As IMethodResult

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .CountryOfOriginCode("=") = countryOfOriginCode
        End With


        Return OpenRecordByFilterArguments(filterArgs)

    End Function
    ''' <summary>
    ''' Checks whether any row has the given code, without loading it into this instance.
    ''' </summary>
    Public Function RecordExistsForCountryOfOriginCode(countryOfOriginCode As String) As Boolean

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .CountryOfOriginCode("=") = countryOfOriginCode
        End With

        Return Me.RecordExists(filterArgs)

    End Function
#End Region

    Public Overrides Function SaveRecord() As Torvovia.Interfaces.IMethodResult

        Return MyBase.SaveRecord()

    End Function
    ''' <summary>
    ''' Saves the current row and returns a status instead of throwing. Local clients run the field
    ''' and database checks, then a parameterised INSERT or UPDATE, then copy the new id and stamp
    ''' back into the row. The zalbeRexAction chosen from mbIsNew is used both for the audit and for
    ''' the broadcast.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult
        Dim saveAction As Torvovia.Interfaces.IObjectEvents.zalbeRexAction
        Dim writeResult As IMethodResult = New MethodResult

        'Check for new record
        If mbIsNew Then
            saveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert
        Else
            saveAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
        End If

        'Validate record
        Dim ValidateRecordResults As Generic.List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            ' Remote and web clients send the whole save to DalvaVanProvider. No local
            ' validation or SQL runs on this path. Success depends only on the provider's
            ' return value, and error text arrives through the ByRef ErrorMessage.
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient

                Dim saveResult As New MethodResult
                With saveResult
                    If mSysArgs.DalvaVanProvider.SaveRecordData(Me, .ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(saveAction, Me.ID)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                result = saveResult

            Case Else

                ' Cleared first so that a value left by an earlier failed save does not carry
                ' over; only the zero-rows branch below sets it again.
                Me.ReOpenRequired = False 'Default no reopen

                ' The field checks and the database checks add to the same list, so one result can
                ' carry both an empty-code error and a concurrency error. Any entry stops the save
                ' before any SQL runs.
                ValidateRecordResults = Me.ValidateRecord()
                Me.ValidateRecordUsingDatabase(ValidateRecordResults)
                If ValidateRecordResults.Count > 0 Then
                    result = New MethodResult(ValidateRecordResults)
                ElseIf Not Me.HasChanges Then
                    ' With no pending changes the save succeeds without SQL, so OldId, mbIsNew and
                    ' the stamp stay as they were.
                    result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else

                    Try

                        ' mbIsNew is passed both to choose INSERT or UPDATE and to set the
                        ' direction of the ConcurTimeStamp parameter, so on this path the two
                        ' always agree.
                        Dim sqlComm As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                        Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs,
                                                                                         mDbTransaction,
                                                                                         sqlComm)
                        ' Zero rows means the UPDATE's WHERE on CountryOfOriginId = @WhereId AND
                        ' ConcurTimeStamp = @ConcurTimeStamp matched nothing, as when another user
                        ' changed the row after validation read its stamp. The method returns
                        ' here, skipping writeResult, the audit and AcceptChanges.
                        If rowsAffected = 0 Then
                            Me.ReOpenRequired = True 'A rollback may be required
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If
                        If mbIsNew Then
                            ' For an insert, the new identity arrives through the ReturnId output
                            ' parameter, which the same batch sets from SCOPE_IDENTITY(). Without
                            ' this the row would keep ID 0, and the OldId assignment below would
                            ' leave OldId at 0.
                            mDataRow(FieldNames.CountryOfOriginId) = CInt(mDb.GetParameterValue(sqlComm, "ReturnId"))
                        End If
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            ' Both the INSERT and the UPDATE batch select the row's current
                            ' ConcurTimeStamp into the output parameter. Storing it here lets the
                            ' next UPDATE match the row again instead of failing the concurrency
                            ' check.
                            mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(sqlComm, FieldNames.ConcurTimeStamp)
                        End If

                        ' The audit runs before AcceptChanges, while the DataRow still holds both
                        ' its original and its current values; AcceptChanges then makes the saved
                        ' values the new originals.
                        Me.SaveRecordAudit(saveAction)
                        mDataRow.AcceptChanges()

                        ' Listeners are told only after the row has been accepted in memory;
                        ' SaveCheckedListData passes False to suppress this for its inner saves.
                        If broadCastEvents Then
                            Me.Broadcast(saveAction, Me.ID)
                        End If
                        ' OldId now equals ID, so a later UPDATE targets this row through @WhereId
                        ' and IsTimeStampCurrent checks the right id.
                        Me.OldId = Me.ID
                        mbIsNew = False
                        writeResult.Result = IMethodResult.MethodResultStatus.Success

                    Catch ex As Exception
                        ' Any exception, including a database error, becomes an error result with
                        ' a fixed caption. When it is thrown before AcceptChanges, the row's
                        ' changes stay pending.
                        writeResult = New MethodResult("Error Saving Country Of Origin", ex)
                    End Try
                    result = writeResult

                End If
        End Select

        Return result

    End Function

    ''' <summary>
    ''' Synchronises link rows for a checked list. Remote and WebClient clients pass every argument
    ''' to the provider. Locally, each checked value leads to an existence test and, when nothing is
    ''' found, an AddNew plus SaveRecord(False); each unchecked id that exists is deleted with
    ''' enforcement on. The first non-success result is returned at once, so inserts or deletes
    ''' already made in the same call stay in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues() As Object,
                                                  unCheckedValues() As Object,
                                                  optionalArgument As Object) As IMethodResult

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient

                Dim saveResult As New MethodResult
                With saveResult
                    If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me,
                                                                    parentObjectTypeName,
                                                                    parentId,
                                                                    checkedValues,
                                                                    unCheckedValues,
                                                                    optionalArgument,
                                                                    .ErrorMessage) Then

                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With
                result = saveResult

            Case Else

                Dim intParentId As Integer = CInt(parentId)
                Dim res As IMethodResult

                Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

                With filterArgs

                    For idx As Integer = 0 To checkedValues.Length - 1

                        Dim thisId = CInt(checkedValues(idx))
                        'Do we already hold a link record??
                        .ClearFilterParameters()
                        If Not Me.RecordExists(filterArgs) Then
                            ' AddNew replaces this instance's row, so whatever record the instance
                            ' held before the loop is no longer loaded afterwards.
                            Me.AddNew()
                            res = Me.SaveRecord(False)

                            If (res.Result <> IMethodResult.MethodResultStatus.Success) Then
                                Return res
                            End If

                        End If

                    Next

                    For idx As Integer = 0 To unCheckedValues.Length - 1

                        Dim thisId = CInt(unCheckedValues(idx))
                        .ClearFilterParameters()
                        ' Each unchecked id becomes an Id = filter, and an id with no row is
                        ' skipped.
                        .Id("=") = thisId
                        'Are we to delete the linked data
                        If Me.RecordExists(filterArgs) Then
                            ' EnforceDelete stays True on this instance after the loop. Later
                            ' DeleteRecord calls on it therefore no longer take the early return
                            ' for rows already marked deleted.
                            Me.EnforceDelete = True
                            res = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If res.Result <> IMethodResult.MethodResultStatus.Success Then Return res
                        End If

                    Next

                End With

                ' Success is reported only after both loops finish without an early return.
                result = New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select

        Return result

    End Function
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property
    ''' <summary>
    ''' The statement type follows the instance's mbIsNew, while bIsInsert controls only how the
    ''' parameters are set up. Callers should pass the same flag for both, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim myDbCommand As DbCommand

        If mbIsNew Then
            myDbCommand = Me.CreateInsertDbCommand(myDb)
        Else
            myDbCommand = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand

    End Function
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim strSQL As New StringBuilder

        strSQL.Append("INSERT INTO [dbo].[CountryOfOrigin](")
        strSQL.Append(FieldNames.CountryOfOriginCode)
        strSQL.Append(", ")
        strSQL.Append(FieldNames.CountryOfOriginDescription)
        strSQL.Append(", ")
        strSQL.Append(FieldNames.DeletedDate)
        strSQL.Append(") VALUES(")
        strSQL.Append(" @" & FieldNames.CountryOfOriginCode)
        strSQL.Append(", @" & FieldNames.CountryOfOriginDescription)
        strSQL.Append(", @" & FieldNames.DeletedDate)
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CountryOfOrigin] WHERE CountryOfOriginId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(strSQL.ToString)

    End Function
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim strSQL As New StringBuilder
        strSQL.Append("UPDATE [dbo].[CountryOfOrigin] SET ")
        strSQL.Append(Me.SaveRecordUpdateSQLGet)
        strSQL.Append(" WHERE CountryOfOriginId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CountryOfOrigin] WHERE CountryOfOriginId=@WhereId")

        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        ' WhereId is the only parameter added here; the field parameters and the standard
        ' parameters are added afterwards by SaveRecordDbCommandCreateAddParameters.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, Me.OldId)

        Return myDbCommand

    End Function
    ''' <summary>
    ''' Adds the parameters that both statements share. The ConcurTimeStamp parameter is created
    ''' through SqlClient types, so the command must be a SqlCommand; CType throws
    ''' InvalidCastException for a command from any other provider.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database,
                                                                   ByVal myDbCommand As System.Data.Common.DbCommand,
                                                                   bIsInsert As Boolean)

        'CODE
        myDb.AddInParameter(myDbCommand, FieldNames.CountryOfOriginCode, DbType.String, Me.CountryOfOriginCode)
        'DESCRIPTION
        myDb.AddInParameter(myDbCommand, FieldNames.CountryOfOriginDescription, DbType.String, Me.CountryOfOriginDescription)
        'DELETED DATE
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, Me.DeletedDate)
        '"Standard" parameters
        Dim concurTSParameter As SqlClient.SqlParameter =
                CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@" & FieldNames.ConcurTimeStamp,
                                                                        SqlDbType.Binary, 14)
        ' For an insert the stamp is output only, because no stored row exists to compare against.
        ' For an update it is InputOutput: it sends the loaded stamp to the WHERE clause and
        ' receives the new one from the trailing SELECT.
        If bIsInsert Then
            concurTSParameter.Direction = ParameterDirection.Output
        Else
            concurTSParameter.Direction = ParameterDirection.InputOutput
            concurTSParameter.Value = Me.ConcurTimeStamp
        End If
        ' ReturnId is an output for both statement types: the insert fills it from
        ' SCOPE_IDENTITY() and the update echoes @WhereId, but SaveRecord reads it only after
        ' inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub
    ''' <summary>
    ''' Field checks that need no database. String.IsNullOrEmpty catches both Nothing and "", and
    ''' because the setters trim, a value of only spaces is stored as "" and is rejected too. An
    ''' empty list means the fields passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As Generic.List(Of IValidateRecordResult)

        Dim errors As Generic.List(Of IValidateRecordResult) = New Generic.List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(Me.CountryOfOriginCode) Then _
            errors.Add(New ValidateRecordResult(FieldNames.CountryOfOriginCode, "Code must be specified."))

        If String.IsNullOrEmpty(Me.CountryOfOriginDescription) Then _
        errors.Add(New ValidateRecordResult(FieldNames.CountryOfOriginDescription, "Description must be specified."))

        Return errors

    End Function
    ''' <summary>
    ''' Database checks, appended to the caller's list. The duplicate test counts rows with the same
    ''' code and a different id. For a new record with ID 0 and code "ZA", any stored row coded "ZA"
    ''' counts; for record 5, its own row is excluded by Id &lt;&gt; 5. The concurrency test then
    ''' compares the loaded stamp with the stored one, so a stale record fails here before any
    ''' UPDATE is tried.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As Generic.List(Of IValidateRecordResult))

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .CountryOfOriginCode("=") = Me.CountryOfOriginCode
            .Id("<>") = Me.ID
        End With

        If Me.RecordCount(filterArgs) > 0 Then _
        errors.Add(New ValidateRecordResult(FieldNames.CountryOfOriginCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))

        'Concurency Check
        If Not Me.IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))

    End Sub
    ''' <summary>
    ''' Checks that the row identified by OldId still carries the stamp this instance holds, by
    ''' passing an Id plus ConcurTimeStamp filter to the base overload. The length guard returns
    ''' True without a query when no stamp column name is set.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If (FieldNames.ConcurTimeStamp).Length = 0 Then Return True
        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id("=") = Me.OldId
            .ConcurTimeStamp("=") = Me.ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)

    End Function
    ''' <summary>
    ''' Deletes one record by id and reports the outcome as a result. Zero is refused up front
    ''' through value.Equals(0), which matches a boxed Integer 0 but not a Long 0 or the string "0".
    ''' Remote and WebClient clients delegate and pass EnforceDelete along. Locally the record is
    ''' opened and checked, its children are handled, and the row is deleted before the audit and
    ''' the broadcast.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        If value.Equals(0) Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where " & FieldNames.ID & " has not been specified.")

        End If

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient

                result = New MethodResult
                With result
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me,
                                                             value,
                                                             ignoreWarnings,
                                                             Me.EnforceDelete,
                                                             .ErrorMessage) Then
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Exception
                    End If
                End With

            Case Else
                Try

                    ' Opening loads the record into this instance, so DeletedDate, the audit and
                    ' the broadcast below all refer to the row being deleted. It also replaces
                    ' whatever record this instance held before.
                    result = Me.OpenRecord(value)

                    ' A record whose DeletedDate is earlier than the server's current date counts
                    ' as already deleted. Unless EnforceDelete is set, it is reported as success
                    ' without touching the database.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso ((Me.DeletedDate < Me.mSysArgs.GetServerDate(Me.mDbTransaction))) And (Me.EnforceDelete = False) Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    ' DeleteRecordOK is called with ignoreWarnings forced to True, so only errors,
                    ' such as linked Product records, stop the delete. The caller's own
                    ' ignoreWarnings goes on to DeleteChildren.
                    result = Me.DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    'Delete any possible child data
                    result = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
                    Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments
                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                    End With

                    ' The Using block disposes the command once it has run, whether or not
                    ' execution throws.
                    Using myDbCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                        Dim rowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                    End Using

                    ' RecordIsDeleted, the audit and the broadcast follow only a completed delete
                    ' statement; an exception skips all three.
                    Me.RecordIsDeleted = True
                    Me.DeleteRecordAudit()
                    If broadCastEvents Then Me.Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch ex As Exception
                    'Checks for foreign key violations
                    If TypeOf (ex) Is SqlClient.SqlException AndAlso
                        CType(ex, SqlClient.SqlException).Number = 547 Then
                        ' This branch returns a message built by CoreApplication from the SQL
                        ' error text; every other exception falls through to the generic message
                        ' below.
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    End If

                    result = New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                End Try

        End Select

        Return result

    End Function
    ''' <summary>
    ''' Decides whether a delete may go ahead. The result starts as Failure and becomes Success only
    ''' on a clear path. Locally, a positive count of Product records with this id, as of Date.Now,
    ''' appends an error such as "Country Of Origin is currently assigned to 3 ... record(s), cannot
    ''' delete". Any error text returns Failure. After that, ignoreWarnings returns Success, and
    ''' otherwise a non-empty warning still returns Failure.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As [Object], ignoreWarnings As Boolean) As IMethodResult


        Dim deleteOkResult = New MethodResult(IMethodResult.MethodResultStatus.Failure)


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient

                With deleteOkResult
                    ' The provider fills ErrorMessage and WarningMessage through ByRef arguments;
                    ' the status follows only the provider's Boolean result.
                    If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, .ErrorMessage, .WarningMessage, ignoreWarnings) Then
                        .Result = IMethodResult.MethodResultStatus.Success
                    Else
                        .Result = IMethodResult.MethodResultStatus.Failure
                    End If
                    Return deleteOkResult
                End With

            Case Else
                Dim datObjectName As String = Me.ClassNameAsWords
                Dim datObject As Product = New Product(mSysArgs, mDbTransaction)
                Dim recordCount As Integer = datObject.RecordCountByCountryOfOriginId(CInt(value), Date.Now)

                If recordCount > 0 Then
                    With deleteOkResult
                        .ErrorMessage &= datObjectName & " is currently assigned to " & recordCount & " " & datObject.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                    End With

                End If

                If Len(deleteOkResult.ErrorMessage) > 0 Then
                    Return deleteOkResult
                End If

                If ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                If Len(deleteOkResult.WarningMessage) > 0 Then Return deleteOkResult

                deleteOkResult.Result = IMethodResult.MethodResultStatus.Success
                Return deleteOkResult
        End Select

    End Function
    ''' <summary>
    ''' Delegates to the base helper with a new instance built from mSysArgs alone, without this
    ''' instance's transaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object,
                                                 broadCastEvents As Boolean,
                                                 ignoreWarnings As Boolean,
                                                 allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New CountryOfOrigin(mSysArgs), ids, broadCastEvents, ignoreWarnings,
                                  allowEnforcedDelete)

    End Function
    ''' <summary>
    ''' Passes a new filter, which carries only its constructor's default DeletedDate parameter,
    ''' with broadcasting and warning-ignoring both off.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        Return MyBase.DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function
    ''' <summary>
    ''' Returns Success without any database work. DeleteRecord calls it between DeleteRecordOK and
    ''' the row delete and stops on any other status; the Try turns a thrown exception into an error
    ''' result.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object,
                                                broadCastEvents As Boolean,
                                                ignoreWarnings As Boolean) As IMethodResult

        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Country Of Origin", ex)
        End Try

    End Function
    Private Function GetDeleteFilterArguments() As CountryOfOrigin.FilterArguments

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments

        If EnforceDelete Then filterArgs.ClearFilterParameters()

        Return filterArgs

    End Function
    ''' <summary>
    ''' Reactivates a record and its products. A separate instance on the same transaction opens the
    ''' record, so this instance's own row is left unchanged. A failed open or save throws
    ''' ApplicationException with the result's message instead of returning it.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)

        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        Dim dat = New CountryOfOrigin(mSysArgs, mDbTransaction)
        Dim res As IMethodResult = dat.OpenRecord(value)
        If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(res.ErrorMessage)

        ' Store Deleted Date
        Dim originalDeletedDate As Date = dat.DeletedDate.AddMinutes(-1)
        ' Assigning EmptyDateValue through the property also resets RecordIsDeleted before the
        ' save.
        dat.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        res = dat.SaveRecord()
        If res.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(res.ErrorMessage)
        ' Children are reactivated only after the parent save succeeds, using a cutoff one minute
        ' before the stored deletion: a record deleted at 10:30 passes 10:29.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub
    ''' <summary>
    ''' Lists the products for the id with the cutoff date and calls ReActivateRecord on each one
    ''' with its own ID. If one call throws, the loop stops and the products already done stay
    ''' reactivated.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Dim productData As Product = New Product(mSysArgs, mDbTransaction)
        Dim productList As List(Of Product) = productData.ListAsProductsByCountryOfOriginId(CInt(value), originalDeletedDate)
        For Each childProduct As Product In productList
            childProduct.ReActivateRecord(childProduct.ID)
        Next
    End Sub
    ''' <summary>
    ''' Returns every record matched by a new FilterArguments as an in-memory IQueryable, so LINQ
    ''' queries over it run in memory, not in SQL.
    ''' </summary>
    Public Function CountryOfOrigins() As IQueryable(Of CountryOfOrigin)

        Return CountryOfOrigins(New FilterArguments)

    End Function
    ''' <summary>
    ''' Loads each matching row with FieldNames.OpenRecordSelect and no ORDER BY. It then builds one
    ''' fully loaded instance per row, on the same transaction, through OpenRecordByDataRow. The
    ''' list is copied to an array before AsQueryable.
    ''' </summary>
    Private Function CountryOfOrigins(filterArgs As IFilterArguments) As IQueryable(Of CountryOfOrigin)
        Dim resultList As Generic.List(Of CountryOfOrigin) = New Generic.List(Of CountryOfOrigin)
        Dim datTable As DataTable
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim dat As CountryOfOrigin
        For Each row As DataRow In datTable.Rows
            dat = New CountryOfOrigin(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            resultList.Add(dat)
        Next

        Return resultList.ToArray.AsQueryable

    End Function
    ''' <summary>
    ''' Lists through a new filter, so the constructor's default DeletedDate parameter applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable

        Return ListAsDataTable(New FilterArguments)

    End Function
    ''' <summary>
    ''' Remote and WebClient clients get the provider's table unchanged. Locally only an empty
    ''' OptionalStringArgument is accepted, and any other value throws SystemException. The WHERE
    ''' text built from the filter goes to CreateCommand with LIST_SQL and its ORDER BY, so the rows
    ''' come back sorted by description.
    ''' </summary>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Dim datTable As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim sql As String
                Dim orderBySql As String
                Dim groupBySql As String

                Dim optionalStringArg As String = filterArgs.OptionalStringArgument

                If optionalStringArg = "" Then
                    sql = LIST_SQL
                    orderBySql = LIST_SQL_ORDER_BY
                    groupBySql = ""
                Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End If

                Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb,
                                                                  mDbTransaction,
                                                                  filterArgs,
                                                                  sql,
                                                                  whereSql,
                                                                  orderBySql,
                                                                  groupBySql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

        End Select

        Return datTable

    End Function
    Public Overrides Function FetchListForComboControl() As DataTable

        Return FetchListForComboControl(New FilterArguments)

    End Function
    ''' <summary>
    ''' Combo list of id and code only, aliased ID and Code and sorted by code in ascending order.
    ''' The same OptionalStringArgument rule as in ListAsDataTable applies, and the SQL pieces go to
    ''' the base overload.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim orderBySql As String
        Dim groupBySql As String

        Dim optionalStringArg As String = filterArgs.OptionalStringArgument
        If optionalStringArg = "" Then
            groupBySql = ""
            orderBySql = ""
            sql = "SELECT  [dbo].[CountryOfOrigin].CountryOfOriginId As [ID], " &
    "[dbo].[CountryOfOrigin].CountryOfOriginCode AS [Code] FROM [dbo].[CountryOfOrigin]"

            orderBySql = " ORDER BY [dbo].[CountryOfOrigin].CountryOfOriginCode ASC"
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        Dim whereSql As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchListForComboControl(filterArgs,
                                           sql,
                                           whereSql,
                                           orderBySql,
                                           groupBySql)

    End Function
    ''' <summary>
    ''' Tests whether a row's code is unique within a DataTable that is already loaded, not in the
    ''' database. The code column name passes through GetMappedFieldNames first, so the comparison
    ''' uses whatever column name the base maps it to.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean

        Dim uniqueFieldNames() As String = {FieldNames.CountryOfOriginCode}
        uniqueFieldNames = MyBase.GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)

    End Function
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return Me.FetchList(filterArgs, orderBySql)

    End Function
    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, so FetchList(Nothing) behaves like a
    ''' call with only the default DeletedDate parameter. The select returns id, code, description,
    ''' deleted date and stamp under display aliases. orderBySql comes from the caller and is empty
    ''' when called through the one-argument overload.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then
            filterArgs = New CountryOfOrigin.FilterArguments
        End If

        Dim sql As String
        Dim whereSQL As String
        Dim groupBySQL As String

        Dim optionalStringArg As String = filterArgs.OptionalStringArgument

        If optionalStringArg = "" Then
            sql = "SELECT " &
        "[dbo].[CountryOfOrigin].CountryOfOriginId AS [ID], " &
        "[dbo].[CountryOfOrigin].CountryOfOriginCode AS [Code], " &
        "[dbo].[CountryOfOrigin].CountryOfOriginDescription AS [Description], " &
        "[dbo].[CountryOfOrigin].DeletedDate AS [Deleted Date], " &
        "[dbo].[CountryOfOrigin].ConcurTimeStamp AS [Concur Time Stamp] " &
    "FROM [dbo].[CountryOfOrigin] "
            groupBySQL = ""
        Else
            Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End If

        whereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, sql, whereSQL, orderBySql, groupBySQL)

    End Function
    ''' <summary>
    ''' Remote and WebClient clients forward the named fetch to the provider. Locally no fetch names
    ''' are defined, so every name throws SystemException naming both the fetch and this type.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As System.Data.DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select

        End Select

    End Function
    ''' <summary>
    ''' Same split for generic operations. Locally every method name fails with False and an
    ''' explanatory errmsg, not with an exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient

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
    ''' The DataSet overload follows the same rule and reports through errMsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Remote, ISystemArguments.ClientTypeIndex.WebClient

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select

        End Select

    End Function
    ''' <summary>
    ''' Passes Nothing as the filter straight through to CreateCommand, unlike FetchList, which
    ''' substitutes a new FilterArguments.
    ''' </summary>
    Public Function ListAsCountryOfOrigins() As System.Collections.Generic.List(Of CountryOfOrigin)

        Return ListAsCountryOfOrigins(Nothing)

    End Function
    ''' <summary>
    ''' Uses the same loading loop as CountryOfOrigins but returns the List itself, so callers can
    ''' add or remove items without any effect on the database.
    ''' </summary>
    Private Function ListAsCountryOfOrigins(filterArgs As IFilterArguments) As System.Collections.Generic.List(Of CountryOfOrigin)

        Dim resultList As Generic.List(Of CountryOfOrigin) = New Generic.List(Of CountryOfOrigin)
        Dim datTable As DataTable
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim orderBy As String = String.Empty
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, orderBy)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        Dim dat As CountryOfOrigin
        For Each row As DataRow In datTable.Rows
            dat = New CountryOfOrigin(mSysArgs, mDbTransaction)
            dat.OpenRecordByDataRow(row)
            resultList.Add(dat)
        Next

        Return resultList

    End Function
    ''' <summary>
    ''' Adds a DeletedDate &gt;= value condition to a new filter, on top of the default DeletedDate
    ''' parameter that its constructor adds. The four methods below build the same filter for other
    ''' kinds of output.
    ''' </summary>
    Public Function CountryOfOriginsByDeletedDate(value As DateTime) As IQueryable(Of CountryOfOrigin)

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CountryOfOrigins(filterArgs)

    End Function
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)

    End Function
    Public Function ListAsCountryOfOriginsByDeletedDate(value As DateTime) As System.Collections.Generic.List(Of CountryOfOrigin)

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCountryOfOrigins(filterArgs)

    End Function
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)

    End Function
    ''' <summary>
    ''' Counts the rows for the same condition instead of loading them.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer

        Dim filterArgs As CountryOfOrigin.FilterArguments = New CountryOfOrigin.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)

    End Function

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
    ''' <summary>
    ''' Per-instance setup. It sets ClassNameAsWords to "Country Of Origin", which DeleteRecordOK
    ''' places at the start of its error text, and marks this type as using DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)

        MyBase.NewCommon(sysArgs, transaction)

        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub
    ''' <summary>
    ''' Returns the same column list and table as FieldNames.OpenRecordSelect; when a column is
    ''' added, keep the two in step.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  " &
        FieldNames.CountryOfOriginId & ", " &
        FieldNames.CountryOfOriginCode & ", " &
        FieldNames.CountryOfOriginDescription & ", " &
        FieldNames.DeletedDate & ", " &
        FieldNames.CreatedDateTime & ", " &
        FieldNames.ConcurTimeStamp &
        " FROM " & TABLE_NAME

    End Function
    ''' <summary>
    ''' Dictionary view of the row. Setting it creates the row through NewData when none exists and
    ''' copies the values in. It then derives the state again: OldId from the incoming ID, mbIsNew
    ''' when that ID is 0, and RecordIsDeleted when DeletedDate differs from EmptyDateValue. For
    ''' example, a dictionary with id 7 yields an existing record whose next save updates row 7.
    ''' </summary>
    Public Overrides Property RecordData As Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)

        End Get
        Set(value As Generic.Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            OldId = ID
            mbIsNew = (CInt(mDataRow.Item(FieldNames.ID)) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Exposed to file import through IFileImportObjectValidator. The getter turns DBNull into 0,
    ''' so callers can test for 0 instead of DBNull. The setter stores Nothing or DBNull as DBNull,
    ''' which then reads back as 0.
    ''' </summary>
    Public Overrides Property ID As Object Implements IFileImportObjectValidator.ID
        Get
            If IsDBNull(mDataRow.Item(FieldNames.CountryOfOriginId)) Then
                Return 0
            Else
                Return mDataRow.Item(FieldNames.CountryOfOriginId)
            End If
        End Get
        Set([value] As Object)
            If [value] Is Nothing OrElse IsDBNull([value]) Then
                mDataRow.Item(FieldNames.CountryOfOriginId) = DBNull.Value
            Else
                mDataRow.Item(FieldNames.CountryOfOriginId) = [value]
            End If
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema that every row of this class uses. The defaults make a fresh
    ''' row read as id 0, with an empty code and description and the EmptyDateValue marker.
    ''' CreatedDateTime has no default and stays DBNull until AddNew fills it. ConcurTimeStamp reads
    ''' as Nothing through its property until a save returns a stamp.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim column As DataColumn

            column = New DataColumn(FieldNames.CountryOfOriginId, GetType(Int32))
            column.DefaultValue = 0
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CountryOfOriginCode, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CountryOfOriginDescription, GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)

            column = New DataColumn(FieldNames.DeletedDate, GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)

            column = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Columns.Add(column)

            column = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)

        End With

    End Sub

    ''' <summary>
    ''' Import check for a code column. The generic validator runs first, and on Failure its message
    ''' is replaced with "Country Of Origin is required". Otherwise the code is opened on this
    ''' instance, so a successful call leaves that record loaded. A failed open is thrown and
    ''' caught, becoming an Exception result such as "Error opening country of origin XX. ..." with
    ''' the open's message appended. On success the validator's own result is returned.
    ''' </summary>
    Public Function ValidateRecordForImport(ByRef code As String,
                                            parentCode As String,
                                            requiredField As Boolean) As IMethodResult Implements IFileImportObjectValidator.ValidateRecordForImport

        Try

            Dim res As IMethodResult = FileImportGenericObjectValidator.ValidateObjectCode(code, requiredField)
            If res.Result = IMethodResult.MethodResultStatus.Failure Then
                res.ErrorMessage = "Country Of Origin is required"
                Return res
            End If
            With Me.OpenRecordByCountryOfOriginCode(code)
                If .Result <> IMethodResult.MethodResultStatus.Success Then Throw New Exception(.ErrorMessage)
            End With
            Return res

        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception,
                                    $"Error opening country of origin {code}. {ex.Message}")
        End Try

    End Function


    ''' <summary>
    ''' Single source of column names for SQL, DataRow access and filters. Id and CountryOfOriginId
    ''' hold the same text, so either name reaches the same column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "CountryOfOriginId"
        Public Const CountryOfOriginId As String = Id
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Compile-time select of all six columns, used by CountryOfOrigins and
        ''' ListAsCountryOfOrigins; GetOpenRecordSelect builds the same text at run time.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  " & CountryOfOriginId & ", " &
            CountryOfOriginCode & ", " &
            CountryOfOriginDescription & ", " &
            DeletedDate & ", " &
            CreatedDateTime & ", " &
            ConcurTimeStamp &
            " FROM " & TABLE_NAME

        ''' <summary>
        ''' Returns the six column names in the order mDataTableInit defines them. GetFieldNames and
        ''' InitDataRow pass this list on, so a new column must be added here as well as in
        ''' mDataTableInit and in both selects.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {CountryOfOriginId,
                    CountryOfOriginCode,
                    CountryOfOriginDescription,
                    DeletedDate,
                    CreatedDateTime,
                    ConcurTimeStamp}

        End Function

    End Class

End Class
