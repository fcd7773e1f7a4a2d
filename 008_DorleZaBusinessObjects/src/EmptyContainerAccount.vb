Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Text
Imports System.Linq
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' DataContract marks the type for data-contract serialization; no member in this class carries a
''' DataMember attribute.
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class EmptyContainerAccount
    Inherits Torvovia.Core.BaseBusinessClass

    'Defines which field in the table will be displayed on user interface controls
    Public Const DISPLAY_FIELDNAME As String = "EmptyContainerAccountDescription"
    'Defines How this class is represented using words as opposed to the classname which sometimes can look a little geeky.
    Public Const ClassNameToText As String = "Empty Container Account"

    ''' <summary>
    ''' The bracketed, schema-qualified form is the key FilterArguments pairs with each column name,
    ''' and TableName returns the same string.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[EmptyContainerAccount]"
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage = "This record has been modified by another user."
    ''' <summary>
    ''' The aliases give grid-ready headings; ListAsDataTable adds the WHERE built from the filter
    ''' arguments and then LIST_SQL_ORDER_BY, so rows come back sorted by description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT EmptyContainerAccountId, EmptyContainerAccountCode As [Empty Container Account Code], EmptyContainerAccountDescription As [Empty Container Account Description] FROM [dbo].[EmptyContainerAccount]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY EmptyContainerAccountDescription"

    ''' <summary>
    ''' Base class code gets a filter of this type, which already carries the default deleted-date
    ''' parameter added by the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New EmptyContainerAccount.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property's MemberInfo to its column for filter expressions. For example, m.Name "ID"
    ''' returns "EmptyContainerAccountId", and "EmptyContainerAccountDescription" matches
    ''' DISPLAY_FIELDNAME because the property and the column share that name. Any other member,
    ''' such as "UniqueDescription", throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return FieldNames.EmptyContainerAccountId
            Case "EmptyContainerAccountCode"
                Return FieldNames.EmptyContainerAccountCode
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

#Region " Filter Arguments Helper Class "
    ''' <summary>
    ''' Each indexed property takes an operator argument that defaults to "=". The setter records a
    ''' filter on TABLE_NAME plus the column, with its DbType, through SetFilter, and the getter
    ''' reads the stored value back through GetFilterValue with a fallback. For example, .Id("&gt;")
    ''' = 0 passes operator "&gt;" and value 0 for EmptyContainerAccountId.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' The key is filtered as Int32, and reading it when no Id filter has been set yields the
        ''' fallback 0.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "EmptyContainerAccountId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "EmptyContainerAccountId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The code is filtered as AnsiString, while SaveRecordDbCommandCreateAddParameters sends
        ''' the same column as DbType.String.
        ''' </summary>
        Public Property EmptyContainerAccountCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "EmptyContainerAccountCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "EmptyContainerAccountCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The description filter uses DISPLAY_FIELDNAME as its column, so it stays tied to the
        ''' same constant as DisplayMember and the data table column.
        ''' </summary>
        Public Property EmptyContainerAccountDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The fallback Nothing for a Date is Date.MinValue, which is what the getter returns when
        ''' no deleted-date filter is stored.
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
        ''' Sets a from/to pair on DeletedDate through SetDateRange instead of a single operator
        ''' comparison.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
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
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The stamp is filtered as a byte array; IsTimeStampCurrent pairs it with an Id filter to
        ''' test whether the loaded version is still in the table.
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
        ''' Every new instance carries the default deleted-date parameter. Callers that need other
        ''' rows call ClearFilterParameters first, as OpenRecord, RecordExists and the uniqueness
        ''' check do, while DeleteAllRecords, the parameterless list methods and the ByDeletedDate
        ''' helpers keep the default.
        ''' </summary>
        Public Sub New()
            MyBase.New()        'Initialise default filter which excludes deleted records
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class
#End Region

#Region " Fieldnames helper class "
    ''' <summary></summary>
    ''' <remarks>Contains all the database fieldnames as constants that can be safely used in your code without having to use Magic Strings</remarks>
    Public Class FieldNames
        ''' <summary>
        ''' Id and EmptyContainerAccountId hold the same column name, so code may use either one to
        ''' reach the key.
        ''' </summary>
        Public Const Id As String = "EmptyContainerAccountId"
        Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
        Public Const EmptyContainerAccountCode As String = "EmptyContainerAccountCode"
        Public Const EmptyContainerAccountDescription As String = "EmptyContainerAccountDescription"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' This lists the six columns in the same order as ToArray and mDataTableInit. Adding a
        ''' column means changing all three, plus the insert and update SQL and the parameter list.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  EmptyContainerAccountId, EmptyContainerAccountCode, EmptyContainerAccountDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EmptyContainerAccount]"

        ''' <summary>
        ''' Both GetFieldNames and InitDataRow use this array, and its order matches the columns
        ''' created in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Id, EmptyContainerAccountCode, EmptyContainerAccountDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function

    End Class
#End Region

#Region " Public Properties & Methods "
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False                        'Change to true to display in Generic Ui
        End Get
    End Property
#Region " UniqueDescription, FindMember & SortOrder "
    ''' <summary>
    ''' Display code that calls ToString shows the same text as UniqueDescription, which is the
    ''' account code.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' The text is built from the code alone. The builder is still empty when the length check
    ''' runs, so no separator is added; for example, code "EC01" returns "EC01".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(EmptyContainerAccountCode)
            Return sb.ToString
        End Get
    End Property
    ''' <summary>
    ''' Names the code column as the member used to find records, matching the column that carries
    ''' the uniqueness check.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.EmptyContainerAccountCode
        End Get
    End Property
#End Region
#Region " Universal Properties (used for generic coding) "
    ''' <summary>
    ''' The primary key and the value member are both the identity column, while DisplayMember uses
    ''' the description.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.EmptyContainerAccountId
        End Get
    End Property

    ''' <inheritdoc/>
    ''' <remarks>Primary Key Field</remarks>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.EmptyContainerAccountId
        End Get
    End Property
    ''' <inheritdoc/>
    ''' <remarks>Representative Display Field</remarks>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <inheritdoc/>
    ''' <remarks>DB Table or View name</remarks>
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
#End Region

#Region " Database Properties "
    ''' <summary>
    ''' A DBNull key reads as Integer 0, and the setter stores DBNull for Nothing or DBNull. Because
    ''' the column defaults to 0, a fresh row reads 0, which OpenRecord, RecordData and the mbIsNew
    ''' test treat as "no saved record".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow(FieldNames.EmptyContainerAccountId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.EmptyContainerAccountId)
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow(FieldNames.EmptyContainerAccountId) = DBNull.Value
            Else
                mDataRow(FieldNames.EmptyContainerAccountId) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims its input, so "  EC01 " is stored as "EC01". VB's Trim turns Nothing into
    ''' an empty string, which ValidateRecord then reports as a missing code. The StringLength(15)
    ''' and Required attributes are not checked by anything in this class; ValidateRecord only tests
    ''' for emptiness.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.EmptyContainerAccountCode)>
    <ComponentModel.DisplayName("Code")>
    <ComponentModel.DataAnnotations.StringLength(15)>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Code is required")>
    Public Property EmptyContainerAccountCode() As String
        Get
            Return mDataRow(FieldNames.EmptyContainerAccountCode)
        End Get
        Set(ByVal value As String)
            mDataRow(FieldNames.EmptyContainerAccountCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Trimming here means a description of only spaces becomes "" and fails ValidateRecord, just
    ''' like the code.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)>
    <ComponentModel.DisplayName("Description")>
    <ComponentModel.DataAnnotations.StringLength(100)>
    <ComponentModel.DataAnnotations.Required(ErrorMessage:="Description is required")>
    Public Property EmptyContainerAccountDescription() As String
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As String)
            mDataRow(DISPLAY_FIELDNAME) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing (Date.MinValue) is normalised to Constants.EmptyDateValue, and
    ''' RecordIsDeleted is derived from the result. Assigning Nothing therefore leaves
    ''' RecordIsDeleted False, and any other date sets it True. ReActivateRecord relies on this to
    ''' clear the flag.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <ComponentModel.DisplayName("Deleted Date")>
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow(FieldNames.DeletedDate)
        End Get
        Set(ByVal value As Date)
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow(FieldNames.DeletedDate) = value
        End Set
    End Property

    ''' <summary>
    ''' The value is read-only here. AddNew sets it, or it arrives from a loaded row, and a DBNull
    ''' column reads as Nothing. The insert SQL does not send this column.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <ComponentModel.DisplayName("Created Date Time")>
    <ComponentModel.DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get
    End Property

    ''' <summary>
    ''' The stamp is read when a record is loaded, sent as the WHERE value on update, and replaced
    ''' from the output parameter after each successful save. A DBNull column reads as Nothing.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <ComponentModel.DisplayName("Concur Time Stamp")>
    <ComponentModel.DataAnnotations.UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

#End Region

#Region " Record Relationships "

#Region " As Child parent relationship types "
    ''' <summary>
    ''' Each access creates a Customer that shares this object's mSysArgs and transaction, then
    ''' queries again with ID and CreatedDateTime as arguments, so results are not cached between
    ''' reads.
    ''' </summary>
    Public ReadOnly Property Customers() As List(Of Customer)
        Get
            Dim oCustomer As New Customer(mSysArgs, mDbTransaction)
            Return oCustomer.ListAsCustomersByEmptyContainerAccountId(ID, CreatedDateTime)
        End Get
    End Property
    ''' <summary>
    ''' Works the same way as Customers, through a fresh Supplier instance for every read.
    ''' </summary>
    Public ReadOnly Property Suppliers() As List(Of Supplier)
        Get
            Dim oSupplier As New Supplier(mSysArgs, mDbTransaction)
            Return oSupplier.ListAsSuppliersByEmptyContainerAccountId(ID, CreatedDateTime)
        End Get
    End Property
#End Region

#End Region

#Region " AddNew Methods "
    ''' <summary>
    ''' Resets the state flags before replacing the row, so the next save takes the insert path with
    ''' OldId 0. CreatedDateTime comes from the local clock, not GetServerDate. DeletedDate starts
    ''' at EmptyDateValue, which matches RecordIsDeleted False, and the key column takes its default
    ''' 0.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False                                     'Update property so that custom code can access record as a deleted record
        mDataRow = CreateDataRow()
        mDataRow(FieldNames.CreatedDateTime) = DateTime.Now
        mDataRow(FieldNames.DeletedDate) = Constants.EmptyDateValue
        'Custom code can be added here to define any initialisation values you want when creating a blank record
        'such as setting a field to Today's date, or hard coding a foreign keyx.
    End Sub
#End Region

#Region " Clone Methods "
    ''' <inheritdoc/>
    Public Overrides Sub Clone()
        ' The field values loaded or edited on this instance are kept, and zeroing the key and
        ' OldId makes the next save an insert. The stamp is also kept, but the insert binds
        ' @ConcurTimeStamp as output only, so it is not sent. Because the code is unchanged,
        ' ValidateRecordUsingDatabase will find the original row and report a duplicate unless the
        ' code is edited first.
        mbIsNew = True
        OldId = 0
        'DB Defined Unique Reference
        mDataRow(FieldNames.EmptyContainerAccountId) = 0
        'End of DB Defined Unique Reference
    End Sub
#End Region

#Region " Record Exists Methods "
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function
    ''' <summary>
    ''' A DBNull value returns False without a query. Any other value is assigned to the Integer Id
    ''' filter, so Nothing becomes 0 and a non-numeric string throws InvalidCastException.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        'No DB Defined Unique reference
        If IsDBNull(value) Then Return False
        'End of DB Defined Unique Reference
        Dim filterArgs As New EmptyContainerAccount.FilterArguments        'ID is passed as a generic Object so Cast
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return RecordExists(filterArgs)
    End Function

#End Region

#Region " Data Row Methods "
    ''' <inheritdoc/>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a blank row that carries the column defaults from
        ' mDataTableInit. The base overload gets the target row, that blank row and the field
        ' list.
        Dim oEmptyContainerAccount As DataTable = (New EmptyContainerAccount(mSysArgs, mDbTransaction)).mDataTable
        Dim oInitDataRow As DataRow = oEmptyContainerAccount.NewRow
        InitDataRow(dataRow, oInitDataRow, EmptyContainerAccount.FieldNames.ToArray)
    End Sub
#End Region

#Region " GetIdByCode Methods "
    ''' <summary>
    ''' A typed wrapper that fixes the key type of the base generic lookup to Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

    ''' <inheritdoc />
    Public Overrides Function GetFieldNames() As String()
        ' Returns the same six names, in the same order, as FieldNames.ToArray.
        Return FieldNames.ToArray
    End Function

#Region " Open Record Methods "
    ''' <summary>
    ''' CInt runs first, so Nothing or "0" returns the failure result without a query, and a
    ''' non-numeric value throws InvalidCastException. Any other id becomes the only filter after
    ''' ClearFilterParameters, and the base opens the matching row into this instance.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to open record where Id has not been specified.")
        End If
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function
    ''' <summary>
    ''' The argument is used as given, without the trimming the property setter applies to stored
    ''' codes.
    ''' </summary>
    Public Function OpenRecordByEmptyContainerAccountCode(emptyContainerAccountCode As String) As IMethodResult
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .EmptyContainerAccountCode("=") = emptyContainerAccountCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function
#End Region

    ''' <summary>
    ''' Builds an equality filter on the code from a cleared filter set and lets RecordExists
    ''' decide, without loading any row into this instance.
    ''' </summary>
    Public Function RecordExistsForEmptyContainerAccountCode(emptyContainerAccountCode As String) As Boolean
        '--- Create a specific instance of filter arguments so we can access the field names as properties for easy coding and intellisense support ---
        Dim oFilterArgs As New EmptyContainerAccount.FilterArguments
        With oFilterArgs
            .ClearFilterParameters()
            '-- Add whatever filters you wish to apply to return either a single record or multiple records.
            .EmptyContainerAccountCode("=") = emptyContainerAccountCode
        End With
        Return RecordExists(oFilterArgs)
    End Function

#Region " SaveRecord Methods "
    ''' <inheritdoc/>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <inheritdoc/>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' msgResult starts as a default MethodResult and is set to Success only after every local
        ' save step has finished. An exception replaces it with an error result.
        Dim msgResult As IMethodResult = New MethodResult
        Dim iAction As IObjectEvents.zalbeRexAction

        'We want to return the action that was used to save the record so we can broadcast the correct event, so store it in a variable.
        If mbIsNew Then
            iAction = IObjectEvents.zalbeRexAction.Add
        Else
            iAction = IObjectEvents.zalbeRexAction.Edit
        End If

        ' Web and server clients hand the whole save to DalvaVanProvider. None of the local
        ' validation, concurrency handling or audit below runs in this branch. Events are
        ' broadcast only after the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
                '** Invoke Webservice data handling **
                Dim oResults As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, oResults.ErrorMessage) Then
                    If broadCastEvents = True Then Broadcast(iAction, ID)
                    oResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResults.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return oResults

            ' Validation runs before the HasChanges test, so even an unchanged record goes through
            ' the database uniqueness and timestamp checks, and it can fail with a concurrency
            ' message before the "no changes" success is reached.
            Case Else
                'Reset reOpen required flag before starting
                ReOpenRequired = False      'Reset Flag

                '-- Collate error messages and warnings --
                Dim ValidationResults As List(Of IValidateRecordResult) = ValidateRecord()
                ' The database checks append to the same list as ValidateRecord. A single entry,
                ' from either source, returns a result carrying the whole list, and nothing is
                ' written.
                ValidateRecordUsingDatabase(ValidationResults)                      'Database controlled Check
                If ValidationResults.Count > 0 Then
                    Return New MethodResult(ValidationResults)
                End If
                ' When nothing has changed, success is returned with no command, audit or
                ' broadcast, and mbIsNew and OldId stay as they are.
                If HasChanges = False Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                '-- Create a command to execute
                Try
                    ' mbIsNew goes in as the insert flag, so the SQL chosen and the
                    ' @ConcurTimeStamp direction set in SaveRecordDbCommandCreateAddParameters
                    ' agree.
                    Dim oUpdateDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    '-- Execute Command and check for possible concurrency error --
                    If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oUpdateDbCommand) = 0 Then
                        ' Zero affected rows means the update's WHERE on @WhereId and
                        ' @ConcurTimeStamp matched nothing, because the row's stamp changed or the
                        ' row is gone. ReOpenRequired tells the caller to reload before retrying,
                        ' and the row and flags are left unchanged.
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    ' On insert, ReturnId holds SCOPE_IDENTITY() from the command. For example, a
                    ' new identity of 57 becomes ID 57. On update ReturnId only echoes @WhereId,
                    ' so it is not read.
                    If mbIsNew Then mDataRow(FieldNames.EmptyContainerAccountId) = CType(mDb.GetParameterValue(oUpdateDbCommand, "ReturnId"), Integer)
                    ' The new stamp is copied into the row so that the next update's WHERE and
                    ' IsTimeStampCurrent compare against the version now in the table.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(oUpdateDbCommand, FieldNames.ConcurTimeStamp)

                    'Mark record as being saved OK
                    SaveRecordAudit(iAction)            'for peformance reasons only history is recorded at this stage, so entry-by etc will be blank.
                    ' AcceptChanges makes the row's current values its original values, so the
                    ' saved edits no longer count as pending.
                    mDataRow.AcceptChanges()
                    ' Broadcast runs before OldId and mbIsNew are updated, so handlers of an Add
                    ' event still see mbIsNew as True on this instance.
                    If broadCastEvents = True Then Broadcast(iAction, ID)
                    ' After an insert OldId moves from 0 to the new identity, so the next save
                    ' becomes an update with @WhereId set to this row.
                    OldId = ID
                    mbIsNew = False

                    msgResult.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, SQL errors included, is wrapped in an error result. The flags
                    ' are left as they were before the command ran, so the same save can be tried
                    ' again.
                    msgResult = New MethodResult("Error Saving Empty Container Account", ex)
                End Try
                Return msgResult
        End Select
    End Function
#End Region

#Region " SaveCheckedListData "
    ''' <summary>
    ''' Web and server clients pass the whole request to the provider. Other clients walk the
    ''' checked values, then the unchecked ones, and return the first failing result from either
    ''' loop.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        '** Invoke Webservice data handling **
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
                Dim oResults As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, oResults.ErrorMessage) Then
                    oResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResults.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return oResults
            Case Else
                'Get the ID of the parent record
                Dim parentIdValue As Integer = CInt(parentId)

                'Get an instance of the filter arguments for our Db queries.
                Dim filterArgs As New EmptyContainerAccount.FilterArguments

                'Loop round all checked items and save any records that don't already exist in the database
                With filterArgs
                    ' For each checked value, a False from RecordExists with the filter creates a
                    ' blank record through AddNew and saves it with SaveRecord(False), so no event
                    ' is broadcast. The first failed save ends the method.
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim CheckedValue As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        '--- Save as new record checked not in database ---
                        If RecordExists(filterArgs) = False Then
                            AddNew()

                            Dim oResult As IMethodResult = SaveRecord(False)
                            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                        End If
                    Next

                    'Loop throws all unchecked items and delete any saved records accordingly
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        ' Each unchecked value is converted with CInt, so a non-numeric entry
                        ' throws. A matching Id is removed through DeleteRecordsByFilterArguments
                        ' with EnforceDelete set, and EnforceDelete stays True on this instance
                        ' afterwards, which also changes the early-return test in DeleteRecord.
                        Dim UncheckedValue As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id("=") = UncheckedValue
                        If RecordExists(filterArgs) = True Then
                            EnforceDelete = True            'Force record to be deleted regardless of whether or not it breaks referential integrity.
                            Dim oResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return oResult
                            End If
                        End If
                    Next

                End With
                ' Success is reached only when both loops finish. An earlier failure returns
                ' straight away, and the saves or deletes already made stay in place.
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function
#End Region

#Region " HasChanges "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property
#End Region

#End Region

#Region " Base Overridables "

#Region " SaveRecord Methods "
    ''' <summary>
    ''' The SQL is chosen from mbIsNew, while parameter directions come from bIsInsert, so callers
    ''' must pass the same value for both, as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

#Region "SaveRecord Helper DbCommands"
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("INSERT INTO [dbo].[EmptyContainerAccount](")
        sSql.Append(FieldNames.EmptyContainerAccountCode)
        sSql.Append(", ").Append(FieldNames.EmptyContainerAccountDescription)
        sSql.Append(", ").Append(FieldNames.DeletedDate)
        sSql.Append(") VALUES(")
        sSql.Append(" @" & FieldNames.EmptyContainerAccountCode)
        sSql.Append(", @" & FieldNames.EmptyContainerAccountDescription)
        sSql.Append(", @" & FieldNames.DeletedDate)
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerAccount] WHERE EmptyContainerAccountId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sSql.ToString)
    End Function
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sSql As New StringBuilder
        sSql.Append("UPDATE [dbo].[EmptyContainerAccount] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        sSql.Append(" WHERE EmptyContainerAccountId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[EmptyContainerAccount] WHERE EmptyContainerAccountId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sSql.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.EmptyContainerAccountCode, DbType.String, EmptyContainerAccountCode)
        myDb.AddInParameter(myDbCommand, FieldNames.EmptyContainerAccountDescription, DbType.String, EmptyContainerAccountDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)

        Dim oParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            oParam.Direction = ParameterDirection.Output
        Else
            oParam.Direction = ParameterDirection.InputOutput
            oParam.Value = ConcurTimeStamp
        End If
        ' ReturnId is added as an Int32 output for both insert and update, because both SQL texts
        ' assign it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#End Region

#Region " ValidateRecord Methods "
    ''' <inheritdoc />     
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ' The function-name variable is the list that gets returned, holding zero to two entries.
        ' Only emptiness is tested, and because the setters trim, input such as "   " has already
        ' become "" and is reported.
        ValidateRecord = New List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(EmptyContainerAccountCode) Then
            ValidateRecord.Add(New ValidateRecordResult(FieldNames.EmptyContainerAccountCode, "Code must be specified."))
        End If
        If String.IsNullOrEmpty(EmptyContainerAccountDescription) Then
            ValidateRecord.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        'Add any validation here
    End Function

    ''' <inheritdoc/>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        '------ DB Defined Unique Reference --------
        '--- Create a specific instance of filter arguments so we can access the field names as properties for easy coding and intellisense support ---
        Dim oFilterArgs As New EmptyContainerAccount.FilterArguments
        ' Counts other rows with the same code, since Id "<>" ID leaves the current row out. For a
        ' new or cloned record ID is 0, so any row holding the code counts. For example, saving
        ' code EC01 on record 12 while record 30 holds EC01 gives a count of 1 and adds the
        ' duplicate error.
        With oFilterArgs
            .ClearFilterParameters()
            '-- Filter on Unique Database fields
            .EmptyContainerAccountCode("=") = EmptyContainerAccountCode
            '-- Ensure we only include other records and not the current one!
            .Id("<>") = ID
        End With
        If RecordCount(oFilterArgs) > 0 Then
            errors.Add(New ValidateRecordResult(FieldNames.EmptyContainerAccountCode, "A record with this Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End If
        '------ End of DB Defined Unique Reference --------

        '-- Ensure record has not been modified by another user before checking for time stamp errors.
        If Me.IsTimeStampCurrent = False Then
            ' The stamp check runs on every local save that reaches validation, inserts included,
            ' and its message comes from the shared ConcurrencyErrorMessage constant.
            errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If
    End Sub
    ''' <summary>
    ''' Filters on OldId together with the current stamp and lets the base decide from that filter.
    ''' OldId rather than ID is used, so the check targets the row as it was loaded or last saved.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True
        Dim oFilterArgs As New EmptyContainerAccount.FilterArguments
        With oFilterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(oFilterArgs)
    End Function
#End Region

#Region " Delete Methods "

#Region " DeleteRecord Methods "
    ''' <summary>
    ''' Equals(0) matches a boxed Integer zero, so an Integer 0 id is refused before any branch
    ''' runs. A value of Nothing throws NullReferenceException at this test.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        'Ensure specified Id is not zero
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & ClassNameAsWords & " & record where EmptyContainerAccountId has not been specified.")
        End If

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
                Dim oResult As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, oResult.ErrorMessage) Then
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    oResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return oResult

            Case Else
                Try
                    'Attempt to open record and ensure record exists (&& we have a concurrency stamp to compare against)
                    Dim oResult As IMethodResult
                    ' OpenRecord loads the target into this instance and replaces any row it held,
                    ' so the DeletedDate tested next belongs to the record being deleted.
                    oResult = OpenRecord(value)
                    ' And binds tighter than AndAlso, so GetServerDate is called only after a
                    ' successful open. When the server date is later than the stored DeletedDate
                    ' and EnforceDelete is False, success is returned with nothing changed. For
                    ' example, a DeletedDate of yesterday returns at once.
                    If oResult.Result = IMethodResult.MethodResultStatus.Success AndAlso mSysArgs.GetServerDate(mDbTransaction) > DeletedDate And Not EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oResult

                    'Call overridable method for even more advanced checks.
                    oResult = DeleteRecordOK(value, True)     'Returns true if OK to delete record
                    ' The call above passes True for ignoreWarnings, whatever this method
                    ' received, so only errors (referencing Customer or Supplier records) can stop
                    ' the delete here.
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oResult

                    'Delete any child records if present
                    oResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren in this class always reports success, so this return is taken
                    ' only when an override reports a failure.
                    If oResult.Result <> IMethodResult.MethodResultStatus.Success Then Return oResult

                    '- To preserve full audit-trail do not delete the entire row but mark the deleted flag = true
                    Dim oFilterArgs As New EmptyContainerAccount.FilterArguments
                    ' The delete command is built from an Id-only filter, and its affected-row
                    ' count is not checked before the audit and broadcast.
                    With oFilterArgs
                        .ClearFilterParameters()
                        .Id("=") = value
                    End With
                    'Set Delete Flag
                    Using oDbCommand As DbCommand = CreateDeleteDbCommand(oFilterArgs)
                        Data.ExecuteNonQuery(mSysArgs, mDbTransaction, oDbCommand)
                    End Using
                    ' RecordIsDeleted is set directly, while the DeletedDate held in mDataRow
                    ' keeps the value OpenRecord loaded.
                    RecordIsDeleted = True
                    'Update History
                    DeleteRecordAudit()

                    'Broadcast change to all interested parties
                    If broadCastEvents = True Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As SqlClient.SqlException
                    If ex.Number = 547 Then '547 = foreign key violation
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting 'Empty Container Account' Record: " & ex.Message, ex)
                    End If
                Catch ex As Exception
                    Return New MethodResult("Error Deleting 'Empty Container Account' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function
    ''' <inheritdoc/>
    ''' <remarks>Called before a record is deleted to determine whether the delete is allowed or not
    ''' Override this method to implement your own checks</remarks>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' The result starts as Failure, and the local branch sets it to Success only after both
        ' reference counts come back clear.
        Dim oResults As New MethodResult(IMethodResult.MethodResultStatus.Failure)
        Dim sDontDeleteText As String
        Dim iAssignedToCount As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, oResults.ErrorMessage, oResults.WarningMessage, ignoreWarnings) Then
                    oResults.Result = IMethodResult.MethodResultStatus.Success
                Else
                    oResults.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return oResults
            Case Else
                sDontDeleteText = ClassNameAsWords

                'NOTE: ALL FUNCTIONS CALLED BY THIS FUNCTION MUST NOT OPEN THIS RECORD ELSE THIS WILL BE WRITTEN OVER!

                'DEALS WITH CUSTOMER RECORDS---------------------
                Dim oCustomer As New Customer(mSysArgs, mDbTransaction)
                ' Counting uses the client's Date.Now. Three referencing customers, for example,
                ' add a line saying the account is assigned to 3 records followed by the Customer
                ' class's ClassNameAsWords, and the supplier count appends its own line.
                iAssignedToCount = oCustomer.RecordCountByEmptyContainerAccountId(value, Date.Now())
                If iAssignedToCount > 0 Then oResults.ErrorMessage &= sDontDeleteText & " is currently assigned to " & iAssignedToCount & " " & oCustomer.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                'DEALS WITH CUSTOMER RECORDS---------------------

                'DEALS WITH SUPPLIER RECORDS---------------------
                Dim oSupplier As New Supplier(mSysArgs, mDbTransaction)
                iAssignedToCount = oSupplier.RecordCountByEmptyContainerAccountId(value, Date.Now())
                If iAssignedToCount > 0 Then oResults.ErrorMessage &= sDontDeleteText & " is currently assigned to " & iAssignedToCount & " " & oSupplier.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                'DEALS WITH SUPPLIER RECORDS---------------------


                '-- Do not add any custom code beyond this point --
                '------------------------------------------------------------------------------
                If Len(oResults.ErrorMessage) > 0 Then
                    ' Errors win over everything. Next, ignoreWarnings returns a fresh Success. A
                    ' warning returns the failure result only when warnings are not ignored, and
                    ' the local branch itself never writes WarningMessage.
                    Return oResults
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(oResults.WarningMessage) > 0 Then
                    Return oResults
                End If
                oResults.Result = IMethodResult.MethodResultStatus.Success
                Return oResults
        End Select

    End Function
#End Region

    ''' <inheritdoc/>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The base helper is given a new instance built from mSysArgs alone, so it does not share
        ' this object's mDbTransaction.
        Return DeleteRecordsByIds(New EmptyContainerAccount(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <inheritdoc />
    Public Overrides Function DeleteAllRecords() As IMethodResult
        '-- Create a specific instance of filter arguments to ensure only the records intended are deleted. --
        Dim filter As New EmptyContainerAccount.FilterArguments
        ' The filter is not cleared, so the constructor's default deleted-date parameter limits
        ' which rows this call removes.
        Return DeleteRecordsByFilterArguments(filter, False, False)
    End Function

    ''' <inheritdoc/>
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Dim oResults As IMethodResult
        Try

            ' No child types are deleted here, so this always reports success, and the catch can
            ' only wrap an exception raised while building the result.
            oResults = New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Empty Container Account", ex)
        End Try
        Return oResults
    End Function

    ''' <summary>Delete Filter conditions - If EnforceDelete is true then clear all filter conditions</summary>
    ''' <returns>FilterArguments</returns>
    ''' <remarks>This private function adds any customizsed filter parameters to said deleted filter</remarks>
    Private Function GetDeleteFilterArguments() As EmptyContainerAccount.FilterArguments
        Dim filterArguments As New EmptyContainerAccount.FilterArguments
        If EnforceDelete = True Then
            filterArguments.ClearFilterParameters()
        End If
        'Place any customized filter arguments definitions here
        Return filterArguments
    End Function

#End Region

#Region " ReActivate Methods "
    Public Overrides Sub ReActivateRecord(value As Object)
        ' The guard compares a constant name's length, so with DeletedDate defined the method
        ' always goes on to reopen the record.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        'Attempt to open record and ensure record exists (&& we have a concurrency stamp to compare against)
        Dim oEmptyContainerAccount As New EmptyContainerAccount(mSysArgs, mDbTransaction)
        ' A separate instance does the work, so this object's own row is not overwritten. An open
        ' failure throws ApplicationException instead of returning a result.
        Dim oResult As IMethodResult = oEmptyContainerAccount.OpenRecord(value)
        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(oResult.ErrorMessage)
        End If
        ' The date is captured before it is cleared and moved back one minute. For example, a
        ' parent deleted at 10:30:00 hands 10:29:00 to ReActivateChildRecords.
        Dim datDeletedDate As Date = oEmptyContainerAccount.DeletedDate.AddMinutes(-1)
        ' Through the DeletedDate setter this also sets RecordIsDeleted False on that instance
        ' before the save.
        oEmptyContainerAccount.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
        ' The save runs the full local validation, so if another row now holds the same code, the
        ' duplicate error comes back and this throws.
        oResult = oEmptyContainerAccount.SaveRecord()
        If oResult.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(oResult.ErrorMessage)
        End If

        'Reactivate any child records with equal or later deletion date as current record.
        ReActivateChildRecords(value, datDeletedDate)
    End Sub

    ''' <inheritdoc/>
    ''' <remarks>Reactivation procedure to allow child records of the reactivated record to be in alignment with the reactivated record.
    ''' This is a protected method which will typically be called from an overriden ReActivateRecord() method.</remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' Each child returned for the parent id and the shifted date is reactivated through its
        ' own ReActivateRecord, so the cascade continues into that child's children.
        Dim oCustomer As New Customer(mSysArgs, mDbTransaction)
        Dim oCustomersToReActivate As List(Of Customer) = oCustomer.ListAsCustomersByEmptyContainerAccountId(value, originalDeletedDate)
        For Each oCustomer In oCustomersToReActivate
            oCustomer.ReActivateRecord(oCustomer.ID)
        Next
        Dim oSupplier As New Supplier(mSysArgs, mDbTransaction)
        Dim oSuppliersToReActivate As List(Of Supplier) = oSupplier.ListAsSuppliersByEmptyContainerAccountId(value, originalDeletedDate)
        For Each oSupplier In oSuppliersToReActivate
            oSupplier.ReActivateRecord(oSupplier.ID)
        Next

    End Sub

#End Region

#Region " List Methods "
    ''' <inheritdoc/>
    Public Function EmptyContainerAccounts() As IQueryable(Of EmptyContainerAccount)
        ' A new filter keeps the constructor's default deleted-date parameter.
        Return EmptyContainerAccounts(New EmptyContainerAccount.FilterArguments)
    End Function
    ''' <inheritdoc/>
    Private Function EmptyContainerAccounts(filterArgs As IFilterArguments) As IQueryable(Of EmptyContainerAccount)
        ' Each result row is wrapped in a new instance that shares mSysArgs and the transaction,
        ' through OpenRecordByDataRow. No ORDER BY is sent, so row order is not defined.
        ' AsQueryable runs over the array already loaded, so later LINQ operators filter in
        ' memory, not in SQL.
        Dim oRecords As New List(Of EmptyContainerAccount)
        Dim oDataTable As DataTable
        Dim oEmptyContainerAccount As EmptyContainerAccount
        Dim sSelect As String = "SELECT  EmptyContainerAccountId, EmptyContainerAccountCode, EmptyContainerAccountDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EmptyContainerAccount]"
        Dim sOrderBy As String = String.Empty
        Using oDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            oDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each oRow As DataRow In oDataTable.Rows
            oEmptyContainerAccount = New EmptyContainerAccount(mSysArgs, mDbTransaction)
            oEmptyContainerAccount.OpenRecordByDataRow(oRow)
            oRecords.Add(oEmptyContainerAccount)
        Next
        Return oRecords.ToArray.AsQueryable
    End Function
    ''' <inheritdoc/>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New EmptyContainerAccount.FilterArguments)
    End Function
    ''' <inheritdoc/>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        ' Web and server clients get the provider's table. Other clients build LIST_SQL with the
        ' WHERE taken from the filter and the description ordering.
        Dim sSelect, sOrderBy, sFrom, sWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' Both "" and Nothing match String.Empty, because VB string equality treats
                ' Nothing as an empty string. Any other argument throws SystemException.
                Select Case filterArgs.OptionalStringArgument
                    Case String.Empty
                        sSelect = LIST_SQL
                        sOrderBy = LIST_SQL_ORDER_BY
                        sFrom = ""
                    Case Else
                        Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
                End Select
                sWhere = Data.CreateWhereFromArrayList(filterArgs)
                Using oDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sWhere, sOrderBy, sFrom)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
                End Using
        End Select
    End Function
    ''' <inheritdoc/>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New EmptyContainerAccount.FilterArguments)
    End Function
    ''' <inheritdoc/>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        ' Unlike ListAsDataTable, this has no provider branch. Rows come back as ID, Code and
        ' Description, sorted by code and then description.
        Dim sSelect, sOrderBy, sFrom, sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sFrom = ""
                sOrderBy = ""
                sSelect = "SELECT  [dbo].[EmptyContainerAccount].EmptyContainerAccountId As [ID], [dbo].[EmptyContainerAccount].EmptyContainerAccountCode AS [Code], [dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Description] FROM [dbo].[EmptyContainerAccount]"
                sOrderBy = " ORDER BY [dbo].[EmptyContainerAccount].EmptyContainerAccountCode ASC, [dbo].[EmptyContainerAccount].EmptyContainerAccountDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sFrom)
    End Function

    ''' <inheritdoc/>
    ''' <remarks>Override this method to implement your own fetch list uniqueness checks</remarks>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean

        '--------- Define which database fields we need to check for uniqueness here (Only one is allowed for list functions) --------- 
        Dim oFieldNames() As String = New String() {FieldNames.EmptyContainerAccountCode}
        ' The single code field is passed through GetMappedFieldNames before the uniqueness test
        ' runs against the rows already in datTable.
        oFieldNames = GetMappedFieldNames(oFieldNames)
        '------------------- End of Database unique field definitions -------------------

        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, oFieldNames)
    End Function
    ''' <inheritdoc/>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderby As String = String.Empty
        Return FetchList(filterArgs, orderby)
    End Function
    ''' <inheritdoc/>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object
        ' A Nothing filter is replaced by a new one, which brings in the default deleted-date
        ' parameter. The order text comes from the caller and may be empty.
        If filterArgs Is Nothing Then filterArgs = New EmptyContainerAccount.FilterArguments

        Dim sSelect As String
        Dim sFrom As String
        Dim sWhere As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                sSelect = "SELECT " &
  "[dbo].[EmptyContainerAccount].EmptyContainerAccountId AS [ID], " &
  "[dbo].[EmptyContainerAccount].EmptyContainerAccountCode AS [Code], " &
  "[dbo].[EmptyContainerAccount].EmptyContainerAccountDescription AS [Description], " &
  "[dbo].[EmptyContainerAccount].DeletedDate AS [Deleted Date], " &
  "[dbo].[EmptyContainerAccount].ConcurTimeStamp AS [Concur Time Stamp] " &
  "FROM [dbo].[EmptyContainerAccount] "
                sFrom = ""

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        sWhere = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelect, sWhere, orderBySql, sFrom)
    End Function

    ''' <inheritdoc />
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet
        ' Outside web and server clients, no fetch name is recognised, so every call throws
        ' SystemException naming the fetch and the type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
                End Select
        End Select
    End Function
    ''' <inheritdoc />
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        ' Outside web and server clients, every method name returns False with errmsg naming the
        ' method and the type.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False
                End Select
        End Select
    End Function
    ''' <inheritdoc />
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        ' Works like the string overload: the local branch recognises no name and reports False
        ' through errMsg.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.RadWebClient, ISystemArguments.ClientTypeIndex.RadServerClient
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

#Region " List As Business Object Methods "
    ''' <inheritdoc/>
    Public Function ListAsEmptyContainerAccounts() As List(Of EmptyContainerAccount)
        ' Nothing is passed as the filter, so what Data.CreateCommand does with no filter decides
        ' which rows are loaded.
        Return ListAsEmptyContainerAccounts(Nothing)
    End Function
    ''' <inheritdoc/>
    Private Function ListAsEmptyContainerAccounts(filterArgs As IFilterArguments) As List(Of EmptyContainerAccount)
        ' Loads and wraps rows the same way as EmptyContainerAccounts, but returns the List itself
        ' instead of a queryable array.
        Dim oRecords As New List(Of EmptyContainerAccount)
        Dim oDataTable As DataTable
        Dim oEmptyContainerAccount As EmptyContainerAccount
        Dim sSelect As String = "SELECT  EmptyContainerAccountId, EmptyContainerAccountCode, EmptyContainerAccountDescription, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[EmptyContainerAccount]"
        Dim sOrderBy As String = String.Empty
        Using oDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelect, sOrderBy)
            oDataTable = Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
        End Using
        For Each oRow As DataRow In oDataTable.Rows
            oEmptyContainerAccount = New EmptyContainerAccount(mSysArgs, mDbTransaction)
            oEmptyContainerAccount.OpenRecordByDataRow(oRow)
            oRecords.Add(oEmptyContainerAccount)
        Next
        Return oRecords
    End Function

#End Region

#Region " Deleted Date List and Combo Methods "
    ''' <inheritdoc/>
    Public Function EmptyContainerAccountsByDeletedDate(ByVal value As Date) As IQueryable(Of EmptyContainerAccount)
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        ' Adds DeletedDate ">=" value to a filter that still has the constructor default. For
        ' example, today's date keeps rows whose DeletedDate is today or later.
        filterArgs.DeletedDate(">=") = value
        Return EmptyContainerAccounts(filterArgs)
    End Function
    ''' <inheritdoc/>
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        ' The same ">=" filter, returned as the grid table from ListAsDataTable, with its provider
        ' branch for web and server clients.
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <inheritdoc/>
    Public Function ListAsEmptyContainerAccountsByDeletedDate(ByVal value As Date) As List(Of EmptyContainerAccount)
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        ' The same ">=" filter, returned as a List of loaded business objects.
        filterArgs.DeletedDate(">=") = value
        Return ListAsEmptyContainerAccounts(filterArgs)
    End Function
    ''' <inheritdoc/>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        ' The same ">=" filter, returned in the combo layout with ID, Code and Description.
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function
    ''' <inheritdoc/>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        ' The same ">=" filter, handed to RecordCount so only a count comes back and no rows are
        ' loaded.
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region " Constructors "

    ''' <summary>
    ''' No base constructor is named, so the base class's parameterless constructor runs and
    ''' mSysArgs is whatever that leaves.
    ''' </summary>
    Public Sub New()
        'Lifetime therefore is temporary for the method call..
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        'Lifetime therefore is temporary for the method call..
        'Each instance is independent and runs in its own thread.
        'Not thread safe required as not shared between threads
        MyBase.New(sysArgs)
    End Sub

    ''' <summary>
    ''' Only a transaction is given here; ISystemArguments is left to the base constructor that
    ''' takes a transaction.
    ''' </summary>
    Public Sub New(ByVal transaction As DbTransaction)
        'Lifetime therefore is controlled by the consumer
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        'Lifetime therefore is controlled by the consumer
        MyBase.New(sysArgs, transaction)
    End Sub

    'Allows for overriding of the New() constructor.
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' The base set-up runs first, then the readable class name used in user messages is set
        ' and deleted-date handling is switched on.
        MyBase.NewCommon(sysArgs, transaction)
        'Specify the text name of this class Text which can be used in user messages (safer than using Classname where name could contain gobbldegook). 
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub
    ''' <summary>
    ''' The base opens records with this select, which lists the same columns as mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " RecordData & TableInitialisation Methods "

    ''' <inheritdoc />
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            ' The current row is turned into a dictionary by Data.DataRowToRecordData.
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            'Ensure data row is initialised
            If mDataRow Is Nothing Then NewData()
            ' The row is created first when missing, then filled, and only then are OldId and the
            ' flags derived from it, so they describe the record just copied in.
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A key of 0 marks the record as new. For example, a dictionary with key 42 gives
            ' OldId 42 and mbIsNew False, so the next save updates row 42.
            mbIsNew = CInt(mDataRow(FieldNames.EmptyContainerAccountId)) = 0
            RecordIsDeleted = DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

    ''' <inheritdoc/>
    Protected Overrides Sub mDataTableInit()
        'Ensure primary and Required fieldnames are always the first entry in the array.
        Dim col As DataColumn
        ' Each column gets its default here: the key 0 so new rows read as unsaved, empty strings
        ' for code and description, and EmptyDateValue so a new row is not deleted.
        mDataTable = New DataTable
        With mDataTable.Columns
            col = New DataColumn(FieldNames.EmptyContainerAccountId, GetType(Integer)) : col.DefaultValue = 0
            .Add(col)
            col = New DataColumn(FieldNames.EmptyContainerAccountCode, GetType(String)) : col.DefaultValue = ""
            .Add(col)
            col = New DataColumn(DISPLAY_FIELDNAME, GetType(String)) : col.DefaultValue = ""
            .Add(col)
            col = New DataColumn(FieldNames.DeletedDate, GetType(Date)) : col.DefaultValue = Constants.EmptyDateValue
            .Add(col)
            ' CreatedDateTime has no default and stays DBNull until AddNew or a loaded row sets
            ' it, which the property getter turns into Nothing.
            col = New DataColumn(FieldNames.CreatedDateTime, GetType(Date))
            .Add(col)
            col = New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) : col.DefaultValue = Nothing
            .Add(col)
        End With
    End Sub

#End Region

#Region " Combo Controls On Tab Page "
    ''' <summary>
    ''' With includeNA False, an Id "&gt;" 0 filter is added, so a row with key 0 is left out of the
    ''' combo list. With True, only the deleted-date filter applies.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(value As Date, includeNA As Boolean) As DataTable
        Dim filterArgs As New EmptyContainerAccount.FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
            If includeNA = False Then
                'Set operator to > which will exclude any N/A or blank records from output 
                .Id(">") = 0
            End If
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
#End Region

End Class
