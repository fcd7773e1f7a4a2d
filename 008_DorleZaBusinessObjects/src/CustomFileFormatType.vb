' Maps one row of the [dbo].[CustomFileFormatType] table onto an in-memory business object whose
' values live in a single DataRow. It provides open, save, delete, reactivate and list operations
' over that table. Several public operations branch on the client type: Windows and Web clients
' hand the call to DalvaVanProvider, while any other client type builds SQL here and runs it
' through the Data helpers inside the shared transaction. The nested FilterArguments class turns
' typed property assignments into column filters, and the base class uses those filters for
' opening, counting, existence checks and deletion. A direct-path save runs in a fixed order:
' validation, a duplicate-description and timestamp check, the insert or update batch, then
' reading back the id and timestamp before the row's changes are accepted. Deletes are refused
' while child CustomFileFormat records are counted against the type. Reactivation reopens the
' children listed for the type id and its adjusted deleted date.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Text

''' <summary>
''' Each data property reads or writes mDataRow directly, so the save command, which reads those
''' properties back when it builds its parameters, always sees the latest assigned values.
''' </summary>
<System.Runtime.Serialization.DataContract()> _
Public Class CustomFileFormatType
    Inherits BaseBusinessClass


#Region "Class Specific Code"
    Public Const DISPLAY_FIELDNAME As String = "CustomFileFormatTypeDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and DeleteRecord and DeleteRecordOK then build
    ''' their messages from that property rather than from this constant.
    ''' </summary>
    Public Const ClassNameToText As String = "Custom File Format Type"

    ''' <summary>
    ''' Schema-qualified, bracketed name used as the table key in every FilterArguments call and in
    ''' the RadPropertyKey attributes, so filters and property keys refer to the same table text.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[CustomFileFormatType]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase attaches this text to the ConcurTimeStamp field whenever
    ''' IsTimeStampCurrent reports that the in-memory timestamp no longer matches the stored row.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."


    ''' <summary>
    ''' Used only on the direct path of ListAsDataTable. The description column is aliased with
    ''' spaces for display, and the where clause and LIST_SQL_ORDER_BY are joined onto it by
    ''' Data.CreateCommand.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT CustomFileFormatTypeId, CustomFileFormatTypeDescription As [Custom File Format Type Description] FROM [dbo].[CustomFileFormatType]"
    ''' <summary>
    ''' The leading space is needed because this text is appended after the select and where text
    ''' with no separator of its own.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomFileFormatTypeDescription"

    ''' <summary>
    ''' Returns a new instance on every call, so each caller starts from this table's constructor
    ''' defaults rather than from criteria that an earlier caller left behind.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Each property setter records one filter for a column of this table, using the operator
    ''' passed as the property argument, and each getter reads the recorded value back. For example,
    ''' .Id("&lt;&gt;") = 5 adds a not-equal criterion on CustomFileFormatTypeId. Getters ignore the
    ''' operator argument.
    ''' </summary>
    Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every instance starts with the base class's default DeletedDate parameter already
        ''' registered. Callers that want only their own criteria call ClearFilterParameters before
        ''' setting any property.
        ''' </summary>
        Sub New()
            Call AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' When no id filter has been set, the getter returns the supplied default of 0.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CustomFileFormatTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CustomFileFormatTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The filter uses DbType.AnsiString, while the save parameter for the same column uses
        ''' DbType.String.
        ''' </summary>
        Public Property CustomFileFormatTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The getter default is Nothing, which Visual Basic turns into DateTime.MinValue when no
        ''' DeletedDate filter is recorded.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Records a from/to range on DeletedDate in one call, instead of using two comparisons
        ''' through the DeletedDate property.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent pairs this binary filter with an Id filter to ask whether the stored
        ''' row still carries the timestamp held in memory.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
    End Class


    ''' <summary>
    ''' Maps a member used in a filter expression to its column. For example, a member named "ID"
    ''' returns "CustomFileFormatTypeId", while a member named "CustomFileFormats" falls to Case
    ''' Else and throws NotSupportedException. Only these five names are accepted.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "CustomFileFormatTypeId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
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
    ''' <summary>
    ''' Always returns False for this type, whatever the base class would report.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
#End Region

#Region "Constants"
    ''' <summary>
    ''' The Undefined member takes 0, Import takes 1 and Export takes 2.
    ''' </summary>
    Public Enum CustomFileFormatTypeIndex
        Undefined = 0
        Import = 1
        Export = 2

    End Enum
#End Region

#Region "Data Fields"

#End Region

#Region "Constructors"
    ''' <summary>
    ''' All four constructors pass their arguments straight to the base class. The ones that take a
    ''' DbTransaction let this object, and the child and helper instances it creates from mSysArgs
    ''' and mDbTransaction, work inside the caller's transaction.
    ''' </summary>
    Sub New()
        MyBase.New()
    End Sub

    Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' The base setup runs first, so the two assignments after it override whatever the base set.
    ''' UsesDeletedDate is switched on for this type, and ClassNameAsWords feeds the delete
    ''' messages.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub
#End Region

#Region "Overrides"


    ''' <summary>
    ''' Returns the same text as UniqueDescription, so a bound list or a debugger shows the
    ''' description.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.UniqueDescription
    End Function

    ''' <summary>
    ''' The builder is empty when the check runs, so no separator is written and the result is just
    ''' the stored description. For example, a row holding "Alpha" yields "Alpha".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New Text.StringBuilder

            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(CustomFileFormatTypeDescription)

            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Searching and display both use the description column, while ValueMember and
    ''' PrimaryKeyFieldName below use the id column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "CustomFileFormatTypeId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "CustomFileFormatTypeId"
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
    ''' A DBNull id reads as 0, the same value the column default and AddNew produce, so OpenRecord
    ''' and DeleteRecord treat an unsaved record as having no id. The setter stores DBNull for both
    ''' Nothing and DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("CustomFileFormatTypeId")) Then
                Return 0
            Else
                Return mDataRow("CustomFileFormatTypeId")
            End If
        End Get
        Set(ByVal Value As Object)
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("CustomFileFormatTypeId") = DBNull.Value
            Else
                mDataRow("CustomFileFormatTypeId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims every value, so "  Alpha " is stored as "Alpha", and Trim turns Nothing
    ''' into an empty string that ValidateRecord then rejects. The StringLength and Required
    ''' attributes describe the field for annotation-driven consumers, while the direct save path
    ''' checks only for an empty value.
    ''' </summary>
    <DisplayName("Description")> _
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
    <StringLength(50)> _
    <Required(ErrorMessage:="Description is required")> _
    Public Property CustomFileFormatTypeDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Nothing arrives as DateTime.MinValue and is first replaced by Constants.EmptyDateValue. Only
    ''' then is RecordIsDeleted worked out, so assigning Nothing or EmptyDateValue marks the record
    ''' active, and any other date marks it deleted.
    ''' </summary>
    <DisplayName("Deleted Date")> _
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' A DBNull value reads as Nothing, which is DateTime.MinValue. AddNew stamps the local time,
    ''' but the insert statement does not write this column.
    ''' </summary>
    <DisplayName("Created Date Time")> _
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' On an update this value is sent both as the WHERE condition and as the InputOutput
    ''' parameter. After a successful direct save it is replaced by the value that the batch reads
    ''' back.
    ''' </summary>
    <DisplayName("Concur Time Stamp")> _
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#Region "Children Reference Classes"
    ''' <summary>
    ''' Returns a list of child CustomFileFormat as a List(Of CustomFileFormat)
    ''' </summary>
    ''' <returns>Returns a List(Of CustomFileFormat)</returns>
    ''' <remarks>
    ''' Child list returns the all child records in a List.
    ''' </remarks>
    Public ReadOnly Property CustomFileFormats() As List(Of CustomFileFormat)
        Get
            ' Every read of this property creates a new CustomFileFormat that shares the system
            ' arguments and transaction, and runs a new query. This type's CreatedDateTime is
            ' passed as the date argument of the child lookup.
            Dim business As New CustomFileFormat(mSysArgs, mDbTransaction)
            Return business.ListAsCustomFileFormatsByCustomFileFormatTypeId(ID, CreatedDateTime)
        End Get
    End Property


#End Region

#End Region

#Region "Methods"

    ''' <summary>
    ''' Replaces the current row with a fresh one and marks the object new. OldId is reset to 0 so
    ''' that no later update or timestamp check targets the previously loaded id. The id column
    ''' keeps its default of 0 until SaveRecord reads the identity back.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue


    End Sub

    ''' <summary>
    ''' Keeps every column of the current row, including the description, timestamp and
    ''' CreatedDateTime, but zeroes the id and marks the object new, so the next SaveRecord inserts
    ''' a copy. The duplicate-description check will report a conflict if the description is left
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow("CustomFileFormatTypeId") = 0

    End Sub

    ''' <summary>
    ''' Checks if record exists.
    ''' </summary>
    ''' <param name="filterArgs">Filter arguments to determine if record exists.</param>
    ''' <returns>Returns 'True' if a matching record exists else returns 'False'.</returns>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' Checks if record exists.
    ''' </summary>
    ''' <param name="value">ID to use to determine if record exists.</param>
    ''' <returns>Returns 'True' if a matching record exists else returns 'False'.</returns>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' A DBNull id returns False without a query. Any other value becomes the only criterion,
        ' compared with "=", in a fresh filter.
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments

        With filterArgs
            ' Clearing first drops the constructor's default parameter, so the match is made on
            ' the id alone.
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Builds a blank row from a new instance's mDataTable, so it carries the column defaults, and
    ''' hands it with the five FieldNames to the base overload that initialises the caller's row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim clone As System.Data.DataRow = (New CustomFileFormatType(mSysArgs, mDbTransaction)).mDataTable.NewRow()

        InitDataRow(dataRow, clone, FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Typed wrapper that fixes the base generic lookup to Integer ids.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function
    ''' <summary>
    ''' Returns the five column names in the order that FieldNames.ToArray lists them.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function


    ''' <summary>
    ''' Opens CustomFileFormatType record
    ''' </summary>
    ''' <param name="value">Unique value to find CustomFileFormatType record </param>
    ''' <returns>Returns Method Result</returns>
    ''' <remarks>
    ''' Will open a record associated with the value provided.
    '''  </remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        ' CInt returns 0 for Nothing as well as for 0, so both give RecordNotFound without a
        ' query. A non-numeric string makes CInt throw InvalidCastException instead.
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, _
                    "Unable to open record where Id has not been specified.")

        End If
        ' The id becomes the only criterion, and the shared base overload loads the matching row
        ' into this object.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens CustomFileFormatType record associated with CustomFileFormatTypeDescription provided.
    ''' </summary>
    ''' <remarks>
    ''' If the CustomFileFormatType record is not found the result contains an error message indicating that Custom File Format Type record was not found else a success result.
    '''  </remarks>
    Public Function OpenRecordByCustomFileFormatTypeDescription(customFileFormatTypeDescription As String) As IMethodResult
        ' Matches the description exactly with "=". The argument is not trimmed, unlike values
        ' that are stored through the property setter.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatTypeDescription("=") = customFileFormatTypeDescription
        End With

        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' Check if record exists based on CustomFileFormatTypeDescription provided.
    ''' </summary>
    Public Function RecordExistsForCustomFileFormatTypeDescription(customFileFormatTypeDescription As String) As Boolean
        ' Uses the same exact-match filter as OpenRecordByCustomFileFormatTypeDescription but only
        ' reports whether a row exists, leaving this object's row untouched.
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatTypeDescription("=") = customFileFormatTypeDescription
        End With

        Return RecordExists(filterArgs)
    End Function
    ''' <summary>
    '''  Creates a record in the database based on CustomFileFormatType object persisted in memory.
    ''' </summary>
    ''' <returns>Returns Method Result</returns>
    ''' <remarks>
    ''' Will create or update record depending if record is new; That is, not yet created in the database.
    '''  </remarks>

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function


    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        ' The action is fixed from mbIsNew before either path runs, so the broadcast and the audit
        ' report Insert or Update according to the state at the start of the call.
        Dim mySysAction As IObjectEvents.zalbeRexAction
        Dim MyBaseMethodResult As IMethodResult
        MyBaseMethodResult = New MethodResult

        If mbIsNew = True Then
            mySysAction = IObjectEvents.zalbeRexAction.Insert
        Else
            mySysAction = IObjectEvents.zalbeRexAction.Update
        End If


        ' Windows and Web clients hand the whole save to DalvaVanProvider, which fills
        ' ErrorMessage. Every other client type validates and writes directly through SQL below.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
                ' The provider fills the result's ErrorMessage. This path leaves mbIsNew, OldId
                ' and ReOpenRequired as they were before the call.
                Dim mymethodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mymethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(mySysAction, ID)                  ' Broadcast to Subscribers the Insert or Update
                    End If

                    mymethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mymethodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If

                Return mymethodResult
            Case Else

                ' Reset at the start so that only a concurrency failure during this call leaves
                ' the flag set for the caller.
                Me.ReOpenRequired = False

                ' Validate record 
                Dim validationResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' Database checks add to the same list, so the caller receives every validation
                ' error at once. Validation runs before the no-changes test, so an unchanged
                ' record with a stale timestamp still fails.
                Me.ValidateRecordUsingDatabase(validationResults)
                If validationResults.Count > 0 Then
                    Return New MethodResult(validationResults)
                End If

                '  Cancel update if there are no changes
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    ' SaveRecordDbCommandCreate chooses the INSERT or UPDATE batch from mbIsNew,
                    ' and its parameters are added according to the same flag.
                    Dim sqlCommand As DbCommand = Me.SaveRecordDbCommandCreate(mDb, mbIsNew)
                    Dim rowCount As Int32 = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
                    ' The UPDATE's WHERE clause requires both OldId and the timestamp held in
                    ' memory. A count of 0 therefore means the row was changed or removed since it
                    ' was read, and ReOpenRequired tells the caller to reload before trying again.
                    If rowCount = 0 Then
                        ' Record has been modified by another user
                        Me.ReOpenRequired = True

                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If

                    ' Assign Identity and time stamp
                    If mbIsNew Then mDataRow("CustomFileFormatTypeId") = CInt(mDb.GetParameterValue(sqlCommand, "ReturnId"))
                    ' By this point a new row's id has been taken from the ReturnId output
                    ' parameter. The timestamp the batch selected after the write replaces the
                    ' in-memory one, so the next update compares against the database's current
                    ' value.
                    If "ConcurTimeStamp".Length > 0 Then
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(sqlCommand, "ConcurTimeStamp")
                    End If

                    ' The audit runs after the id is known and before AcceptChanges, while the row
                    ' still holds its pending changes.
                    Call SaveRecordAudit(mySysAction)

                    'Ok, save worked, no concurrency issues.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(mySysAction, ID)                  ' Broadcast to Subscribers the Insert or Update
                    End If

                    ' After this step the next save becomes an UPDATE whose WhereId and timestamp
                    ' check use the id just saved. For example, a new row that received identity 7
                    ' gets OldId 7.
                    OldId = ID
                    mbIsNew = False

                    MyBaseMethodResult.Result = IMethodResult.MethodResultStatus.Success

                Catch ex As Exception
                    ' Any exception from building the command through to broadcasting becomes a
                    ' failed result. If it occurs before these assignments, mbIsNew and OldId keep
                    ' their earlier values, so a retry of a new record issues an INSERT again.
                    MyBaseMethodResult = New MethodResult("Error Saving Custom File Format Type", ex)
                End Try

                Return MyBaseMethodResult
        End Select

    End Function
    ''' <summary>
    ''' The parent type name, parent id and optional argument are used only on the provider path. On
    ''' the direct path every checked id is processed before any unchecked id, and the method
    ''' returns at the first non-success result without undoing earlier iterations.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
                Dim MyBaseMethodResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, MyBaseMethodResult.ErrorMessage) Then
                    MyBaseMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    MyBaseMethodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If

                Return MyBaseMethodResult
            Case Else
                Dim myResult As IMethodResult
                Dim intID As Integer = parentId

                Dim filterArgs As New FilterArguments
                With filterArgs
                    For j As Integer = 0 To checkedValues.Length - 1
                        ' CInt throws for a value that cannot be converted, which ends the loop
                        ' with an exception rather than a method result.
                        Dim value As Integer = CInt(checkedValues(j))
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(filterArgs) Then
                            ' Already assigned
                        Else
                            ' Assign
                            Call Me.AddNew()
                            myResult = SaveRecord(broadCastEvents:=False)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        End If
                    Next

                    ' Remove deleted list items
                    For j As Integer = 0 To unCheckedValues.Length - 1
                        Dim value As Integer = CInt(unCheckedValues(j))
                        .ClearFilterParameters()
                        .Id("=") = value
                        If RecordExists(filterArgs) Then
                            ' Remove if exists
                            Me.EnforceDelete = True
                            myResult = Me.DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=True)
                            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return myResult
                            End If
                        Else
                            ' Wasn't assigned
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
    ''' Returns a DbCommand object with it's parameters all set in preparation of an SQL save
    ''' </summary>
    ''' <param name="myDb">Microsoft.Practices.EnterpriseLibrary.Data.Database</param>
    ''' <param name="bIsInsert">Indicates the record should be inserted or updated accordingly</param>
    ''' <returns>Populated DBCommand object</returns>

    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand

        ' The command type follows mbIsNew, while the parameter directions follow bIsInsert.
        ' SaveRecord passes mbIsNew for both, so the two agree when the call comes from there.
        Dim sqlCommand As DbCommand
        If mbIsNew Then
            sqlCommand = CreateInsertDbCommand(myDb)
        Else
            sqlCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, sqlCommand, bIsInsert)
        Return sqlCommand

    End Function

    ''' <summary>
    ''' The batch inserts only the description and DeletedDate, then reads SCOPE_IDENTITY and the
    ''' new row's timestamp into the ReturnId and ConcurTimeStamp output parameters. This lets
    ''' SaveRecord learn the id and timestamp in the same round trip.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim mySQL As New StringBuilder
        mySQL.Append("INSERT INTO [dbo].[CustomFileFormatType](")
        mySQL.Append(DISPLAY_FIELDNAME)
        mySQL.Append(", DeletedDate")
        mySQL.Append(") VALUES(")
        mySQL.Append(" @CustomFileFormatTypeDescription")
        mySQL.Append(", @DeletedDate")
        mySQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatType] WHERE CustomFileFormatTypeId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(mySQL.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from the base class's SaveRecordUpdateSQLGet, and the WHERE clause uses
    ''' OldId rather than ID. For example, a record opened with id 7 is updated WHERE
    ''' CustomFileFormatTypeId = 7 AND the timestamp still matches, and the trailing select returns
    ''' the new timestamp with ReturnId set to 7.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand

        Dim mySQL As New StringBuilder
        mySQL.Append("UPDATE [dbo].[CustomFileFormatType] SET ")
        mySQL.Append(SaveRecordUpdateSQLGet)

        mySQL.Append(" WHERE CustomFileFormatTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        mySQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[CustomFileFormatType] WHERE CustomFileFormatTypeId=@WhereId")

        ' Get a SQL StringCommand
        Dim sqlCommand As DbCommand = myDb.GetSqlStringCommand(mySQL.ToString)
        ' Add Parameters
        myDb.AddInParameter(sqlCommand, "WhereId", DbType.Int32, OldId)

        Return sqlCommand

    End Function

    ''' <summary>
    ''' The description and DeletedDate are read from the properties at this moment. The command is
    ''' cast to SqlCommand to add the binary timestamp parameter, so a non-SQL Server command would
    ''' throw InvalidCastException here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        ' Add Parameters
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.String, CustomFileFormatTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        Dim ConcurTimeStampParameter As SqlParameter = CType(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' An insert has no previous timestamp, so the parameter is output-only. An update both
        ' sends the in-memory value for the WHERE comparison and receives the new one.
        If bIsInsert Then
            ConcurTimeStampParameter.Direction = ParameterDirection.Output
        Else
            ConcurTimeStampParameter.Direction = ParameterDirection.InputOutput
            ConcurTimeStampParameter.Value = Me.ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub


    ''' <summary>
    ''' This only checks that a description is present. Because the setter trims, a value of only
    ''' spaces is stored empty and also fails. An empty returned list means the record passed.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim MyErrors As New List(Of IValidateRecordResult)

        ' Check if Description is specified
        If String.IsNullOrEmpty(CustomFileFormatTypeDescription) = True Then
            MyErrors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return MyErrors
    End Function

    ''' <summary>
    ''' The check counts other rows with the same description, excluding the current ID. A new
    ''' record has ID 0, so "&lt;&gt; 0" compares it with every row. For example, saving a new
    ''' "Alpha" while row 3 holds "Alpha" gives a count of 1 and adds the error. The list is cleared
    ''' first, so deleted rows also count, as the message warns.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        ' Check if Description already exists
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .CustomFileFormatTypeDescription("=") = CustomFileFormatTypeDescription
            .Id("<>") = ID
            If Me.RecordCount(filterArgs) > 0 Then
                errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "A record with this Description already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        ' The timestamp check runs even when the description check has already failed, so both
        ' errors can be reported together.
        If IsTimeStampCurrent() = False Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Asks the base overload whether a row still exists with OldId and exactly the timestamp held
    ''' in memory.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then Return True
        ' Check if Time Stamp is Current
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With

        Return IsTimeStampCurrent(filterArgs)
    End Function


    ''' <summary>
    ''' Deletes a CustomFileFormatType record from the database.
    ''' </summary>
    ''' <param name="value">Identifies the CustomFileFormatType record to be deleted.</param>
    ''' <param name="broadCastEvents">Indicates whether event(s) should be broadcast upon deleting a record from the database.</param>
    ''' <param name="ignoreWarnings">Indicates whether delete restriction warnings should be optionally returned as warnings in deciding if a record can be deleted.</param>
    ''' <returns>Returns a IMethodResult object containing the result outcome of a delete operation.</returns>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, _
                                  ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim myResult As IMethodResult

        ' Equals(0) matches only a boxed Integer zero. A Long 0 or the string "0" goes on, and on
        ' the direct path it is then rejected by OpenRecord's CInt check as RecordNotFound.
        If value.Equals(0) Then
            ' Not Found
            Return New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound, _
                                    "Unable to delete " & Me.ClassNameAsWords & _
                                    " & record where CustomFileFormatTypeId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
                Dim mymethodResult As New MethodResult

                ' EnforceDelete is passed to the provider, so the remote delete honours the same
                ' override as the direct path.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, mymethodResult.ErrorMessage) Then
                    If broadCastEvents Then
                        ' On the remote path subscribers receive value, as on the direct path.
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)     ' Broadcast the delete to subscribers
                    End If

                    mymethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    mymethodResult.Result = IMethodResult.MethodResultStatus.Fail
                End If

                Return mymethodResult
            Case Else

                Try
                    ' OpenRecord replaces this object's row with the stored one, discarding any
                    ' unsaved in-memory values.
                    myResult = OpenRecord(value)

                    ' This check runs only after OpenRecord succeeded. A DeletedDate
                    ' earlier than the server's current date returns Success without touching the
                    ' row, unless EnforceDelete is set.
                    If myResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult
                    End If

                    ' The pre-delete check is always called with ignoreWarnings True, so only
                    ' errors such as assigned child records stop the delete. The caller's
                    ' ignoreWarnings still reaches DeleteChildren.
                    myResult = Me.DeleteRecordOK(value, ignoreWarnings:=True)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult
                    End If

                    ' Delete child records that are not allowed by database cascading via foreign key constraints
                    myResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return myResult
                    End If

                    ' A fresh filter holding only the id is handed to the base class's
                    ' CreateDeleteDbCommand. The affected row count is not examined.
                    Dim filterArgs As New FilterArguments
                    With filterArgs
                        ' Add critia to find this CustomFileFormatType record
                        .ClearFilterParameters()
                        .Id("=") = value
                        Using sqlCommand As DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                            Dim rowCount As Int32 = Data.ExecuteNonQuery(mSysArgs, mDbTransaction, sqlCommand)
                        End Using
                    End With

                    ' The flag, the audit and the broadcast follow the delete command in that
                    ' order, and all three are skipped if the command throws.
                    Me.RecordIsDeleted = True

                    ' Audit Delete
                    DeleteRecordAudit()


                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)  ' Broadcast the delete to subscribers
                    End If

                    ' Done
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Catch sqlex As SqlException
                    ' When Number is the constraint conflict error, CreateForeignKeyConstraintErrorMessage
                    ' rewrites the message. Any other SqlException carries its raw message.
                    If sqlex.Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(sqlex.Message), sqlex)
                    End If

                    Return New MethodResult("Error Deleting 'Custom File Format Type' Record: " & sqlex.Message, sqlex)

                Catch ex As Exception
                    ' Exceptions other than SqlException, such as a failed CInt on the id, are
                    ' returned as failed results rather than thrown.
                    Return New MethodResult("Error Deleting 'Custom File Format Type' Record: " & ex.Message, ex)

                End Try
        End Select


    End Function
    ''' <summary>
    ''' Checks if CustomFileFormatType record can be deleted.  
    ''' </summary>
    ''' <returns>Returns a IMethodResult object with a success status if delete can be performed, failed status otherwise.</returns>
    ''' <remarks>
    ''' Delete check may optionally return "warnings" (if any) along with success status.
    ''' </remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' The result starts as RecordNotFound, so any early return on either path carries that
        ' status rather than Fail.
        Dim myMethodResult As New MethodResult(IMethodResult.MethodResultStatus.RecordNotFound)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, myMethodResult.ErrorMessage, myMethodResult.WarningMessage, ignoreWarnings) Then
                    myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    myMethodResult.Result = IMethodResult.MethodResultStatus.RecordNotFound
                End If

                Return myMethodResult

            Case Else
                Dim mCustomFileFormatTypeClassName As String = ClassNameAsWords
                Dim ctCustomFileFormat As New CustomFileFormat(mSysArgs, mDbTransaction)
                ' Children are counted by type id and the local current time. For example, with 3
                ' child records the error reads that the type is currently assigned to 3 records,
                ' and the method returns before the warning handling.
                Dim iCustomFileFormatCount As Integer = ctCustomFileFormat.RecordCountByCustomFileFormatTypeId(value, Date.Now)
                If iCustomFileFormatCount > 0 Then
                    myMethodResult.ErrorMessage &= mCustomFileFormatTypeClassName & " is currently assigned to " & iCustomFileFormatCount & " " & ctCustomFileFormat.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                End If

                If Len(myMethodResult.ErrorMessage) > 0 Then
                    Return myMethodResult
                End If

                ' When warnings are ignored, a new success result is returned and any
                ' WarningMessage text collected on the original result is dropped.
                If ignoreWarnings Then
                    ' Return success
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                ' Optional warnings
                If Len(myMethodResult.WarningMessage) > 0 Then Return myMethodResult

                ' Return success
                myMethodResult.Result = IMethodResult.MethodResultStatus.Success
                Return myMethodResult
        End Select
    End Function

    ''' <summary>
    ''' The template instance handed to the base overload is built from the system arguments only,
    ''' so it does not carry mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, _
                                                     broadCastEvents As Boolean, _
                                                     ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New CustomFileFormatType(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter is not cleared, so it keeps the constructor's default DeletedDate parameter.
    ''' Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Delete all CustomFileFormatType record(s)

        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, broadCastEvents:=False, ignoreWarnings:=False)

    End Function

    ''' <summary>
    ''' Performs no child deletion and always returns success. Child rows are instead guarded by
    ''' DeleteRecordOK's count, which blocks the delete while any are found.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Cascade deleting not allowed by database forign key constraint

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Custom File Format Type", ex)

        End Try


    End Function
    ''' <summary>
    ''' With EnforceDelete set the filter is cleared of the constructor's default parameter.
    ''' Otherwise that default stays in place.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments
        If EnforceDelete Then
            With filterArgs
                .ClearFilterParameters()
            End With
        End If


        Return filterArgs

    End Function
    ''' <summary>
    ''' Reactivates a deleted CustomFileFormatType record.
    ''' </summary>
    ''' <param name="value">Identifies the CustomFileFormatType record to be re-activated from deleting state.</param>

    Public Overrides Sub ReActivateRecord(value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        ' A separate instance is used so that reopening and saving the stored record does not
        ' overwrite this object's row. Failure to open or save is raised as
        ' InvalidOperationException with the result's message. The save runs the normal
        ' validation, so a clash with another row's description stops reactivation.
        Dim ct As New CustomFileFormatType(mSysArgs, mDbTransaction)

        Dim FindResult As IMethodResult = ct.OpenRecord(value)
        If FindResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(FindResult.ErrorMessage)
        End If
        ' The deleted date is captured, less one minute, before the setter clears it, because the
        ' assignment below overwrites it. For example, a deleted date of T passes T minus 1 minute
        ' to the child lookup.
        Dim originalDeletedDate As Date = ct.DeletedDate.AddMinutes(-1)

        ct.DeletedDate = Constants.EmptyDateValue
        FindResult = ct.SaveRecord()
        If FindResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(FindResult.ErrorMessage)
        End If

        ' Reactivate Children that were deleted with parent (deleted date is the same as the parent)
        Call ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Each listed child reactivates itself through its own ReActivateRecord, so any grandchildren
    ''' are handled by the child type's own logic.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        Dim ctcustomFileFormat As New CustomFileFormat(mSysArgs, mDbTransaction)
        Dim listCustomFileFormat As List(Of CustomFileFormat) = ctcustomFileFormat.ListAsCustomFileFormatsByCustomFileFormatTypeId(value, originalDeletedDate)
        For Each childCustomFileFormat As CustomFileFormat In listCustomFileFormat
            childCustomFileFormat.ReActivateRecord(childCustomFileFormat.ID)
        Next
    End Sub
#End Region

#Region "Fetch/Filter methods"
#Region "Basic Fetch Methods"


    ''' <summary>
    ''' Passes a new FilterArguments, so the constructor's default parameter applies. Any further
    ''' LINQ operators run in memory over the loaded objects.
    ''' </summary>
    Public Function CustomFileFormatTypes() As IQueryable(Of CustomFileFormatType)
        Return CustomFileFormatTypes(New FilterArguments)
    End Function

    ''' <summary>
    ''' Every matching row is loaded into its own instance that shares the system arguments and
    ''' transaction. The ORDER BY text is empty, so the order is whatever the database returns.
    ''' </summary>
    Private Function CustomFileFormatTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of CustomFileFormatType)
        Dim list As New Generic.List(Of CustomFileFormatType)

        Dim selectSQL As String = "SELECT  CustomFileFormatTypeId, CustomFileFormatTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatType]"
        Dim orderBySQL As String = String.Empty

        ' Loop thru and Load Data
        Dim dt As DataTable
        Using sqlcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySQL)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlcommand)
        End Using
        Dim business As CustomFileFormatType
        For Each mydatarow As DataRow In dt.Rows
            business = New CustomFileFormatType(mSysArgs, mDbTransaction)
            business.OpenRecordByDataRow(mydatarow)

            list.Add(business)

        Next

        ' Return a 'disconnected' aka 'fake' queryable object 
        Return list.ToArray.AsQueryable

    End Function

    ''' <summary>
    ''' Returns querying result as a DataTable.
    ''' </summary>
    ''' <returns>Returns a DataTable containing result of query.</returns>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns querying result as a DataTable.
    ''' </summary>
    ''' <returns>Returns a DataTable containing result of query.</returns>
    ''' <remarks>
    ''' Filter Arguments 'optional sting argument', to determine if a 'search' option is adopted; if value is empty string or null.
    ''' </remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' The provider path ignores the checks below. On the direct path only an empty
        ' OptionalStringArgument is accepted, and Visual Basic string comparison treats Nothing as
        ' equal to "". Any other value, for example "detail", throws NotImplementedException.
        Dim datTable As DataTable


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Dim selectSql As String
                Dim orderBySql As String
                Dim unionSql As String
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        selectSql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        unionSql = ""
                    Case Else
                        Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The where text is built from the recorded filters and combined with LIST_SQL,
                ' LIST_SQL_ORDER_BY and the empty union text into one command.
                Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
                Using sqlcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSql, whereSql, orderBySql, unionSql)
                    datTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlcommand)
                End Using
        End Select

        Return datTable

    End Function

    ''' <summary>
    ''' Returns fetch result as a DataTable object suitable for driving a combo box data source.
    ''' </summary>
    ''' <returns>Returns a DataTable object containing fetch result.</returns>
    ''' <remarks>
    ''' Record set contains Ready ID and Description fields.
    ''' </remarks>
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns fetch result as a DataTable object suitable for driving a combo box data source.
    ''' </summary>
    ''' <returns>Returns a DataTable object containing fetch result.</returns>
    ''' <remarks>
    ''' Record set contains Ready ID and Description fields.
    ''' 
    ''' Filter argument 'optional sting argument' must be an empty string or null; other values are not supported.
    ''' </remarks>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' There is no client-type branch here, so the same ID/Description select is passed to the
        ' base overload for every client type. The rows are ordered by description ascending.
        Dim unionSQL As String
        Dim orderbySql As String
        Dim selectSql As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                unionSQL = ""
                orderbySql = ""

                selectSql = "SELECT  [dbo].[CustomFileFormatType].CustomFileFormatTypeId As [ID], [dbo].[CustomFileFormatType].CustomFileFormatTypeDescription AS [Description] FROM [dbo].[CustomFileFormatType]"
                orderbySql = " ORDER BY [dbo].[CustomFileFormatType].CustomFileFormatTypeDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, selectSql, whereSql, orderbySql, unionSQL)

    End Function


    ''' <summary>
    ''' Determines if a proposed record under validation (a CustomFileFormatType record) exists in datatable.
    ''' </summary>
    ''' <param name="datTable">Datatable containing possible matching CustomFileFormatType record to test.</param>
    ''' <param name="row">Datatable containing proposed CustomFileFormatType record to test.</param>
    ''' <returns>Returns 'True' if a matching record does not match else returns 'False'.</returns>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable,
                                                    row As System.Data.DataRow) As Boolean

        ' Only the description column decides uniqueness. Its name is passed through
        ' GetMappedFieldNames before Data.IsRecordUniqueInDataTable compares the proposed row with
        ' the rows in the table.
        Dim fieldnames() As String = {DISPLAY_FIELDNAME}
        fieldnames = GetMappedFieldNames(fieldnames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, fieldnames)

    End Function
    ''' <summary>
    ''' Fetches a list of CustomFileFormatTypes.
    ''' </summary>
    ''' <param name="filterArgs">"Filter argument constrains a fetch operation."</param>
    ''' <returns>Returns a DataSet based on the list queried.  Underlying business object updated with first matching record if record(s) exist, otherwise contains a new record.</returns>
    ''' <remarks>
    ''' "When a list of business objects is required (using the ListAsXXXX() method) it's not necessary to call this fetch method."
    ''' </remarks>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' A Nothing filter is replaced with a new one, which carries the constructor default. The
    ''' single-argument overload passes an empty ORDER BY, so that call gives no ordering of its
    ''' own.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim unionSql As String
        Dim selectSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectSql = "SELECT [dbo].[CustomFileFormatType].CustomFileFormatTypeId AS [ID], [dbo].[CustomFileFormatType].CustomFileFormatTypeDescription AS [Description], [dbo].[CustomFileFormatType].DeletedDate AS [Deleted Date], [dbo].[CustomFileFormatType].ConcurTimeStamp AS [Concur Time Stamp] " &
                            "FROM [dbo].[CustomFileFormatType] "
                unionSql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        Dim whereSql As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, unionSql)

    End Function
    ''' <summary>
    ''' A generic fetch delegate that dynamically fetches related data identified by FetchName.
    ''' </summary>
    ''' <param name="fetchName">Represents related data to fetch.</param>
    ''' <param name="filterArgs">"Filter argument constrains a fetch operation."</param>
    ''' <returns>A DataSet object containing a data related to invoking business object</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        ' On the direct path no fetch names are defined, so every name ends in
        ' NotImplementedException with the name and type in the message.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New System.NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select

    End Function

    ''' <summary>
    ''' On the direct path no method names are defined, so the call sets errmsg and returns False
    ''' for any name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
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
    ''' Same pattern as the string overload: the provider handles Windows and Web clients, and every
    ''' other client type gets False with errMsg naming the unsupported fetch.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WINDOWS, ISystemArguments.ClientTypeIndex.WEB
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
#Region "ListAs Methods"

    ''' <summary>
    ''' Fetches a list of CustomFileFormatTypes.
    ''' </summary>
    ''' <returns>Returns a List(Of CustomFileFormatType) where each item in list is a CustomFileFormatType object.</returns>
    Public Function ListAsCustomFileFormatTypes() As Generic.List(Of CustomFileFormatType)
        ' Passes Nothing as the filter, unlike CustomFileFormatTypes(), which passes a new
        ' FilterArguments carrying the constructor default.
        Return ListAsCustomFileFormatTypes(Nothing)

    End Function
    ''' <summary>
    ''' Fetches a list of CustomFileFormatTypes.
    ''' </summary>
    ''' <param name="filterArgs">Filter Criteria used to return only selected records.</param>
    ''' <returns>Returns a List(Of CustomFileFormatType) where each item in list is a CustomFileFormatType object.</returns>
    Private Function ListAsCustomFileFormatTypes(ByVal filterArgs As IFilterArguments) As Generic.List(Of CustomFileFormatType)

        ' Builds objects the same way as the private CustomFileFormatTypes but returns a mutable
        ' List instead of a queryable array.
        Dim list As New Generic.List(Of CustomFileFormatType)

        Dim selectSQL As String = "SELECT  CustomFileFormatTypeId, CustomFileFormatTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatType]"
        Dim orderBySql As String = String.Empty

        ' Loop thru and Load Data
        Dim dt As DataTable
        Using sqlcommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectSQL, orderBySql)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, sqlcommand)
        End Using
        Dim business As CustomFileFormatType
        For Each mydatarow As DataRow In dt.Rows
            business = New CustomFileFormatType(mSysArgs, mDbTransaction)
            business.OpenRecordByDataRow(mydatarow)

            list.Add(business)

        Next

        Return list

    End Function

    ''' <summary>
    ''' The base fetch decides which columns appear from propertyList. Each row is opened into its
    ''' own instance that shares the system arguments and transaction.
    ''' </summary>
    Public Function ListAsCustomFileFormatTypesWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As Generic.List(Of CustomFileFormatType)

        Dim list As New Generic.List(Of CustomFileFormatType)

        Dim dt As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        Dim record As CustomFileFormatType
        For Each myDatarow As DataRow In dt.Rows
            record = New CustomFileFormatType(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(myDatarow)

            list.Add(record)

        Next

        Return list
    End Function

    ''' <summary>
    ''' Fetches a list of CustomFileFormatTypes.
    ''' </summary>
    ''' <returns>Returns a IQueryable<CustomFileFormatType> where each item in list is a CustomFileFormatType object.</returns>
    Public Function CustomFileFormatTypesByDeletedDate(value As DateTime) As IQueryable(Of CustomFileFormatType)
        ' The five ByDeletedDate helpers share one filter: DeletedDate >= value on a filter that
        ' is not cleared, so the constructor's default parameter stays. They differ only in what
        ' they return. This one returns the in-memory queryable.
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return CustomFileFormatTypes((filterArgs))
    End Function

    ''' <summary>
    ''' The same DeletedDate filter, routed through ListAsDataTable, so Windows and Web clients get
    ''' the provider's table.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' The same DeletedDate filter, returned as a list of fully loaded objects.
    ''' </summary>
    Public Function ListAsCustomFileFormatTypesByDeletedDate(value As DateTime) As List(Of CustomFileFormatType)
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsCustomFileFormatTypes(filterArgs)
    End Function


    ''' <summary>
    ''' The same DeletedDate filter, producing the ID/Description combo table.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <summary>
    ''' The same DeletedDate filter, but only the matching row count is returned.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As DateTime) As Integer
        Dim filterArgs As New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region "Validation methods"
    ''' <summary>
    ''' Obtain Open Record SELECT statement for this class
    ''' </summary>
    ''' <returns>String</returns>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Same text as FieldNames.OpenRecordSelect. Its column list matches the columns defined in
        ' mDataTableInit.
        Return "SELECT  CustomFileFormatTypeId, CustomFileFormatTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatType]"
    End Function
    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter creates a row first if
    ''' none exists, copies the values, and then derives the state from them. For example, an id of
    ''' 12 gives OldId 12 and mbIsNew False, so the next save updates row 12, while an id of 0 marks
    ''' the object new so the next save inserts.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Call Me.NewData()
            End If
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = CInt(mDataRow("CustomFileFormatTypeId")) = 0
            ' RecordIsDeleted is recomputed from the copied DeletedDate, because the values are
            ' written straight into the row and bypass the property setter that normally keeps the
            ' flag in step.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property
    ''' <summary>
    ''' Defines the five columns that every row of this object uses. The defaults give a new row id
    ''' 0, an empty description and an active DeletedDate. CreatedDateTime has no default and stays
    ''' DBNull, which its property reads as Nothing.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' Create a new datatable
        mDataTable = New DataTable

        ' Column Definitions
        With mDataTable
            Dim col As DataColumn
            col = New DataColumn("CustomFileFormatTypeId", GetType(Integer))
            col.DefaultValue = 0
            .Columns.Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String))
            col.DefaultValue = ""
            .Columns.Add(col)
            col = New DataColumn("DeletedDate", GetType(DateTime))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(col)
            ' With a default of Nothing, a new row's timestamp reads as Nothing through the
            ' ConcurTimeStamp property until a save or an open supplies a value.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With

    End Sub

#End Region
    ''' <summary>
    ''' Column-name constants for callers. Id and CustomFileFormatTypeId hold the same column name,
    ''' and OpenRecordSelect repeats GetOpenRecordSelect.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "CustomFileFormatTypeId"
        Public Const CustomFileFormatTypeId As String = "CustomFileFormatTypeId"
        Public Const CustomFileFormatTypeDescription As String = "CustomFileFormatTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  CustomFileFormatTypeId, CustomFileFormatTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[CustomFileFormatType]"


        Public Shared Function ToArray() As String()

            ' The order matches the columns defined in mDataTableInit. InitDataRow and
            ' GetFieldNames both take their field list from here.
            Return New String() {"CustomFileFormatTypeId", "CustomFileFormatTypeDescription", DeletedDate, CreatedDateTime, ConcurTimeStamp}

        End Function

    End Class
End Class
