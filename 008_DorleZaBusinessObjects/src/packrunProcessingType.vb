' Maps one row of the [dbo].[PackrunProcessingType] table to an editable business object held in a
' single DataRow (mDataRow), with a nested FilterArguments class that builds parameterised filters
' and a FieldNames class that lists the columns. Reads go through OpenRecord or the list and fetch
' methods, which join fixed SELECT text to a WHERE clause built from a FilterArguments instance. A
' local save runs ValidateRecord, then ValidateRecordUsingDatabase for code uniqueness and
' timestamp concurrency, then an INSERT or UPDATE batch whose output parameters write the new id
' and ConcurTimeStamp back into the row. For the DalvaVanConnect and DalvaVanCommWcfClientAsync
' client types, saving, deleting, ListAsDataTable, FetchDataSet and the generic operations are
' passed to mSysArgs.DalvaVanProvider instead of touching the database here. AddNew, Clone,
' SaveRecord and the RecordData setter keep OldId, mbIsNew and RecordIsDeleted in step with the
' row.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class PackrunProcessingType : Inherits BaseBusinessClass

    ''' <summary>
    ''' The values are explicit and not contiguous. Casting an arbitrary integer to this enum can
    ''' therefore give a value with no name, so a conversion must not assume that every integer in a
    ''' range is defined.
    ''' </summary>
    Public Enum PackrunProcessingTypeIndex
        Undefined = 0
        Packed = 2
        Tipped = 5
    End Enum

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments

        Return New FilterArguments()

    End Function

    ''' <summary>
    ''' Each property stores or reads one column condition for the table, keyed by TABLE_NAME and a
    ''' column name. The optional arithOperator index picks the comparison, so .Id("&lt;&gt;") = 5
    ''' records "PackrunProcessingTypeId &lt;&gt; 5" where the plain .Id = 5 records an equality
    ''' test.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        ''' <summary>
        ''' Every new instance begins with a default parameter on the DeletedDate column. Callers
        ''' that call ClearFilterParameters before setting their own conditions start from an
        ''' emptied filter. Callers that do not, such as DeleteAllRecords and the ByDeletedDate
        ''' helpers, keep that default alongside their own conditions.
        ''' </summary>
        Public Sub New()

            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")

        End Sub

        ''' <summary>
        ''' The getter returns 0 when no Id condition has been set, which matches the value the ID
        ''' property reports for an unsaved record.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer

            Get

                Return MyBase.GetFilterValue(Of Integer)(PackrunProcessingType.TABLE_NAME, "PackrunProcessingTypeId", 0)

            End Get

            Set(ByVal Value As Integer)

                SetFilter(PackrunProcessingType.TABLE_NAME, "PackrunProcessingTypeId", DbType.Int32, Value, arithOperator)

            End Set

        End Property

        Public Property PackrunProcessingTypeCode(Optional ByVal arithOperator As String = "=") As String

            Get

                Return MyBase.GetFilterValue(Of String)(PackrunProcessingType.TABLE_NAME, "PackrunProcessingTypeCode", "")

            End Get

            Set(ByVal Value As String)

                SetFilter(PackrunProcessingType.TABLE_NAME, "PackrunProcessingTypeCode", DbType.String, Value, arithOperator)

            End Set

        End Property

        Public Property PackrunProcessingTypeDescription(Optional ByVal arithOperator As String = "=") As String

            Get

                Return MyBase.GetFilterValue(Of String)(PackrunProcessingType.TABLE_NAME, PackrunProcessingType.DISPLAY_FIELDNAME, "")

            End Get

            Set(ByVal Value As String)

                SetFilter(PackrunProcessingType.TABLE_NAME, PackrunProcessingType.DISPLAY_FIELDNAME, DbType.String, Value, arithOperator)

            End Set

        End Property

        ''' <summary>
        ''' The getter falls back to Nothing, which for a Date is its default value and not a
        ''' database null.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date

            Get

                Return MyBase.GetFilterValue(Of Date)(PackrunProcessingType.TABLE_NAME, "DeletedDate", Nothing)

            End Get

            Set(ByVal Value As Date)

                SetFilter(PackrunProcessingType.TABLE_NAME, "DeletedDate", DbType.DateTime, Value, arithOperator)

            End Set

        End Property

        ''' <summary>
        ''' Sets a from/to range on DeletedDate in a single call rather than as two
        ''' comparison-operator conditions.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(PackrunProcessingType.TABLE_NAME, "DeletedDate", fromDate, toDate)

        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date

            Get

                Return MyBase.GetFilterValue(Of Date)(PackrunProcessingType.TABLE_NAME, "CreatedDateTime", Nothing)

            End Get

            Set(ByVal Value As Date)

                SetFilter(PackrunProcessingType.TABLE_NAME, "CreatedDateTime", DbType.DateTime, Value, arithOperator)

            End Set

        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)

            SetDateRange(PackrunProcessingType.TABLE_NAME, "CreatedDateTime", fromDate, toDate)

        End Sub

        ''' <summary>
        ''' The getter returns Nothing when no condition is set. IsTimeStampCurrent sets this
        ''' property together with Id so the base class can test whether the stored row still
        ''' carries the same timestamp bytes.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()

            Get

                Return MyBase.GetFilterValue(Of Byte())(PackrunProcessingType.TABLE_NAME, "ConcurTimeStamp", Nothing)

            End Get

            Set(ByVal Value As Byte())

                SetFilter(PackrunProcessingType.TABLE_NAME, "ConcurTimeStamp", DbType.Binary, Value, arithOperator)

            End Set

        End Property

    End Class

#Region "packrun processing type - Business Class"

    Public Const DISPLAY_FIELDNAME As String = "PackrunProcessingTypeDescription"
    Public Const ClassNameToText As String = "Packrun Processing Type"
    Public Const TABLE_NAME As String = "[dbo].[PackrunProcessingType]"
    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' ValidateRecordUsingDatabase adds this message when IsTimeStampCurrent reports that the row
    ''' changed after it was loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' The column aliases contain spaces so they can act directly as grid headings. ListAsDataTable
    ''' appends the WHERE clause from the filter and then LIST_SQL_ORDER_BY after this text.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackrunProcessingTypeId, PackrunProcessingTypeCode As [Packrun Processing Type Code], PackrunProcessingTypeDescription As [Packrun Processing Type Description] FROM [dbo].[PackrunProcessingType]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackrunProcessingTypeDescription"

    ''' <summary>
    ''' Translates a property name used in a filter expression into its column name. The key "ID"
    ''' matches the upper-case ID property rather than FieldNames.Id, and any other member throws
    ''' NotSupportedException instead of returning a guess.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Select Case m.Name
            Case "ID" : Return "PackrunProcessingTypeId"
            Case "PackrunProcessingTypeCode" : Return "PackrunProcessingTypeCode"
            Case "PackrunProcessingTypeDescription" : Return "PackrunProcessingTypeDescription"
            Case "DeletedDate" : Return "DeletedDate"
            Case "CreatedDateTime" : Return "CreatedDateTime"
            Case "ConcurTimeStamp" : Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns False, so this type reports to the framework that it does not take part in the
    ''' generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String

        Return Me.UniqueDescription

    End Function

    ''' <summary>
    ''' Builds its result from PackrunProcessingTypeCode alone, so ToString and UniqueDescription
    ''' both return the record's code.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String

        Get

            Dim szResult As New System.Text.StringBuilder()

            If szResult.Length > 0 Then szResult.Append(", ")
            szResult.Append(PackrunProcessingTypeCode)

            Return szResult.ToString()

        End Get

    End Property

    Public Overrides ReadOnly Property FindMember() As String

        Get

            Return "PackrunProcessingTypeCode"

        End Get

    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String

        Get

            Return "PackrunProcessingTypeId"

        End Get

    End Property

    Public Overrides ReadOnly Property ValueMember() As String

        Get

            Return "PackrunProcessingTypeId"

        End Get

    End Property

    Public Overrides ReadOnly Property DisplayMember() As String

        Get

            Return PackrunProcessingType.DISPLAY_FIELDNAME

        End Get

    End Property

    Public Overrides ReadOnly Property TableName() As String

        Get

            Return PackrunProcessingType.TABLE_NAME

        End Get

    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean

        Get

            Return MyBase.ObjectHasBeenUpdated

        End Get

    End Property

    ''' <summary>
    ''' A DBNull id in the row is reported as 0, and the rest of the class reads 0 as an unsaved
    ''' record. Both OpenRecord and the RecordData setter rely on that convention.
    ''' </summary>
    Public Overrides Property ID() As Object

        Get

            If IsDBNull(Me.mDataRow("PackrunProcessingTypeId")) = True Then
                Return 0        ' Specifies new record
            End If

            Return Me.mDataRow("PackrunProcessingTypeId")

        End Get

        Set(ByVal Value As Object)

            ' Nothing and DBNull both end up as DBNull in the row, so the getter afterwards
            ' returns 0 for either one.
            If Value Is Nothing Then
                Me.mDataRow("PackrunProcessingTypeId") = DBNull.Value
            ElseIf IsDBNull(Value) = True Then
                Me.mDataRow("PackrunProcessingTypeId") = DBNull.Value
            Else
                Me.mDataRow("PackrunProcessingTypeId") = Value
            End If

        End Set

    End Property

    ''' <summary>
    ''' The StringLength and Required attributes are declarative only. ValidateRecord itself checks
    ''' just for null or empty values and does not check length.
    ''' </summary>
    <DisplayName("Code")>
    <RadPropertyKey("[dbo].[PackrunProcessingType]", "PackrunProcessingTypeCode")>
    <StringLength(50)>
    <Required(ErrorMessage:="Code is required")>
    Public Property PackrunProcessingTypeCode() As String

        Get

            Return Me.mDataRow("PackrunProcessingTypeCode")

        End Get

        Set(ByVal Value As String)

            ' Trim(Nothing) gives an empty string, and a value made only of spaces also becomes
            ' empty. Either one then fails the "Code must be specified." check in ValidateRecord.
            Me.mDataRow("PackrunProcessingTypeCode") = Trim(Value)

        End Set

    End Property

    <DisplayName("Description")>
    <RadPropertyKey("[dbo].[PackrunProcessingType]", "PackrunProcessingTypeDescription")>
    <StringLength(50)>
    <Required(ErrorMessage:="Description is required")>
    Public Property PackrunProcessingTypeDescription() As String

        Get

            Return Me.mDataRow("PackrunProcessingTypeDescription")

        End Get

        Set(ByVal Value As String)

            Me.mDataRow("PackrunProcessingTypeDescription") = Trim(Value)

        End Set

    End Property

    ''' <summary>
    ''' The soft-delete marker. The DeletedDate column defaults to
    ''' Torvovia.Interfaces.Constants.EmptyDateValue, and any other value marks the record as
    ''' deleted.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PackrunProcessingType]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date

        Get

            Return Me.mDataRow("DeletedDate")

        End Get

        Set(ByVal Value As Date)

            ' A default Date (Nothing) is turned into EmptyDateValue, so the two are treated the
            ' same: neither marks the record as deleted.
            If Value = CDate(Nothing) Then Value = Torvovia.Interfaces.Constants.EmptyDateValue

            ' RecordIsDeleted follows the value being written. Setting today's date marks the
            ' record deleted, and setting Nothing or EmptyDateValue undeletes it, which is how
            ' ReActivateRecord restores a record.
            Me.RecordIsDeleted = Not (Value = Torvovia.Interfaces.Constants.EmptyDateValue)

            Me.mDataRow("DeletedDate") = Value

        End Set

    End Property

    ''' <summary>
    ''' Read-only because the INSERT and UPDATE statements never write this column. AddNew puts
    ''' DateTime.Now in the row only for the local copy.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PackrunProcessingType]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date

        Get

            ' The column has no DefaultValue in mDataTableInit, so a row that did not come from
            ' AddNew can hold DBNull here. That case is returned as the default Date instead of
            ' failing the cast.
            If IsDBNull(Me.mDataRow("CreatedDateTime")) Then Return CDate(Nothing)

            Return Me.mDataRow("CreatedDateTime")

        End Get

    End Property

    ''' <summary>
    ''' Holds the row version used for optimistic concurrency. Saves read it back from the
    ''' ConcurTimeStamp output parameter, and updates send it as the WHERE condition.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PackrunProcessingType]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()

        Get

            If IsDBNull(Me.mDataRow("ConcurTimeStamp")) Then Return Nothing

            Return Me.mDataRow("ConcurTimeStamp")

        End Get

        Set(ByVal value As Byte())

            Me.mDataRow("ConcurTimeStamp") = value

        End Set

    End Property

    ''' <summary>
    ''' Resets the instance to an unsaved state: mbIsNew is set, OldId is 0 and a new row is
    ''' created. SaveRecord therefore builds an INSERT and IsTimeStampCurrent checks against id 0.
    ''' </summary>
    Public Overrides Sub AddNew()

        Me.mbIsNew = True

        Me.OldId = 0
        Me.RecordIsDeleted = False

        ' The new row takes the column defaults from mDataTableInit (id 0, empty strings,
        ' ConcurTimeStamp Nothing). Only CreatedDateTime and DeletedDate are then set explicitly.
        Me.mDataRow = CreateDataRow()

        Me.mDataRow("CreatedDateTime") = DateTime.Now
        Me.mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue

    End Sub

    ''' <summary>
    ''' Keeps the code, description and dates of the current row but sets the id and OldId to 0 and
    ''' marks the object new, so the next SaveRecord inserts a copy. The copy still holds the
    ''' source's code, so ValidateRecordUsingDatabase will report a duplicate until the code is
    ''' changed.
    ''' </summary>
    Public Overrides Sub Clone()

        Me.mbIsNew = True

        Me.OldId = 0
        Me.mDataRow("PackrunProcessingTypeId") = 0

    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean

        Return MyBase.RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' A DBNull value returns False without querying. Any other value becomes an Id equality filter
    ''' on an emptied filter and goes to the filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean

        If IsDBNull(value) Then Return False

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With

        Return RecordExists(filterArgs)

    End Function

    ''' <summary>
    ''' Uses a throwaway instance only to obtain a row with this class's columns and defaults. That
    ''' row, together with FieldNames.ToArray, is passed to the base overload that fills the
    ''' caller's dataRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)

        InitDataRow(dataRow, New PackrunProcessingType(Me.mSysArgs, Me.mDbTransaction).mDataTable.NewRow, PackrunProcessingType.FieldNames.ToArray)

    End Sub

    ''' <summary>
    ''' Pins the generic base lookup to Integer, the type of PackrunProcessingTypeId.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer

        Return MyBase.GetIdByCode(Of Integer)(value)

    End Function

    Public Overrides Function GetFieldNames() As String()

        Return PackrunProcessingType.FieldNames.ToArray()

    End Function

    ''' <summary>
    ''' CInt(Nothing) and CInt(0) both give 0, so a missing id returns InvalidArguments without
    ''' touching the database. A value that cannot be converted to Integer throws instead.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult

        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id() = value
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult

        Return MyBase.OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Opens by code rather than id. Duplicates should not exist, because
    ''' ValidateRecordUsingDatabase rejects a code already used by another id.
    ''' </summary>
    Public Function OpenRecordByPackrunProcessingTypeCode(ByVal packrunProcessingTypeCode As String) As IMethodResult

        'Retrieve an Instance of a FilterArguments Object
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PackrunProcessingTypeCode() = packrunProcessingTypeCode
        End With

        Return OpenRecordByFilterArguments(filterArgs)

    End Function

    ''' <summary>
    ''' Checks by code on an emptied filter, so the only condition set here is the code equality.
    ''' </summary>
    Public Function RecordExistsForPackrunProcessingTypeCode(ByVal packrunProcessingTypeCode As String) As Boolean

        'Retrieve an Instance of a FilterArguments Object
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PackrunProcessingTypeCode = packrunProcessingTypeCode
        End With

        Return RecordExists(filterArgs)

    End Function

    Public Overrides Function SaveRecord() As IMethodResult

        Return MyBase.SaveRecord()

    End Function

    ''' <summary>
    ''' Order of work: pick Insert or Update from mbIsNew, send remote clients to the provider,
    ''' validate in memory and against the database, skip the write when nothing changed, run the
    ''' command, copy the output parameters into the row, then audit, AcceptChanges, broadcast and
    ''' update OldId and mbIsNew. A failure at any step returns before the later steps run.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult

        Dim result As IMethodResult = New MethodResult()
        Dim evSaveType As IObjectEvents.zalbeRexAction
        Dim errors As List(Of IValidateRecordResult)

        If mbIsNew Then
            evSaveType = IObjectEvents.zalbeRexAction.Insert
        Else
            evSaveType = IObjectEvents.zalbeRexAction.Update
        End If

        ' Remote client types save through DalvaVanProvider and return straight away, so neither
        ' the local validation nor the ReOpenRequired handling below applies to them.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                Dim mr As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(evSaveType, Me.ID)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.SystemSuccess
                Else
                    mr.Result = IMethodResult.MethodResultStatus.SystemError
                End If

                Return mr

            Case Else

        End Select

        ' Cleared on every local save, so after this call ReOpenRequired is True only if this
        ' UPDATE matched no row.
        Me.ReOpenRequired = False

        ' Validation runs before the HasChanges test, so an unchanged record still costs the
        ' uniqueness and timestamp queries and can still fail them.
        errors = Me.ValidateRecord()

        Me.ValidateRecordUsingDatabase(errors)

        If errors.Count > 0 Then
            'There are ValidateRecord() Errors
            Return New MethodResult(errors)

        Else

            If Not Me.HasChanges Then
                ' *** No changes need to be saved.
                Return New MethodResult(IMethodResult.MethodResultStatus.SystemSuccess)

            End If

            ' The command is built from mbIsNew, so one call produces either the INSERT batch or
            ' the UPDATE batch, and their output parameters are read back below.
            Try
                ' *** Save Record.
                Dim myDbCommand As DbCommand = Me.SaveRecordDbCommandCreate(Me.mDb, Me.mbIsNew)
                Dim iRowsAffected As Integer = Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)

                ' A rows-affected count of 0 means the UPDATE's WHERE on id plus ConcurTimeStamp
                ' matched nothing. For example, a row loaded with timestamp T1 that another
                ' session saved as T2 just after the IsTimeStampCurrent check is caught here.
                If iRowsAffected = 0 Then
                    ' Save Failed.
                    Me.ReOpenRequired = True  ' Set flag to tell system to do re-open.

                    Return New MethodResult(IMethodResult.MethodResultStatus.SystemRecordError)
                End If

                If Me.mbIsNew Then
                    ' Only an insert needs the new id, which comes from the ReturnId output that
                    ' SCOPE_IDENTITY() fills inside the same batch.
                    Me.mDataRow("PackrunProcessingTypeId") = CInt(Me.mDb.GetParameterValue(myDbCommand, "ReturnId"))
                End If

                ' Copies the timestamp the database now holds, so the next update's WHERE and
                ' IsTimeStampCurrent compare against the current value and not the one loaded
                ' earlier.
                If "ConcurTimeStamp".Length > 0 Then
                    Me.mDataRow("ConcurTimeStamp") = Me.mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                End If

                ' *** Audit Save
                Me.SaveRecordAudit(evSaveType)
                ' *** Tell DataTable to accept changes.
                Me.mDataRow.AcceptChanges()
                ' *** Broadcast an event (if specified) to indicate record has been saved.
                If broadCastEvents Then
                    Me.Broadcast(evSaveType, Me.ID)
                End If
                ' AcceptChanges above resets the row's state, and OldId now follows the saved id.
                ' A following update therefore targets this row through @WhereId and starts with
                ' no pending changes.
                Me.OldId = Me.ID
                Me.mbIsNew = False
                result.Result = IMethodResult.MethodResultStatus.SystemSuccess

            Catch ex As Exception
                ' The exception path skips AcceptChanges and leaves mbIsNew and OldId as they
                ' were, so retrying the save repeats the same INSERT or UPDATE.
                result = New MethodResult("Error Saving Packrun Processing Type", ex)
            End Try

            Return result

        End If

    End Function

    ''' <summary>
    ''' Remote clients pass the whole call to DalvaVanProvider. Locally, checkedValues and
    ''' unCheckedValues hold record ids of this type: missing checked ids lead to AddNew and
    ''' SaveRecord(False), and existing unchecked ids are deleted. The first result that is not
    ''' SystemSuccess is returned at once, which stops the remaining ids.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                Dim result As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.SystemSuccess
                Else
                    result.Result = IMethodResult.MethodResultStatus.SystemError
                End If

                Return result

            Case Else

        End Select

        Dim value As Integer
        Dim value2 As Integer
        Dim filterArgs As FilterArguments
        Dim mr As IMethodResult

        value = parentId

        filterArgs = New FilterArguments()

        With filterArgs
            ' *** Check for new records
            For n = 0 To checkedValues.Length - 1
                ' One filter object is reused, so it is emptied before each id is set. Without
                ' that, the Id conditions would pile up across loop passes.
                value2 = checkedValues(n) 'checked values  contains Id of the record to be checked
                .ClearFilterParameters()
                .Id() = value2

                ' Example: for checkedValues {3, 7} where 3 already exists, 3 is skipped and only
                ' 7 reaches AddNew, which replaces the current row with a fresh one before saving.
                If RecordExists(filterArgs) Then Continue For
                AddNew()

                mr = SaveRecord(False)
                If mr.Result <> IMethodResult.MethodResultStatus.SystemSuccess Then Return mr
            Next n
            ' ** Delete any records which have been unchecked.
            For n = 0 To unCheckedValues.Length - 1
                ' An unchecked id that no longer exists is skipped, so repeating the call with the
                ' same arrays does not fail on rows already removed.
                value2 = unCheckedValues(n)
                .ClearFilterParameters()
                .Id = value2

                If Not RecordExists(filterArgs) Then Continue For
                ' EnforceDelete stays True on this instance after the loop, so later delete calls
                ' on the same object also run as enforced deletes.
                Me.EnforceDelete = True
                mr = DeleteRecordsByFilterArguments(filterArgs, False, True)
                If mr.Result <> IMethodResult.MethodResultStatus.SystemSuccess Then Return mr
            Next n

        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.SystemSuccess)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean

        Get

            Return MyBase.HasChanges()

        End Get

    End Property

    ''' <summary>
    ''' The command type follows mbIsNew, while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew for both, so they agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As DbCommand

        Dim myDbComm As DbCommand

        If Me.mbIsNew Then
            ' Create DbCommand for this Insert statement.
            myDbComm = Me.CreateInsertDbCommand(myDb)
        Else
            ' Create DbCommand for this Update statement.
            myDbComm = Me.CreateUpdateDbCommand(myDb)
        End If

        Me.SaveRecordDbCommandCreateAddParameters(myDb, myDbComm, bIsInsert)

        Return myDbComm

    End Function

    ''' <summary>
    ''' Writes only the code, description and DeletedDate. The id comes from the identity and
    ''' CreatedDateTime is not sent.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim szCommand As New System.Text.StringBuilder()
        szCommand.Append("INSERT INTO [dbo].[PackrunProcessingType](")
        szCommand.Append("PackrunProcessingTypeCode")
        szCommand.Append(", PackrunProcessingTypeDescription")
        szCommand.Append(", DeletedDate")
        szCommand.Append(") VALUES(")
        szCommand.Append(" @PackrunProcessingTypeCode")
        szCommand.Append(", @PackrunProcessingTypeDescription")
        szCommand.Append(", @DeletedDate")
        ' The trailing SELECT in the same batch fills @ReturnId and @ConcurTimeStamp for the row
        ' just inserted, so one round trip gives SaveRecord both the new id and its first
        ' timestamp.
        szCommand.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunProcessingType] WHERE PackrunProcessingTypeId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(szCommand.ToString)

    End Function

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet in the base class, and the parameters it
    ''' refers to are added by SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand

        Dim szCommand As New System.Text.StringBuilder()
        szCommand.Append("UPDATE [dbo].[PackrunProcessingType] SET ")
        szCommand.Append(Me.SaveRecordUpdateSQLGet())
        ' The ConcurTimeStamp condition makes the UPDATE affect zero rows when the stored
        ' timestamp differs, and SaveRecord turns that into SystemRecordError with ReOpenRequired
        ' set.
        szCommand.Append(" WHERE PackrunProcessingTypeId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        szCommand.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackrunProcessingType] WHERE PackrunProcessingTypeId=@WhereId")

        Dim myDbComm As DbCommand = myDb.GetSqlStringCommand(szCommand.ToString)

        ' WhereId is bound to OldId, not to ID, so the row the record was loaded or last saved as
        ' is the one updated, even if the id in memory has since changed.
        myDb.AddInParameter(myDbComm, "WhereId", DbType.Int32, Me.OldId)

        Return myDbComm

    End Function

    ''' <summary>
    ''' Adds the column values as input parameters and the two values the batches hand back.
    ''' ConcurTimeStamp is added through SqlCommand directly so that its direction and size can be
    ''' set.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
                                                                  ByVal myDbCommand As DbCommand,
                                                                  ByVal bIsInsert As Boolean)

        myDb.AddInParameter(myDbCommand, "PackrunProcessingTypeCode", DbType.String, Me.PackrunProcessingTypeCode)
        myDb.AddInParameter(myDbCommand, "PackrunProcessingTypeDescription", DbType.String, Me.PackrunProcessingTypeDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        ' *** Handle special case for the ConcurTimeStamp
        Dim param As System.Data.SqlClient.SqlParameter

        ' The cast requires the command from the Enterprise Library Database to be a SqlCommand.
        ' Any other provider's command throws InvalidCastException at this point.
        param = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)

        ' On insert the timestamp is output only, since the row has none yet. On update it also
        ' carries the loaded value into the WHERE clause and receives the new value back.
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = Me.ConcurTimeStamp
        End If

        ' Filled by SCOPE_IDENTITY() on insert and by @WhereId on update. SaveRecord reads it only
        ' for inserts.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Checks presence only. Because the setters trim, a code or description made only of spaces
    ''' counts as empty, and each missing field adds its own ValidateRecordResult.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        If String.IsNullOrEmpty(PackrunProcessingTypeCode) Then errors.Add(New ValidateRecordResult("PackrunProcessingTypeCode", "Code must be specified."))

        If String.IsNullOrEmpty(PackrunProcessingTypeDescription) Then errors.Add(New ValidateRecordResult(PackrunProcessingType.DISPLAY_FIELDNAME, "Description must be specified."))

        Return errors

    End Function

    ''' <summary>
    ''' Appends to the caller's list instead of returning a new one, so SaveRecord collects
    ''' in-memory and database errors together before deciding whether to write.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        Dim filterArgs As New FilterArguments
        Dim recordCount As Integer

        With filterArgs
            .ClearFilterParameters()
            .PackrunProcessingTypeCode() = PackrunProcessingTypeCode
            ' Excludes the record's own id so saving an unchanged code does not clash with itself.
            ' For a new record ID is 0, so every existing row with that code counts. The emptied
            ' filter leaves deleted rows in the count too, which is what the message about
            ' reactivation refers to.
            .Id("<>") = ID
            recordCount = Me.RecordCount(filterArgs)
            ' *** Unique record check.
            If recordCount > 0 Then errors.Add(New ValidateRecordResult("PackrunProcessingTypeCode", "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With
        ' *** Optimistic concurrency check.
        If Not (Me.IsTimeStampCurrent()) Then
            ' Stops the save before the UPDATE runs when the stored timestamp no longer matches
            ' the one this object holds.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Looks the row up by OldId together with the held timestamp and lets the base class decide
    ''' whether they still match. For a new record OldId is 0.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id() = Me.OldId
            .ConcurTimeStamp() = Me.ConcurTimeStamp
        End With

        Return MyBase.IsTimeStampCurrent(filterArgs)

    End Function

    ''' <summary>
    ''' Remote clients delete through DalvaVanProvider. Locally the record is opened first, which
    ''' loads DeletedDate, then DeleteRecordOK, DeleteChildren and the delete command run in that
    ''' order, with an audit and an optional broadcast at the end.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object,
                                          ByVal broadCastEvents As Boolean,
                                          ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Equals compares against an Integer zero, so an Integer 0 id is refused with
        ' InvalidArguments before any client-type branching.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments, "Unable to delete " & ClassNameAsWords & " & record where PackrunProcessingTypeId has not been specified.")

        Dim mr As IMethodResult

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                mr = New MethodResult

                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, mr.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    mr.Result = IMethodResult.MethodResultStatus.SystemSuccess
                Else
                    mr.Result = IMethodResult.MethodResultStatus.SystemError
                End If

                Return mr

            Case Else

        End Select

        Try
            mr = OpenRecord(value)

            ' A record whose DeletedDate is earlier than the server date counts as already
            ' deleted, and success is returned without running the delete again. Setting
            ' EnforceDelete makes the delete go ahead anyway.
            If mr.Result = IMethodResult.MethodResultStatus.SystemSuccess AndAlso Me.DeletedDate < Me.mSysArgs.GetServerDate(mDbTransaction) And Me.EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.SystemSuccess)

            If mr.Result <> IMethodResult.MethodResultStatus.SystemSuccess Then Return mr
            ' *** Check if record can be deleted.
            mr = DeleteRecordOK(value, True)
            If mr.Result <> IMethodResult.MethodResultStatus.SystemSuccess Then Return mr
            ' *** Delete child records.
            mr = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If mr.Result <> IMethodResult.MethodResultStatus.SystemSuccess Then Return mr
            ' *** Delete record.
            ' ***   We have created our own Dbcommand object.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id() = value
            End With

            Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                Torvovia.Core.Data.ExecuteNonQuery(Me.mSysArgs, Me.mDbTransaction, myDbCommand)
            End Using

            ' ** Tell the record it is deleted.
            Me.RecordIsDeleted = True

            ' Audit Delete
            Me.DeleteRecordAudit()

            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.SystemSuccess)

        Catch ex As Exception

            If TypeOf ex Is System.Data.SqlClient.SqlException Then
                ' SQL Server error 547 is a constraint conflict, such as another table still
                ' referring to this row, and gets the shared foreign-key message instead of the
                ' raw text.
                If CType(ex, SqlException).Number = 547 Then Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
            End If

            Return New MethodResult("Error Deleting '" & "Packrun Processing Type" & "' Record: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Remote clients get the provider's verdict, with its error and warning messages. Locally no
    ''' checks add messages, and an error message would still be returned before ignoreWarnings is
    ''' considered.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult

        Dim result As New MethodResult(IMethodResult.MethodResultStatus.InvalidArguments)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.SystemSuccess
                Else
                    result.Result = IMethodResult.MethodResultStatus.InvalidArguments
                End If

                Return result

            Case Else

        End Select

        Dim szClassName = ClassNameAsWords

        If Len(result.ErrorMessage) > 0 Then
            Return result
        End If

        ' When ignoreWarnings is set, success is returned without looking at WarningMessage.
        ' Without it, a non-empty warning returns the InvalidArguments result so the caller can
        ' confirm and retry.
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.SystemSuccess)

        If Len(result.WarningMessage) > 0 Then Return result
        ' *** All Ok.
        result.Result = IMethodResult.MethodResultStatus.SystemSuccess

        Return result

    End Function

    ''' <summary>
    ''' Hands a new instance to the base overload as the object that performs the deletes. It is
    ''' built from mSysArgs only, so it does not receive this instance's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult

        Return DeleteRecordsByIds(New PackrunProcessingType(Me.mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)

    End Function

    ''' <summary>
    ''' The filter is not emptied, so the constructor's default DeletedDate parameter takes part in
    ''' choosing the rows. Events are not broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult

        Dim filterArgs As New FilterArguments()

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function

    ''' <summary>
    ''' This type deletes no child records, so DeleteRecord always passes this step.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.SystemSuccess)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & "Packrun Processing Type", ex)
        End Try

    End Function

    ''' <summary>
    ''' Starts from a new filter with its constructor default. When EnforceDelete is set,
    ''' ClearFilterParameters is called so that default is dropped.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments

        Dim filterArgs As New FilterArguments

        If Me.EnforceDelete Then
            ' *** Enforced delete
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    ''' <summary>
    ''' Works on a separate instance, so this object's row and state are left untouched. Any failure
    ''' to open or save throws ApplicationException with the result's message instead of returning a
    ''' result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)

        If "DeletedDate".Length = 0 Then Exit Sub

        Dim processingType As New PackrunProcessingType(Me.mSysArgs, Me.mDbTransaction)

        Dim result As IMethodResult = processingType.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.SystemSuccess Then Throw New ApplicationException(result.ErrorMessage)
        ' The reported deletion time is pulled back one minute before it is handed to
        ' ReActivateChildRecords. That hook is empty for this type.
        Dim originalDeletedDate = processingType.DeletedDate.AddMinutes(-1)
        processingType.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        result = processingType.SaveRecord()
        If result.Result <> IMethodResult.MethodResultStatus.SystemSuccess Then Throw New ApplicationException(result.ErrorMessage)

        Me.ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)

    End Sub

    ''' <summary>
    ''' Loads every matching row into its own PackrunProcessingType instance before returning, so
    ''' queries on the result run against these objects in memory and not as SQL.
    ''' </summary>
    Public Function PackrunProcessingTypes() As IQueryable(Of PackrunProcessingType)

        Return Me.PackrunProcessingTypes(New FilterArguments)

    End Function

    Private Function PackrunProcessingTypes(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackrunProcessingType)

        Dim processingTypes As New List(Of PackrunProcessingType)
        Dim dt As DataTable
        Dim processingType As PackrunProcessingType

        Dim szSQL = "SELECT  PackrunProcessingTypeId, PackrunProcessingTypeCode, PackrunProcessingTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunProcessingType]"
        Dim szOrderBySQL As String = String.Empty

        Using dbComm As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, szSQL, szOrderBySQL)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbComm)
        End Using

        For Each dr As DataRow In dt.Rows

            processingType = New PackrunProcessingType(Me.mSysArgs, Me.mDbTransaction)
            processingType.OpenRecordByDataRow(dr)
            processingTypes.Add(processingType)

        Next dr

        ' Converting to an array first makes the returned IQueryable a fixed snapshot of the rows
        ' read here.
        Return processingTypes.ToArray().AsQueryable()

    End Function

    Public Overrides Function ListAsDataTable() As DataTable

        Return Me.ListAsDataTable(New FilterArguments)

    End Function

    ''' <summary>
    ''' Remote clients return the provider's table. Locally, only the default (empty)
    ''' OptionalStringArgument is accepted, and any other value throws SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sql As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

        End Select

        Select Case filterArgs.OptionalStringArgument
            ' *** Default list.
            Case "" ' Default list

                sql = PackrunProcessingType.LIST_SQL
                sqlOrderBy = PackrunProcessingType.LIST_SQL_ORDER_BY
                sqlGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        ' The WHERE text comes from the same filter that is passed to CreateCommand, so the
        ' conditions and their parameter values stay paired.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' *** Fetch and return DataTable.
        Using myDbComm As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, sql, whereClause, sqlOrderBy, sqlGroupBy)

            Return Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, myDbComm)

        End Using

    End Function

    Public Overrides Function FetchListForComboControl() As DataTable

        Return Me.FetchListForComboControl(New FilterArguments)

    End Function

    ''' <summary>
    ''' Returns an ID and Code pair ordered by code for combo boxes. The SELECT text is passed in
    ''' the fetchWhereClause position of the base call, with the filter's WHERE clause as the next
    ''' argument.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        Dim fetchSql As String
        Dim fetchWhereClause As String
        Dim fetchOrderBy As String
        Dim fetchGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                ' *** Optional Argument is not currently specifed.
                ' ***   So we'll filter using the Default_fetchWhereClause.
                fetchSql = ""
                fetchGroupBy = ""
                fetchWhereClause = "SELECT  [dbo].[PackrunProcessingType].PackrunProcessingTypeId As [ID], [dbo].[PackrunProcessingType].PackrunProcessingTypeCode AS [Code] FROM [dbo].[PackrunProcessingType]"
                fetchOrderBy = " ORDER BY [dbo].[PackrunProcessingType].PackrunProcessingTypeCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return MyBase.FetchListForComboControl(filterArgs, fetchWhereClause, whereClause, fetchOrderBy, fetchGroupBy)

    End Function

    ''' <summary>
    ''' GetMappedFieldNames turns the column list into the field names used in datTable. The row
    ''' counts as unique when no other row in the table has the same code.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        Dim fieldNames = {"PackrunProcessingTypeCode"}

        'Create an array for the Dictionary so we know the keys and if they are unique
        fieldNames = MyBase.GetMappedFieldNames(fieldNames)

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, fieldNames)

    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object

        Dim szOrderBy As String = String.Empty
        Return Me.FetchList(filterArgs, szOrderBy)

    End Function

    ''' <summary>
    ''' The caller supplies the ORDER BY text. The single-argument overload passes an empty string,
    ''' so that list has no explicit order.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object

        ' A Nothing filter is replaced with a new FilterArguments, which carries the constructor's
        ' default DeletedDate parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim fetchSql As String
        Dim fetchGroupBy As String

        Select Case filterArgs.OptionalStringArgument

            Case ""
                fetchSql = "SELECT [dbo].[PackrunProcessingType].PackrunProcessingTypeId AS [ID], [dbo].[PackrunProcessingType].PackrunProcessingTypeCode AS [Code], [dbo].[PackrunProcessingType].PackrunProcessingTypeDescription AS [Description], [dbo].[PackrunProcessingType].DeletedDate AS [Deleted Date], [dbo].[PackrunProcessingType].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackrunProcessingType] "
                fetchGroupBy = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return Me.FetchList(filterArgs, fetchSql, whereClause, orderBySql, fetchGroupBy)

    End Function

    ''' <summary>
    ''' Locally there are no named fetches, so any fetchName throws SystemException naming the value
    ''' and this type. Only remote clients can get a DataSet back.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else

        End Select

        Select Case fetchName

            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)

        End Select

    End Function

    ''' <summary>
    ''' Locally no method names are handled, so the result is False and errmsg names the method and
    ''' the type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else

        End Select

        Select Case methodName

            Case Else

                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name

                Return False

        End Select

    End Function

    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.DalvaVanConnect, ISystemArguments.ClientTypeIndex.DalvaVanCommWcfClientAsync

                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else

        End Select

        Select Case fetchName

            Case Else

                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name

                Return False

        End Select

    End Function

    ''' <summary>
    ''' Passes a Nothing filter to the private overload, which hands it straight to CreateCommand.
    ''' </summary>
    Public Function ListAsPackrunProcessingTypes() As List(Of PackrunProcessingType)

        Dim filterArgs As IFilterArguments = Nothing

        Return Me.ListAsPackrunProcessingTypes(filterArgs)

    End Function

    Private Function ListAsPackrunProcessingTypes(ByVal filterArgs As IFilterArguments) As List(Of PackrunProcessingType)

        Dim processingTypes As New List(Of PackrunProcessingType)
        Dim dt As DataTable
        Dim processingType As PackrunProcessingType

        Dim szSQL = "SELECT  PackrunProcessingTypeId, PackrunProcessingTypeCode, PackrunProcessingTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunProcessingType]"
        Dim szOrderBySQL As String = String.Empty

        Using dbComm As DbCommand = Torvovia.Core.Data.CreateCommand(Me.mDb, Me.mDbTransaction, filterArgs, szSQL, szOrderBySQL)
            dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mDbTransaction, dbComm)
        End Using

        For Each dr As DataRow In dt.Rows

            processingType = New PackrunProcessingType(Me.mSysArgs, Me.mDbTransaction)
            processingType.OpenRecordByDataRow(dr)
            processingTypes.Add(processingType)

        Next dr

        Return processingTypes

    End Function

    ''' <summary>
    ''' Sets a "DeletedDate &gt;= value" condition without emptying the filter first, so the
    ''' constructor's default DeletedDate parameter stays in place as well. The same filter set-up
    ''' is used by the other ByDeletedDate helpers below.
    ''' </summary>
    Public Function PackrunProcessingTypesByDeletedDate(ByVal value As Date) As IQueryable(Of PackrunProcessingType)

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return Me.PackrunProcessingTypes(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPackrunProcessingTypesByDeletedDate(ByVal value As Date) As List(Of PackrunProcessingType)

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return Me.ListAsPackrunProcessingTypes(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return FetchListForComboControl(filterArgs)

    End Function

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer

        Dim filterArgs As New FilterArguments()

        filterArgs.DeletedDate(">=") = value

        Return RecordCount(filterArgs)

    End Function

#End Region

    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor. NewCommon then
    ''' applies the settings this type needs.
    ''' </summary>
    Public Sub New()

        Call MyBase.New()

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)

        Call MyBase.New(sysArgs)

    End Sub

    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)

        Call MyBase.New(transaction)

    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        Call MyBase.New(sysArgs, transaction)

    End Sub

    ''' <summary>
    ''' UsesDeletedDate tells the base class that this table soft-deletes through DeletedDate.
    ''' ClassNameAsWords supplies the name used in delete messages.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal SysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        MyBase.NewCommon(SysArgs, transaction)

        Me.ClassNameAsWords = PackrunProcessingType.ClassNameToText

        Me.UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Same column list and order as FieldNames.OpenRecordSelect and mDataTableInit, so a row
    ''' opened with this SELECT lines up with the local table.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String

        Return "SELECT  PackrunProcessingTypeId, PackrunProcessingTypeCode, PackrunProcessingTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunProcessingType]"

    End Function

#Region "Data"

    ''' <summary>
    ''' The getter converts the row into a dictionary, and the setter copies one back. The setter
    ''' then works out the object's state again from the copied values instead of keeping the old
    ''' state.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)

        Get

            Return Torvovia.Core.Data.DataRowToRecordData(Me.mDataRow)

        End Get

        Set(ByVal value As Dictionary(Of Object, Object))

            ' A record handed over before any row exists gets a new row first, so the copy has
            ' somewhere to land.
            If mDataRow Is Nothing Then
                ' If the row object is Nothing we need to create a place to put the data.
                Me.NewData()
            End If

            ' Copy the data from the source object to this row.
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            ' Example: a dictionary with id 12 gives OldId 12 and mbIsNew False, so a later save
            ' updates row 12. An id of 0 marks the object new, and the save inserts instead.
            Me.OldId = Me.ID

            ' Used to enforce cascade deletes.
            Me.mbIsNew = (CInt(Me.mDataRow("PackrunProcessingTypeId")) = 0)
            ' RecordIsDeleted follows the same rule as the DeletedDate setter: anything other than
            ' EmptyDateValue counts as deleted.
            Me.RecordIsDeleted = (Not Me.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set

    End Property

    ''' <summary>
    ''' Defines the in-memory shape of a record. The defaults here are what AddNew's new row starts
    ''' with.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        ' *** Define the table object used for storing data for our Packrun Processing Type business class.

        mDataTable = New DataTable()

        With mDataTable

            Dim c As DataColumn

            ' A default of 0 makes a new row read as unsaved through the ID getter.
            c = New DataColumn("PackrunProcessingTypeId", GetType([System].Int32))
            c.DefaultValue = 0
            .Columns.Add(c)

            c = New DataColumn("PackrunProcessingTypeCode", GetType([System].String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn("PackrunProcessingTypeDescription", GetType([System].String))
            c.DefaultValue = ""
            .Columns.Add(c)

            c = New DataColumn("DeletedDate", GetType([System].DateTime))
            c.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(c)

            ' This column has no default, so a new row holds DBNull here until AddNew sets it. The
            ' CreatedDateTime getter handles that case.
            c = New DataColumn("CreatedDateTime", GetType([System].DateTime))
            .Columns.Add(c)

            c = New DataColumn("ConcurTimeStamp", GetType([System].Byte()))
            c.DefaultValue = Nothing
            .Columns.Add(c)

        End With

    End Sub

#End Region

    ''' <summary>
    ''' Constant column names for callers that build filters or look up row values, so they need not
    ''' repeat string literals. Id and PackrunProcessingTypeId name the same column.
    ''' </summary>
    Public Class FieldNames

        Public Const Id As String = "PackrunProcessingTypeId"
        Public Const PackrunProcessingTypeId As String = "PackrunProcessingTypeId"
        Public Const PackrunProcessingTypeCode As String = "PackrunProcessingTypeCode"
        Public Const PackrunProcessingTypeDescription As String = "PackrunProcessingTypeDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  PackrunProcessingTypeId, PackrunProcessingTypeCode, PackrunProcessingTypeDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackrunProcessingType]"

        ''' <summary>
        ''' Returns a new array on each call, in the same order as the SELECT lists and
        ''' mDataTableInit. InitDataRow and GetFieldNames rely on that order.
        ''' </summary>
        Public Shared Function ToArray() As String()

            Return {"PackrunProcessingTypeId",
                "PackrunProcessingTypeCode",
                "PackrunProcessingTypeDescription",
                "DeletedDate",
                "CreatedDateTime",
                "ConcurTimeStamp"}

        End Function
    End Class

End Class
