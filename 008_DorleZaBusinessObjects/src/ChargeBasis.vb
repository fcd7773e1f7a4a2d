' Maps one row of the ChargeBasis table to an editable business object built on BaseBusinessClass,
' holding the row in mDataRow and reading and writing it through typed properties. Opens, counts
' and existence checks go through FilterArguments, whose properties turn a value and an operator
' into a condition on one column. Saving runs ValidateRecord and ValidateRecordUsingDatabase, then
' builds an INSERT or an UPDATE with SaveRecordDbCommandCreate and reads the new identity and
' ConcurTimeStamp back into the row. Web and Mobile clients skip the local SQL paths: save,
' delete, list, dataset and generic operations hand the work to mSysArgs.DalvaVanProvider. The
' flags mbIsNew, OldId, RecordIsDeleted and EnforceDelete are shared state that AddNew, Clone,
' RecordData and the open path set and that save and delete read, so a record must be opened or
' started with AddNew before it is saved.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Text
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<Runtime.Serialization.DataContract()>
Partial Public Class ChargeBasis
    Inherits Torvovia.Core.BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "ChargeBasisDescription"
    ''' <summary>
    ''' Readable class name. NewCommon copies it into ClassNameAsWords for the delete validation
    ''' message, and the delete error text in DeleteRecord's catch uses it directly.
    ''' </summary>
    Public Const ClassNameToText As String = "Charge Basis"
    ''' <summary>
    ''' Bracketed, schema-qualified name used as the table key for every filter in FilterArguments
    ''' and returned by TableName. The SQL strings in this class spell the table out separately, so
    ''' renaming the table means changing both.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[ChargeBasis]"

    Public SkipDbUniquesness As Boolean
    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase when IsTimeStampCurrent finds that the stored row no
    ''' longer carries the timestamp this object loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region "ENUMS"
    ''' <summary>
    ''' Values follow VB enum numbering from zero: Undefined is 0, Normal 1, AdjustedNormal 2 and
    ''' Override 3. Override is bracketed because it is a VB keyword.
    ''' </summary>
    Enum ChargeBasisIndex
        Undefined
        Normal
        AdjustedNormal
        [Override]
    End Enum
#End Region

#Region "Field Names"
    ''' <summary>
    ''' Column-name constants shared by the filter arguments, the property-name mapping, the open
    ''' select and InitDataRow. They must match the column names that mDataTableInit creates.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Alias of ChargeBasisId. ValueMember returns it, so list controls bind their value to the
        ''' primary key.
        ''' </summary>
        Public Const Id As String = "ChargeBasisId"
        ''' <summary>
        ''' Returned by GetOpenRecordSelect for the base open. It names the same six columns as
        ''' ToArray and mDataTableInit, so a new column has to be added in all three places.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ChargeBasisId, ChargeBasisCode, ChargeBasisDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeBasis]"

        ' Field-Name declarations:
        Public Const ChargeBasisId As String = "ChargeBasisId"
        Public Const ChargeBasisCode As String = "ChargeBasisCode"
        Public Const ChargeBasisDescription As String = "ChargeBasisDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Builds a new array on each call, in the table's column order. GetFieldNames and
        ''' InitDataRow use it.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {ChargeBasisId, ChargeBasisCode, ChargeBasisDescription, DeletedDate,
                                    CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

#Region "Filter-Arguments"
    ''' <summary>
    ''' Typed filter builder. Each property setter adds a condition on one column of TABLE_NAME
    ''' using the optional operator, and each getter reads the value back with a type default. For
    ''' example, .Id("&lt;&gt;") = 7 adds ChargeBasisId &lt;&gt; 7, and reading Id when no Id filter
    ''' is set gives 0.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The operator defaults to "=". ValidateRecordUsingDatabase passes "&lt;&gt;" so the
        ''' record being saved is left out of its own duplicate check.
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(ChargeBasis.TABLE_NAME, FieldNames.ChargeBasisId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(ChargeBasis.TABLE_NAME, FieldNames.ChargeBasisId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Reading gives "" when no code filter is set. OpenRecordByChargeBasisCode and
        ''' RecordExistsForChargeBasisCode set this with the default "=" operator.
        ''' </summary>
        Public Property [ChargeBasisCode](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ChargeBasis.TABLE_NAME, FieldNames.ChargeBasisCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ChargeBasis.TABLE_NAME, FieldNames.ChargeBasisCode, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters on the description column through DISPLAY_FIELDNAME, which holds the same text
        ''' as FieldNames.ChargeBasisDescription.
        ''' </summary>
        Public Property [ChargeBasisDescription](Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(ChargeBasis.TABLE_NAME, ChargeBasis.DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(ChargeBasis.TABLE_NAME, ChargeBasis.DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The getter gives DateTime.MinValue when no deleted-date filter is set. The ByDeletedDate
        ''' methods near the end of the class set this with "&gt;=".
        ''' </summary>
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ChargeBasis.TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ChargeBasis.TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate in one call through the base SetDateRange, instead
        ''' of two operator-based settings.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ChargeBasis.TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(ChargeBasis.TABLE_NAME, FieldNames.CreatedDateTime, DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(ChargeBasis.TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(ChargeBasis.TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary filter that IsTimeStampCurrent pairs with Id to test whether the stored row still
        ''' has the timestamp this object loaded.
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As [Byte]()
            Get
                Return GetFilterValue(Of [Byte]())(ChargeBasis.TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal value As [Byte]())
                SetFilter(ChargeBasis.TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Every new FilterArguments starts with the base default parameter on DeletedDate, before
        ''' any property is set. Most callers in this class call ClearFilterParameters before they
        ''' set Id or the code.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            'set the default for the deleteddate column 
            AddDefaultDeletedDateParameter(ChargeBasis.TABLE_NAME, FieldNames.DeletedDate)
        End Sub
    End Class
End Class
#End Region


#Region "Constructors"
Partial Public Class ChargeBasis
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Reached through the base during construction. It sets the readable name used in messages and
    ''' sets UsesDeletedDate, which matches the DeletedDate column this class keeps.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText


        ' Flags (set defaults):
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The constructors only forward to the base. The sysArgs-and-transaction overload is the one
    ''' this class uses for helper instances in InitDataRow, ReActivateRecord and the list methods,
    ''' so those instances share mSysArgs and mDbTransaction with this one.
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
#End Region

#Region "Db Property Fields"
    ''' <summary>
    ''' Builds the in-memory schema of one record. It has six columns named as in FieldNames, with
    ''' defaults so that a new row holds 0 for the id, empty strings for code and description, and
    ''' EmptyDateValue for DeletedDate.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        mDataTable = New DataTable()
        With mDataTable
            col = New DataColumn("ChargeBasisId", Type.GetType("System.Int32"))
            col.DefaultValue = 0
            .Columns.Add(col)

            col = New DataColumn("ChargeBasisCode", Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("ChargeBasisDescription", Type.GetType("System.String"))
            col.DefaultValue = ""
            .Columns.Add(col)

            col = New DataColumn("DeletedDate", Type.GetType("System.DateTime"))
            col.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(col)

            ' No default is set, so CreatedDateTime is DBNull in a new row until AddNew fills it.
            ' This is why the CreatedDateTime property checks for DBNull.
            col = New DataColumn("CreatedDateTime", Type.GetType("System.DateTime"))
            .Columns.Add(col)

            ' Timestamp column. The row holds Nothing here until a save or an open fills it from
            ' the database.
            col = New DataColumn("ConcurTimeStamp", Type.GetType("System.Byte[]"))
            col.DefaultValue = Nothing
            .Columns.Add(col)

        End With
    End Sub
#End Region

#Region "RecordData"

    ''' <summary>
    ''' Moves the whole record in or out as a dictionary of column to value.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so RecordDataToDataRow has a target.
            If mDataRow Is Nothing Then NewData()

            Data.RecordDataToDataRow(value, mDataRow)

            ' After loading, the flags are rebuilt from the data: OldId from the loaded id, new
            ' when the id is 0, deleted when DeletedDate differs from EmptyDateValue. For example,
            ' a dictionary with ChargeBasisId 0 makes the next save an INSERT.
            OldId = ID
            mbIsNew = CInt(mDataRow("ChargeBasisId")) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region "Standard Properties"

    ''' <summary>
    ''' Always False for this class.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ' Description property:
    Public Overrides Function ToString() As String
        ' Returns the code, so a ChargeBasis shown in a list or watch window reads as its
        ' ChargeBasisCode.
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The description is built from ChargeBasisCode alone, which is the field
    ''' ValidateRecordUsingDatabase keeps unique across records.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder()
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(ChargeBasisCode)

            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' Text lookups search the code column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "ChargeBasisCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.ChargeBasisId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.Id
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return ChargeBasis.DISPLAY_FIELDNAME
        End Get
    End Property

    ' Table name:
    Public Overrides ReadOnly Property TableName As String
        Get
            Return ChargeBasis.TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Pass-through to the base, kept as an override point.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated

        End Get
    End Property

    ' ID property:
    Public Overrides Property ID() As Object
        Get
            ' A DBNull id reads as 0, the same value that marks a record as new in RecordData and
            ' that OpenRecord refuses.
            If IsDBNull(mDataRow("ChargeBasisId")) Then
                Return 0
            Else
                Return mDataRow("ChargeBasisId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter then reports as 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("ChargeBasisId") = System.DBNull.Value
            Else
                mDataRow("ChargeBasisId") = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The attributes mark the code as required and at most 10 characters for annotation-based
    ''' validation. ValidateRecord itself checks only that the code is not empty.
    ''' </summary>
    <DisplayName("Code"), RadPropertyKey("[dbo].[ChargeBasis]", "ChargeBasisCode"), DataAnnotations.Required(ErrorMessage:="Code is required"), StringLength(10)>
    Public Property ChargeBasisCode() As String
        Get
            Return mDataRow("ChargeBasisCode")
        End Get
        Set(ByVal Value As String)
            ' Trim keeps surrounding spaces out of the row, and Trim of Nothing gives "". So a
            ' code of "   " is stored as "" and fails ValidateRecord's empty check.
            mDataRow("ChargeBasisCode") = Trim(Value)
        End Set
    End Property

    ''' <summary>
    ''' Same rules as the code, with a 50-character limit. The value is trimmed on the way in.
    ''' </summary>
    <DisplayName("Description"), RadPropertyKey("[dbo].[ChargeBasis]", "ChargeBasisDescription"), DataAnnotations.Required(ErrorMessage:="Description is required"), StringLength(50)>
    Public Property ChargeBasisDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(Value)
        End Set
    End Property

    <DisplayName("Deleted Date"), RadPropertyKey("[dbo].[ChargeBasis]", "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As System.DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As System.DateTime)
            ' Assigning Nothing, the Date default, is turned into EmptyDateValue so that "not
            ' deleted" has one stored form. Any other date marks the object as deleted through
            ' RecordIsDeleted.
            If Value = Nothing Then Value = Constants.EmptyDateValue
            RecordIsDeleted = (Value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    <DisplayName("Created Date Time"), RadPropertyKey("[dbo].[ChargeBasis]", "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As System.DateTime
        Get
            ' DBNull becomes Nothing, which for a Date is DateTime.MinValue. The property is
            ' read-only here, and the INSERT text never writes this column.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ' Concurancy Column:
    <DisplayName("Concur Time Stamp"), RadPropertyKey("[dbo].[ChargeBasis]", "ConcurTimeStamp"), DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As [Byte]()
        Get
            ' DBNull reads as Nothing, which is the value an unsaved record has before the insert
            ' returns its timestamp.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As [Byte]())
            ' SaveRecord sets this from the output parameter after each write, so the next UPDATE
            ' compares against the value now stored.
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property
#End Region

#Region "Standard Methods"
    ''' <summary>
    ''' Starts a blank record on this same instance. The row from CreateDataRow replaces the current
    ''' one, so unsaved edits to the previous record are dropped, and the flags send the next
    ''' SaveRecord down the INSERT path.
    ''' </summary>
    Public Overrides Sub AddNew()

        ' Set flags and defaults:
        mbIsNew = True
        OldId = 0  ' (Primary key-specific!)
        RecordIsDeleted = False

        ' Clear-down:
        mDataRow = CreateDataRow()

        ' Set any defaults [see also earlier flags]:
        mDataRow("CreatedDateTime") = DateTime.Now
        ' CreatedDateTime, set just above to local time, is not part of the INSERT text, so this
        ' class's save does not write it. DeletedDate starts as EmptyDateValue so the new record
        ' counts as live.
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into a copy to be inserted. All field values stay, the id and OldId
    ''' become 0, and the next save runs an INSERT that gets a new identity. The code is unchanged
    ''' too, so ValidateRecordUsingDatabase reports a duplicate until the code is edited.
    ''' RecordIsDeleted and DeletedDate are left as loaded.
    ''' </summary>
    Public Overrides Sub Clone()

        ' Set flags and defaults:
        mbIsNew = True
        OldId = 0  ' (Primary key-specific!)

        ' Set any defaults [see also earlier flags]:
        mDataRow("ChargeBasisId") = 0

    End Sub

    ''' <summary>
    ''' Pass-through to the base existence check on the given filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' Existence check by primary key. DBNull gives False without a query. Any other value goes
    ''' through CInt, so "12" checks id 12 and Nothing checks id 0.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False

        Dim myFilterArgs As New ChargeBasis.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With

        Return RecordExists(myFilterArgs)
    End Function

#End Region

#Region "Utility Functions"

    ''' <summary>
    ''' Lets base code create a filter object of the right type for this table.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New ChargeBasis.FilterArguments
    End Function

    ''' <summary>
    ''' Maps the name of a property used in a filter expression to its column. "ID" maps to
    ''' ChargeBasisId, and the description matches through DISPLAY_FIELDNAME, which equals the
    ''' property name. Any other member, such as UniqueDescription, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.ChargeBasisId
            Case "ChargeBasisCode"
                Return FieldNames.ChargeBasisCode
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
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

#Region "InitDataRow()"
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' Clones the object's DataRow and adds a clone of this to 
        ' the specified DataTable.

        Dim newRow As DataRow = New ChargeBasis(mSysArgs, mDbTransaction).mDataTable.NewRow()
        ' A throwaway ChargeBasis on the same arguments and transaction supplies a row with this
        ' class's schema and column defaults. The base then fills the passed row using the six
        ' column names.
        MyBase.InitDataRow(dataRow, newRow, ChargeBasis.FieldNames.ToArray)

    End Sub
#End Region

#Region "GetIdByCode()"

    ''' <summary>
    ''' Finds the id whose code equals value through the base generic lookup, typed as Integer to
    ''' match ChargeBasisId.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#End Region

#Region "Open"

    ''' <summary>
    ''' The base open uses this select text. The WHERE comes from the FilterArguments given to
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ' Field names (all fields by default):
    Public Overrides Function GetFieldNames() As String()
        ' The array of fieldnames to be used when opening the record:
        Return FieldNames.ToArray
    End Function

    ' IDENTITY key open only:
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' Short circuits
        If CInt(value) = 0 Then
            ' CInt(Nothing) is 0, so Nothing is also refused here without a query. A DBNull value
            ' throws InvalidCastException in the CInt check instead.
            Return New MethodResult(IMethodResult.MethodResultStatus.ParameterValidationError, "Unable to open record where Id has not been specified.")

        End If

        ' Call OpenRecordByFilterArguments:
        Dim myFilterArgs As New ChargeBasis.FilterArguments
        ' Opening by id is an equality filter on ChargeBasisId, and the base result is returned
        ' unchanged.
        With myFilterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function
    ''' <summary>
    ''' Pass-through to the base open.
    ''' </summary>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens by code with an equality filter. The argument is used exactly as given, with no
    ''' trimming, although stored codes are trimmed; so " HR" does not match a stored "HR".
    ''' </summary>
    Public Function OpenRecordByChargeBasisCode(ByVal chargeBasisCode As String) As IMethodResult

        ' Call OpenRecordByFilterArguments:
        Dim myFilterArgs As New ChargeBasis.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .ChargeBasisCode() = chargeBasisCode
        End With
        Return OpenRecordByFilterArguments(myFilterArgs)
    End Function

    ''' <summary>
    ''' Uses the same filter as OpenRecordByChargeBasisCode but only asks whether a match exists,
    ''' without loading this instance.
    ''' </summary>
    Public Function RecordExistsForChargeBasisCode(ByVal chargeBasisCode As String) As Boolean
        ' Call RecordExists:
        Dim myFilterArgs As New ChargeBasis.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .ChargeBasisCode() = chargeBasisCode
        End With
        Return RecordExists(myFilterArgs)
    End Function


#End Region

#Region "Save"
    ''' <summary>
    ''' Goes to the base implementation.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Web and Mobile clients hand the object to the provider and return its result. Other clients
    ''' validate, write an INSERT or UPDATE under mDbTransaction, read back the identity and
    ''' timestamp, save audit data, accept the row changes and then broadcast. Errors in the write
    ''' phase come back as a MethodResult rather than being thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' Short circuits
        Dim methRes As IMethodResult
        Dim eEventType As IObjectEvents.zalbeRexAction = Nothing
        Dim bResult As Boolean

        ' Set action:
        methRes = New MethodResult()
        ' The event type is chosen from mbIsNew before the write, because a successful save sets
        ' mbIsNew to False.
        If mbIsNew Then eEventType = IObjectEvents.zalbeRexAction.OpenAndCreated Else eEventType = IObjectEvents.zalbeRexAction.OpenAndModified

        ' Web and Mobile clients never reach the validation or SQL below. Provider success maps to
        ' OK and failure to DataProviderValidationError, and the broadcast runs here only on
        ' success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim result As New MethodResult
                bResult = mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage)
                If bResult Then
                    If broadCastEvents Then Broadcast(eEventType, ID)
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderValidationError
                End If
                Return result
        End Select

        ' Cleared on every local save. Only a zero-row write sets it again, which tells the caller
        ' the record must be reopened.
        ReOpenRequired = False

        ' I.  Validate the record data and return if invalid:
        Dim errors As List(Of IValidateRecordResult) = ValidateRecord()
        ' Database checks append to the same list, so one result carries field errors together
        ' with duplicate-code and timestamp errors.
        ValidateRecordUsingDatabase(errors)
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        ' Validation runs before this check, so a stale timestamp or a duplicate code is reported
        ' even when nothing was edited. With no changes, nothing is written and OK is returned.
        If Not HasChanges Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK) ' Nothing to do.
        End If

        Try

            ' II.A) Create insert/update command:
            Dim dbCommand As System.Data.Common.DbCommand
            ' mbIsNew is passed as the insert flag. The choice of SQL and the parameter directions
            ' in SaveRecordDbCommandCreateAddParameters therefore come from the same flag.
            dbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

            ' III.A) Execute Data Insert Or Update with transaction
            If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                ' A zero count means the UPDATE's WHERE on id and ConcurTimeStamp matched nothing,
                ' for example because another user saved first and the stored timestamp changed.
                ' The row and flags are left untouched so the caller can reopen.
                ReOpenRequired = True
                Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenFailedError)
            End If

            ' ** where is not a temporary record and when it is inserted the ID value is an auto-increment/identity (not created here in code), 
            '   we must set in this code the identity value, otherwise later SaveRecordAudit() call may fail as the audit object may require the identity value
            If mbIsNew Then mDataRow("ChargeBasisId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))

            ' Only set the ConcurTimeStamp if a ConcurTimeStamp is used on the table.
            If FieldNames.ConcurTimeStamp.Length > 0 Then
                ' FieldNames.ConcurTimeStamp is a non-empty constant, so the new timestamp is
                ' always copied from the output parameter. Without it the next UPDATE would
                ' compare against the old value and affect no rows.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
            End If

            ' IV.A) Save audit data:
            SaveRecordAudit(eEventType)
            ' V.A) Commit the row data:
            mDataRow.AcceptChanges()

            ' The broadcast comes after the audit and AcceptChanges. For an insert, ID already
            ' holds the new identity at this point.
            If broadCastEvents Then
                Broadcast(eEventType, ID)
            End If

            ' OldId and mbIsNew change only after every step has succeeded. A failed save can
            ' therefore be retried as the same insert, or against the same original id.
            OldId = ID
            mbIsNew = False

            methRes.Result = IMethodResult.MethodResultStatus.OK

        Catch ex As Exception
            ' Any exception in the write phase becomes an error result, including a failed audit
            ' or a failed CInt of the returned id. If AcceptChanges was not reached, the row keeps
            ' its pending changes.
            methRes = New MethodResult("Error Saving Charge Basis", ex)
        End Try

        Return methRes

    End Function

    ''' <summary>
    ''' Makes sure a record exists for each value in checkedValues and deletes the records for
    ''' unCheckedValues, one id at a time. It stops at the first save or delete that does not return
    ''' OK, and steps already done are not undone here. Web and Mobile clients pass the lists to the
    ''' provider instead.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, parentObjectTypeName As String,
                                                  parentId As Object, ByVal checkedValues() As Object,
                                                  ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult
        ' Short circuits
        Select Case Me.mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim result As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues,
                                                                   unCheckedValues, optionalArgument, result.ErrorMessage) Then
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderValidationError
                End If
                Return result
        End Select

        Dim filterArgs As ChargeBasis.FilterArguments

        ' CInt throws here for a parentId that cannot be converted, before any record is touched.
        Dim ParentId_Int As Integer = CInt(parentId) ' Convert to required type, if necessary.

        ' II:  Get filter args ready:
        filterArgs = New ChargeBasis.FilterArguments

        ' One FilterArguments object is reused for every id and cleared before each new Id filter.
        With filterArgs

            ' PART 1:  ENSURE RECORDS EXIST FOR CHECKED LIST VALUES:
            For idx As Integer = 0 To checkedValues.Length - 1

                ' Each value must convert to Integer. An empty array skips the loop, and a Nothing
                ' array throws on Length.
                Dim _id As Integer = CInt(checkedValues(idx))

                ' Check if a record already exists:
                .ClearFilterParameters()
                .Id = _id
                ' For a missing id, AddNew replaces this instance's current row and the record is
                ' saved without a broadcast. The insert gets its id from the identity column, not
                ' from _id.
                If RecordExists(filterArgs) = False Then

                    ' Create the record if it did not already exist:
                    AddNew()

                    Dim methRes As IMethodResult = SaveRecord(False)
                    If methRes.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methRes
                    End If
                End If
            Next

            ' PART 2:  ENSURE RECORDS ARE DELETED FOR UNCHECKED LIST VALUES:
            For idx As Integer = 0 To unCheckedValues.Length - 1

                Dim _id As Integer = CInt(unCheckedValues(idx))

                ' Check if a record already exists:
                .ClearFilterParameters()
                .Id = _id

                If RecordExists(filterArgs) Then

                    ' EnforceDelete is set on this instance and not reset in this method, so it
                    ' stays True for later DeleteRecord calls and for GetDeleteFilterArguments.
                    EnforceDelete = True
                    ' Delete the record if it already exists:
                    Dim methRes As IMethodResult =
                        DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If methRes.Result <> IMethodResult.MethodResultStatus.OK Then
                        Return methRes
                    End If
                End If
            Next

        End With

        ' Return success:
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

#End Region

#Region "ChangeStatuses"

    ' Set HasChanges if ANY changes have been made (checks!)
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get

            ' Pass-through to the base change check.
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "Save Helper Functions"

#Region "SaveRecordDbCommandCreate"

    ''' <summary>
    ''' The statement type follows mbIsNew, while bIsInsert only steers the parameters. SaveRecord
    ''' passes mbIsNew for both.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand

        ' Return a database Command for either an insert or update:
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        ' Add the (INSERT or UPDATE) input and output parameters to the command object:
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        ' Return Database Command object:
        Return myDbCommand
    End Function

#End Region

#Region "CreateInsertDbCommand"

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim oSB As New StringBuilder

        oSB.Append("INSERT INTO [dbo].[ChargeBasis](")
        oSB.Append("ChargeBasisCode")
        oSB.Append(", ChargeBasisDescription")
        oSB.Append(", DeletedDate")
        oSB.Append(") VALUES(")
        oSB.Append(" @ChargeBasisCode")
        oSB.Append(", @ChargeBasisDescription")
        oSB.Append(", @DeletedDate")
        oSB.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ChargeBasis] WHERE ChargeBasisId= SCOPE_IDENTITY()")
        ' Create the database insert command object:
        Return myDb.GetSqlStringCommand(oSB.ToString())

    End Function

#End Region

#Region "CreateUpdateDbCommand"

    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim oSB As New StringBuilder
        Dim myDbCommand As DbCommand

        oSB.Append("UPDATE [dbo].[ChargeBasis] SET ")
        oSB.Append(SaveRecordUpdateSQLGet)
        oSB.Append(" WHERE ChargeBasisId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        oSB.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ChargeBasis] WHERE ChargeBasisId=@WhereId")

        ' IMPORTANT:
        ' DO NOT USE OldId directly in UPDATE statement as if
        ' an error occurs during the save the parameters get
        ' repopulated incorrectly with the new ID (rather than the old)!

        ' Create the database update command object:
        myDbCommand = myDb.GetSqlStringCommand(oSB.ToString())

        ' Unique parameter to update clause:
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        ' The command is returned with only WhereId added. SaveRecordDbCommandCreate adds the
        ' other parameters afterwards.
        Return myDbCommand
    End Function

#End Region

#Region "SaveRecordDbCommandCreateAddParameters"

    ''' <summary>
    ''' Adds the parameters named in the INSERT and UPDATE texts. Each name must match its @
    ''' placeholder exactly, or the command fails when it runs.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database,
            ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' ID is autoincrement so only parameter is for the return value:
        ' Parameters:
        myDb.AddInParameter(myDbCommand, "ChargeBasisCode", DbType.String, ChargeBasisCode)
        myDb.AddInParameter(myDbCommand, ChargeBasis.DISPLAY_FIELDNAME, DbType.String, ChargeBasisDescription)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The cast requires the Enterprise Library database to hand out a SqlClient command, and
        ' any other type throws InvalidCastException. For an insert the timestamp is output only.
        ' For an update it is also sent in for the WHERE check, and the trailing SELECT then
        ' overwrites it.
        Dim param As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand). _
                    Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            param.Direction = ParameterDirection.Output
        Else
            param.Direction = ParameterDirection.InputOutput
            param.Value = ConcurTimeStamp
        End If

        ' IMPORTANT:
        ' Output parameter for finding record when necessary:
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#End Region

#Region "Validate Methods"

    ''' <summary>
    ''' Checks fields without touching the database. Each empty field adds one result keyed by its
    ''' column, so an empty code and an empty description give two errors. Because the setters trim,
    ''' whitespace-only input counts as empty.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)

        Dim errors As New List(Of IValidateRecordResult)

        ' II.A) Test properties:

        ' Is a code entered?
        If String.IsNullOrEmpty(ChargeBasisCode) Then
            errors.Add(New ValidateRecordResult(FieldNames.ChargeBasisCode, "Code must be specified."))
        End If

        ' is a description entered?
        If String.IsNullOrEmpty(ChargeBasisDescription) Then
            errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If

        Return errors
    End Function

    ''' <summary>
    ''' Overridable, so a subclass can extend the database checks. Errors are appended to the
    ''' caller's list, not returned.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))

        ' I. Count the records which have the same Code but also with a different Id:
        Dim myFilterArgs As New ChargeBasis.FilterArguments
        ' i. Does another record have the same Code but a different ChargeBasisId?
        With myFilterArgs
            .ClearFilterParameters()
            ' For example, saving id 7 with code HR while id 3 already has HR gives a count of 1
            ' and an error. A new record has ID 0, so Id <> 0 compares it against every record.
            .ChargeBasisCode = ChargeBasisCode
            .Id("<>") = CInt(ID)
        End With
        If RecordCount(myFilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.ChargeBasisCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If

        ' II.A) Has the record been changed by someone else since it was opened?
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Asks the database whether the stored row still has this object's timestamp. It filters on
    ''' OldId rather than ID, so the check uses the id the record was loaded with.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        ' Short circut if no concurrency column on this table:
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            ' The constant is non-empty, so this early True is not taken for this table.
            Return True
        End If

        ' Set filter on ID and ConcurTimeStamp:
        Dim myFilterArgs As New ChargeBasis.FilterArguments
        With myFilterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
        End With

        ' As we are using a filter the database is hit to test existance...
        Return IsTimeStampCurrent(myFilterArgs)
    End Function
#End Region

#Region "Delete"

    ''' <summary>
    ''' Web and Mobile clients hand the id and EnforceDelete to the provider. Other clients open the
    ''' record into this instance, run DeleteRecordOK and DeleteChildren, execute the base delete
    ''' command for that id, and then audit and broadcast. Errors are returned as results, with
    ''' constraint conflicts getting their own message.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean,
                        ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Short circuits:

        If value.Equals(0) Then
            ' value.Equals(0) depends on type. A boxed Integer 0 is caught here, but a Long 0 or
            ' the string "0" is not; those go on to the open, where OpenRecord refuses them after
            ' CInt. A Nothing value throws NullReferenceException.
            Return New MethodResult(IMethodResult.MethodResultStatus.ParameterValidationError, "Unable to delete " & ClassNameAsWords & " & record where ChargeBasisId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Dim result As IMethodResult = New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    result.Result = IMethodResult.MethodResultStatus.DataProviderValidationError
                End If
                Return result
        End Select

        ' II. Perform the delete:
        Try

            ' i.	Open the record:
            Dim invoiceMethodRes As IMethodResult = OpenRecord(value)

            ' VB gives And and AndAlso the same precedence and reads them left to right, so this
            ' is (open OK AndAlso DeletedDate before the server date) And EnforceDelete = False.
            ' When it holds, OK is returned without running the delete command.
            If invoiceMethodRes.Result = IMethodResult.MethodResultStatus.OK AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then
                Return New MethodResult(IMethodResult.MethodResultStatus.OK)
            End If

            ' A failed open is passed back as is.
            Select Case invoiceMethodRes.Result
                Case IMethodResult.MethodResultStatus.OK
                    ' continue...
                Case Else
                    Return invoiceMethodRes
            End Select
            ' v.	Delete this record "object":
            invoiceMethodRes = DeleteRecordOK(value, True)
            ' DeleteRecordOK is called with ignoreWarnings True whatever the caller passed, so
            ' only its errors stop the delete. The caller's ignoreWarnings goes to DeleteChildren.
            Select Case invoiceMethodRes.Result
                Case IMethodResult.MethodResultStatus.OK
                    ' continue...
                Case Else
                    Return invoiceMethodRes
            End Select

            'passed
            invoiceMethodRes = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            Select Case invoiceMethodRes.Result
                Case IMethodResult.MethodResultStatus.OK
                    ' continue...
                Case Else
                    Return invoiceMethodRes
            End Select

            ' The delete command is built from a new filter on this id alone, so it targets the
            ' record opened above.
            Dim myFilterArgs As New ChargeBasis.FilterArguments
            With myFilterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            ' Execute database command object:
            Using myDbCommand As DbCommand = CreateDeleteDbCommand(myFilterArgs)
                Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
            End Using

            ' The flag, audit and broadcast run only after the command; if the command throws,
            ' none of them run.
            RecordIsDeleted = True
            DeleteRecordAudit()
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            ' issue a foreign key constraint error if required, otherwise return the error
            If TypeOf (ex) Is SqlException Then
                ' 547 is the SQL Server error number for a constraint conflict, such as a
                ' referencing row that blocks the delete.
                If DirectCast(ex, SqlException).Number = 547 Then
                    ' An SqlException with this error number is reported through
                    ' CreateForeignKeyConstraintErrorMessage. Any other failure gets the
                    ' generic message below.
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            ' Any other error keeps the original exception in the result, with the class name in
            ' the message.
            Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. For Web and Mobile clients the provider fills in the
    ''' error and warning texts. Errors are checked first; then ignoreWarnings turns the result into
    ''' OK; then a warning stops the delete; with neither, the result becomes OK.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Short circuits:
        Dim Result As New MethodResult(IMethodResult.MethodResultStatus.ParameterValidationError)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
                    Result.Result = IMethodResult.MethodResultStatus.OK
                Else
                    Result.Result = IMethodResult.MethodResultStatus.ParameterValidationError
                End If
                Return Result
        End Select

        Dim sClassName As String = ClassNameAsWords

        If Len(Result.ErrorMessage) > 0 Then
            Return Result
        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.OK)
        ElseIf Len(Result.WarningMessage) > 0 Then
            Return Result
        Else
            Result.Result = IMethodResult.MethodResultStatus.OK
            Return Result
        End If

    End Function

    ''' <summary>
    ''' The base overload gets a new ChargeBasis built with mSysArgs only, so that instance does not
    ''' share this object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ChargeBasis(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The filter carries only the default DeletedDate parameter from the FilterArguments
    ''' constructor.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New ChargeBasis.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Runs no child deletes and returns OK. DeleteRecord still calls it, and goes on only when it
    ''' returns OK.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object,
                                                ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.OK)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Charge Basis", ex)
        End Try
    End Function

#End Region

#Region "Delete Utilities"

    ' Returns a filter args object with a record to select for delete...
    Private Function GetDeleteFilterArguments() _
                        As ChargeBasis.FilterArguments

        ' Need to delete the main table described in this module:
        Dim filterArgs As New ChargeBasis.FilterArguments

        ' enforce the deletion of this record even where
        ' it would not normally be deleted... 
        If EnforceDelete Then
            ' With EnforceDelete set, the parameters are cleared. Otherwise the arguments come
            ' back as constructed, with the DeletedDate parameter the constructor adds.
            filterArgs.ClearFilterParameters()
        End If

        ' Return the object to the calling function:
        Return filterArgs
    End Function

#End Region


#Region "ReActivate"

    ''' <summary>
    ''' Undeletes a record through a separate ChargeBasis on the same arguments and transaction, so
    ''' this instance's row is not changed. Open and save failures are thrown as
    ''' ApplicationException rather than returned.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)


        ' The constant is non-empty, so the body always runs.
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim currentChargeBasis As New ChargeBasis(mSysArgs, mDbTransaction)
            Dim methodRes As IMethodResult = currentChargeBasis.OpenRecord(value)
            If methodRes.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(methodRes.ErrorMessage)
            End If

            ' The child step receives a time one minute before the stored deletion time. For a
            ' record deleted at 10:30, the children get 10:29.
            Dim OriginalDeletedDate As Date = currentChargeBasis.DeletedDate.AddMinutes(-1)
            ' Clearing DeletedDate through the property also sets RecordIsDeleted to False on that
            ' instance. The save then runs full validation, so a duplicate code blocks the
            ' reactivation.
            currentChargeBasis.DeletedDate = Constants.EmptyDateValue
            methodRes = currentChargeBasis.SaveRecord()
            If methodRes.Result <> IMethodResult.MethodResultStatus.OK Then
                Throw New ApplicationException(methodRes.ErrorMessage)
            End If

            ReActivateChildRecords(value, OriginalDeletedDate)

        End If

    End Sub

    ''' <summary>
    ''' Reactivates no child records.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As DateTime)

    End Sub

#End Region

#Region "AsIQueryable Methods"

    ''' <summary>
    ''' Queryable over all records, using a new FilterArguments that carries its default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Function ChargeBasiss() As IQueryable(Of ChargeBasis)
        Return ChargeBasiss(New ChargeBasis.FilterArguments)
    End Function

#Region "AsIQueryable Methods with filter criteria"

#Region "Private"

    ''' <summary>
    ''' Runs the select with the filter, then opens one ChargeBasis per row on the same arguments
    ''' and transaction. The result is an in-memory array exposed as IQueryable, so LINQ over it
    ''' filters loaded objects instead of adding SQL, and each call reads the table again.
    ''' </summary>
    Private Function ChargeBasiss(ByVal filterArgs As IFilterArguments) As IQueryable(Of ChargeBasis)
        ' Declarations:
        Dim myList As New List(Of ChargeBasis)

        Dim myDataTable As DataTable

        ' Construct the SQL select statement for the data retrieval:    
        ' Get the data into a datatable:
        Const selectQueryString As String = "SELECT  ChargeBasisId, ChargeBasisCode, ChargeBasisDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeBasis]"
        ' With no ORDER BY, rows come back in whatever order the database returns them.
        Const orderByString As String = ""
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectQueryString, orderByString)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Iterate through the table and build the list of object:
        Dim row As DataRow
        For Each row In myDataTable.Rows
            Dim newChargeBasis As New ChargeBasis(mSysArgs, mDbTransaction)
            newChargeBasis.OpenRecordByDataRow(row)
            myList.Add(newChargeBasis)
        Next

        ' The list is copied to an array before AsQueryable, so callers cannot add to the result.
        Return myList.ToArray.AsQueryable()
    End Function

#End Region


#End Region

#End Region


#Region "List"

#Region "ListAsDataTable"
    ''' <summary>
    ''' Uses a new FilterArguments with its default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Dim filterArgs As New ChargeBasis.FilterArguments
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' Tabular list with display column names, ordered by description. Web and Mobile clients go to
    ''' the provider. Only an empty OptionalStringArgument is supported; a Nothing string equals ""
    ''' in a VB Select Case, so it takes the first branch too, and any other text throws
    ''' SystemException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim selectstring As String
        Dim orderBySQLString As String
        Dim groupByString As String
        Dim whereString As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                selectstring = LIST_SQL
                orderBySQLString = LIST_SQL_ORDER_BY
                groupByString = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter and passed to CreateCommand together with the
        ' filter itself.
        whereString = Data.CreateWhereFromArrayList(filterArgs)

        Using MyDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectstring, whereString, orderBySQLString, groupByString)
            Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, MyDbCommand)
        End Using

    End Function

    ''' <summary>
    ''' Aliases the columns for display. LIST_SQL_ORDER_BY sorts the rows by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ChargeBasisId, ChargeBasisCode As [Charge Basis Code], ChargeBasisDescription As [Charge Basis Description] FROM [dbo].[ChargeBasis]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ChargeBasisDescription"

#End Region

#Region "FetchListForComboControl"
    Public Overrides Function FetchListForComboControl() As System.Data.DataTable

        Dim filterArgs As New ChargeBasis.FilterArguments
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Returns only ID and Code, sorted by code ascending, for combo controls. Unlike
    ''' ListAsDataTable, this method does not branch on the client type.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        Dim selectstring As String
        Dim orderBySQLString As String
        Dim groupByString As String
        Dim sFilter As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                groupByString = ""
                orderBySQLString = ""
                selectstring = "SELECT  [dbo].[ChargeBasis].ChargeBasisId As [ID], [dbo].[ChargeBasis].ChargeBasisCode " & _
                                  "AS [Code] FROM [dbo].[ChargeBasis]"
                orderBySQLString = " ORDER BY [dbo].[ChargeBasis].ChargeBasisCode ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sFilter = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchListForComboControl(filterArgs, selectstring, sFilter, orderBySQLString, groupByString)
    End Function

    ''' <summary>
    ''' Tests whether a row's code is unique within a DataTable already in memory, with no database
    ''' call. GetMappedFieldNames first translates the column name for that table.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        Dim aFieldNames() As String = {FieldNames.ChargeBasisCode}
        aFieldNames = GetMappedFieldNames(aFieldNames)
        ' Otherwise, test for uniqueness and return:
        Return Data.IsRecordUniqueInDataTable(datTable, row, aFieldNames)
    End Function

#End Region


    ''' <summary>
    ''' Passes an empty ORDER BY, which leaves the row order to the database.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object

        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)

    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new FilterArguments, so the default DeletedDate parameter
    ''' still applies. The columns get the display names ID, Code, Description, Deleted Date and
    ''' Concur Time Stamp, and only an empty OptionalStringArgument is supported.
    ''' </summary>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New ChargeBasis.FilterArguments

        Dim selectSql As String
        Dim whereSql As String
        Dim groupBySql As String

        ' substitute an id field for the object type name:
        Select Case filterArgs.OptionalStringArgument

            Case ""
                selectSql = "SELECT [dbo].[ChargeBasis].ChargeBasisId AS [ID], [dbo].[ChargeBasis].ChargeBasisCode AS [Code], [dbo].[ChargeBasis].ChargeBasisDescription AS [Description], [dbo].[ChargeBasis].DeletedDate AS [Deleted Date], [dbo].[ChargeBasis].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[ChargeBasis] "
                groupBySql = ""

            Case Else
                Throw New System.SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        whereSql = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, selectSql, whereSql, orderBySql, groupBySql)

    End Function

#End Region

#Region "SetupOrderBy(T, String)Delegate"

    ''' <summary>
    ''' Pass-through to the base.
    ''' </summary>
    Protected Overrides Sub SetupOrderBy(beforeExpression As String, afterExpression As String)
        MyBase.SetupOrderBy(beforeExpression, afterExpression)
    End Sub

#End Region

#Region "FetchDataSet Methods"
    ''' <summary>
    ''' No fetch name is handled locally. Web and Mobile clients go to the provider, and for any
    ''' other client every name throws a SystemException that names the runtime type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
        End Select
    End Function
#End Region

#Region "PerformGenericOpeationMethod"

    ''' <summary>
    ''' The provider handles Web and Mobile clients. Any other client gets errmsg set and a False
    ''' result, since Return Nothing in a Boolean function yields False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' put the integers in the szData and process..
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Same behaviour for the DataSet overload: provider for Web and Mobile, otherwise errMsg is
    ''' set and the result is False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                Return Nothing
        End Select

    End Function

#End Region


#Region "Additional recordset methods and additional Open methods"

#Region "ListAs(Create-New-Object) Methods"

#Region "ListAs(Create-New-Object) with Criteria Methods"

    ''' <summary>
    ''' Passes Nothing as the filter, unlike ChargeBasiss(), which passes a new FilterArguments with
    ''' its default DeletedDate parameter. What Nothing selects is decided by Data.CreateCommand.
    ''' </summary>
    Public Function ListAsChargeBasiss() As List(Of ChargeBasis)
        Return ListAsChargeBasiss(Nothing)
    End Function

#Region "Private"

    ''' <summary>
    ''' Loads records the same way as the private ChargeBasiss, one opened object per row sharing
    ''' this object's arguments and transaction.
    ''' </summary>
    Private Function ListAsChargeBasiss(ByVal filterArgs As IFilterArguments) As List(Of ChargeBasis)
        ' Declarations:
        Dim myList As New List(Of ChargeBasis)

        Dim myDataTable As DataTable

        ' Construct the SQL select statement for the data retrieval:    
        ' Get the data into a datatable:
        Const selectQueryString As String = "SELECT  ChargeBasisId, ChargeBasisCode, ChargeBasisDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ChargeBasis]"
        Const orderByString As String = ""
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, selectQueryString, orderByString)
            myDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Iterate through the table and build the list of object:
        Dim row As DataRow
        For Each row In myDataTable.Rows
            Dim newChargeBasis As New ChargeBasis(mSysArgs, mDbTransaction)
            newChargeBasis.OpenRecordByDataRow(row)
            myList.Add(newChargeBasis)
        Next

        ' Returns the List itself, so callers can add or remove items, unlike the array behind
        ' ChargeBasiss.
        Return myList
    End Function

#End Region

#End Region


#Region "AsIQueryable Methods"

    ' DeletedDate IQueryAble
    Public Function ChargeBasissByDeletedDate(ByVal value As Date) As IQueryable(Of ChargeBasis)
        ' Each ByDeletedDate method builds a ">=" filter on DeletedDate; for a value D it selects
        ' records whose DeletedDate is D or later. The condition is added on top of the
        ' constructor's default DeletedDate parameter without clearing it.
        Dim filterArgs As New ChargeBasis.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ChargeBasiss(filterArgs)
    End Function
#End Region

    ''' <summary>
    ''' Same "&gt;=" filter, returned as the ListAsDataTable table, which goes to the provider for
    ''' Web and Mobile clients.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New ChargeBasis.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function

    ' DeletedDate List Collection
    Public Function ListAsChargeBasissByDeletedDate(ByVal value As Date) As List(Of ChargeBasis)
        ' Same ">=" filter, returned as a modifiable list of opened objects.
        Dim filterArgs As New ChargeBasis.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsChargeBasiss(filterArgs)
    End Function


    'FetchListForComboControl
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        ' Same ">=" filter, returned as the ID and Code combo table.
        Dim filterArgs As New ChargeBasis.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function

    'RecordCount
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        ' Same ">=" filter, returning only the base count of matching records.
        Dim filterArgs As New ChargeBasis.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

#End Region
End Class
#End Region
