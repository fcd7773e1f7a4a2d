' Represents one soft-deletable row that links a payment pool to a supplier, held in a single
' DataRow (mDataRow) whose columns and defaults come from mDataTableInit. Typed properties read
' and write that row, and SaveRecord validates it, checks the concurrency timestamp against the
' database, then runs an insert or update batch whose output parameters return the new Id and
' timestamp. The nested FilterArguments class builds the filter parameters that the open, exists,
' delete, list and count methods pass to the base class. For the customer and grower client types,
' most operations are handed to mSysArgs.DalvaVanProvider instead of touching the database. The
' instance state mbIsNew, OldId, EnforceDelete and mDataRow is shared by these methods, so their
' call order matters, and the IPaymentPoolAttribute members expose pool-level create, delete and
' lookup on top of them.
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Text
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.Interfaces

''' <summary>
''' Serialised as a data contract. Each instance holds at most one record at a time, and methods
''' such as AddNew, OpenRecord and SaveCheckedListData replace the row it holds.
''' </summary>
<DataContract()> _
Public Class PaymentPoolSupplier
    Inherits BaseBusinessClass
    Implements IPaymentPoolAttribute

#Region "Class Level Declarations"

    ''' <summary>
    ''' This value is both the UI display member and the real column name for the payment pool id:
    ''' the row column, the insert SQL and the PaymentPoolId property all use it, so changing it
    ''' renames the column everywhere in this class.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId" 'property name that is bound to UI on the ViewModels
    Public Const ClassNameToText As String = "Payment Pool Supplier"
    ''' <summary>
    ''' Used as the table key for every filter parameter and in the RadPropertyKey attributes, so
    ''' filters and property metadata refer to the same table.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolSupplier]"

    ''' <summary>
    ''' Cache for the PaymentPool property. The property replaces its contents whenever the cached
    ''' Id no longer matches PaymentPoolId.
    ''' </summary>
    Private _paymentPool As PaymentPool
    ''' <summary>
    ''' Cache for the Supplier property, refreshed the same way whenever SupplierId changes.
    ''' </summary>
    Private _supplier As Supplier

    Public SkipDbUniquesness As Boolean ' Used to bypass uniqueness check when uploading large amounts of data from insert stored procs.

    ''' <summary>
    ''' Added by ValidateRecordUsingDatabase under the ConcurTimeStamp key when the stored timestamp
    ''' no longer matches, which makes SaveRecord return validation errors instead of writing.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#End Region

#Region "Filter Arguments"

    ''' <summary>
    ''' Typed setters over the base filter store. Each property takes an optional comparison
    ''' operator as an index, so code such as .DeletedDate("&gt;=") = value adds a DeletedDate &gt;=
    ''' value condition, while .Id = value uses the default "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Filter on Id : Default operator = and default Value = 0
        ''' </summary>
        Public Property [Id](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back whatever value was last set for this table and column, or 0 when no
                ' Id filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentPoolSupplierId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolSupplierId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on PaymentPoolId : Default operator = and default Value = 0
        ''' </summary>
        Public Property [PaymentPoolId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no PaymentPoolId filter is present.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PaymentPoolId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PaymentPoolId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on SupplierId : Default operator = and default Value = 0
        ''' </summary>
        Public Property [SupplierId](Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no SupplierId filter is present.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on DeletedDate : Default operator = and default Value = 0
        ''' </summary>
        Public Property [DeletedDate](Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns Nothing, which becomes the default Date for a Date property, when no
                ' DeletedDate filter is present.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Adds an inclusive-range condition on DeletedDate through the base SetDateRange, as an
        ''' alternative to a single-operator filter.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on CreatedDateTime : Default operator = and default Value = 0
        ''' </summary>
        Public Property [CreatedDateTime](Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same range helper as DeletedDateRangeSet, applied to CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on ConcurTimeStamp : Default operator = and default Value = 0
        ''' </summary>
        Public Property [ConcurTimeStamp](Optional ByVal arithOperator As String = "=") As Byte()
            Get
                ' Byte array comparison value, used by IsTimeStampCurrent to match the exact row
                ' version held in memory.
                Return GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every new filter object registers the base default DeletedDate parameter. Callers that
        ''' need only their own conditions call ClearFilterParameters first, as OpenRecord and
        ''' RecordExists do, while the list and count helpers keep it.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

    End Class

    ''' <summary>
    ''' Column-name constants. Id and PaymentPoolSupplierId hold the same text, so either can be
    ''' used for the primary key.
    ''' </summary>
    Public Class FieldNames
        Public Const [Id] As String = "PaymentPoolSupplierId"
        Public Const [PaymentPoolSupplierId] As String = "PaymentPoolSupplierId"
        Public Const [PaymentPoolId] As String = "PaymentPoolId"
        Public Const [SupplierId] As String = "SupplierId"
        Public Const [DeletedDate] As String = "DeletedDate"
        Public Const [CreatedDateTime] As String = "CreatedDateTime"
        Public Const [ConcurTimeStamp] As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Lists the same six columns, in the same order, as ToArray and GetOpenRecordSelect, and
        ''' the DataTable built in mDataTableInit has matching column names.
        ''' </summary>
        Public Const [OpenRecordSelect] As String = "SELECT  PaymentPoolSupplierId, PaymentPoolId, SupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolSupplier]"

        ''' <summary>
        ''' The order here is the column order used by InitDataRow and GetFieldNames. Keep it in
        ''' line with the select statements and mDataTableInit when adding a column.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
        { _
            PaymentPoolSupplierId, _
            PaymentPoolId, _
            SupplierId, _
            DeletedDate, _
            CreatedDateTime, _
            ConcurTimeStamp _
        }
        End Function

    End Class

#End Region

#Region "Main Filters"

    ''' <summary>
    ''' Lets the base class create filters of this type, so generic code gets the default
    ''' DeletedDate parameter and the typed setters.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentPoolSupplier.FilterArguments
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its database column. For example, the
    ''' PaymentPoolId property matches the DISPLAY_FIELDNAME case and yields "PaymentPoolId".
    ''' Properties such as PaymentPool or Supplier fall through to Case Else and throw
    ''' NotSupportedException.
    ''' </summary>
    Public Overloads Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String

        ' Matching is on the exact member name. The key case is "ID" in upper case, as the [ID]
        ' property is declared.
        Select Case m.Name
            Case "ID"
                Return FieldNames.PaymentPoolSupplierId

            Case DISPLAY_FIELDNAME
                Return FieldNames.PaymentPoolId

            Case "SupplierId"
                Return FieldNames.SupplierId

            Case "DeletedDate"
                Return FieldNames.DeletedDate

            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime

            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp

            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")

        End Select
    End Function

#End Region

#Region "Main UI"

    ''' <summary>
    ''' Returning False tells the base class that this object does not use the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shares UniqueDescription, so a record shows as its payment pool id.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from PaymentPoolId alone. For example, a row with PaymentPoolId 12
    ''' gives "12", so two suppliers in the same pool have the same description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New StringBuilder

            If (sb.Length > 0) Then sb.Append(", ")
            sb.Append(PaymentPoolId.ToString)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' An empty find member means no column is named for find-style lookups.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' Both the primary key and the value member are the identity column, so list controls bind
    ''' their selected value to PaymentPoolSupplierId.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentPoolSupplierId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PaymentPoolSupplierId"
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

    ''' <summary>
    ''' Passes straight through to the base implementation, with no extra fields checked here.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Column Properties"

    ''' <summary>
    ''' Untyped Id over the identity column. A DBNull read returns 0, the same value OpenRecord and
    ''' DeleteRecord treat as "not specified".
    ''' </summary>
    Public Overrides Property [ID]() As Object
        Get
            ' DBNull can appear in rows loaded from data that lack an Id, and returning 0 keeps
            ' CInt(ID) calls elsewhere from failing on it.
            If IsDBNull(mDataRow("PaymentPoolSupplierId")) Then
                Return 0
            Else
                Return mDataRow("PaymentPoolSupplierId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Nothing and DBNull are both stored as DBNull, so clearing the Id makes the getter
            ' return 0 again.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("PaymentPoolSupplierId") = DBNull.Value
            Else
                mDataRow("PaymentPoolSupplierId") = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads through the DISPLAY_FIELDNAME column. A fresh row holds 0 from the column default,
    ''' which ValidateRecord rejects.
    ''' </summary>
    Public Property [PaymentPoolId]() As Integer
        Get
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related payment pool on demand and keeps it cached. For example, if the cache
    ''' holds pool 5 and PaymentPoolId becomes 7, the Id check fails and pool 7 is opened. While the
    ''' id stays 7, later reads reuse the cache without a database call.
    ''' </summary>
    Public ReadOnly Property PaymentPool() As PaymentPool
        Get
            ' On first use, a blank pool object is created with this object's system arguments and
            ' transaction, so any later open runs inside the same transaction.
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                ' A reload happens only when the cached pool's Id differs from the current foreign
                ' key.
                If CInt(.ID) <> PaymentPoolId Then
                    ' An id of -1 is treated as "no pool" and gives a blank new record instead of
                    ' a database lookup.
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        ' Any result other than Success counts as failure, including warnings.
                        Dim openResult As IMethodResult = .OpenRecord(PaymentPoolId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read starts again.
                            ' The With block already holds the object reference, so
                            ' .ClassNameAsWords in the message still works after the field is set
                            ' to Nothing.
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property

    ''' <summary>
    ''' The attributes drive the UI: a required supplier, the DDLSuppliers editor and list
    ''' filtering. ValidateRecord separately enforces that the value is not 0 or -1.
    ''' </summary>
    <DisplayName("Supplier"), RadPropertyKey(TABLE_NAME, "SupplierId"), Required(ErrorMessage:="Supplier is required"), UIHint("DDLSuppliers"), RadListFilter(True)>
    Public Property [SupplierId]() As Integer
        Get
            Return mDataRow("SupplierId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("SupplierId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy, id-matched cache as PaymentPool. Because the SupplierId column defaults to -1,
    ''' reading this on a new row returns a blank supplier rather than querying.
    ''' </summary>
    Public ReadOnly Property Supplier() As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                ' The cache is reloaded only when SupplierId has changed since the last load.
                If CInt(.ID) <> SupplierId Then
                    If SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(SupplierId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property

    ''' <summary>
    ''' The display format shows only the day, month and two-digit year.
    ''' </summary>
    <DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property [DeletedDate]() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As Date)
            ' Date.MinValue, the default Date value, is stored as the database empty date instead,
            ' so an unset date never goes to SQL Server as the minimum .NET date.
            If Value = Date.MinValue Then Value = Constants.EmptyDateValue
            ' The soft-delete flag follows the date: any value other than the empty date marks the
            ' record deleted, and writing the empty date marks it active, as ReActivateRecord
            ' does.
            RecordIsDeleted = Not (Value = Constants.EmptyDateValue)
            mDataRow("DeletedDate") = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here. AddNew stamps it in memory, but the insert SQL does not include this column,
    ''' so SaveRecord never sends it.
    ''' </summary>
    <DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property [CreatedDateTime]() As Date
        Get
            ' A DBNull read, for example on a row built without going through AddNew, returns
            ' Nothing, which is the default Date.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row version used for optimistic concurrency. The update WHERE clause compares it, and
    ''' SaveRecord copies the new value back from the output parameter after each successful write.
    ''' </summary>
    <DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property [ConcurTimeStamp]() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region

#Region "CRUD Functions"

    ''' <summary>
    ''' Resets the object to an unsaved record on a fresh row from CreateDataRow. The column
    ''' defaults apply, so PaymentPoolId is 0 and SupplierId is -1 until set, and OldId is 0 because
    ''' there is no stored row yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' Stamped in memory only, since the insert statement does not write CreatedDateTime.
        mDataRow("CreatedDateTime") = Date.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps all current field values but marks them as a new record with Id 0, so the next
    ''' SaveRecord inserts a copy instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        ' The timestamp is left as it is. On insert the timestamp parameter is output-only, so the
        ' old value is not sent.
        mDataRow("PaymentPoolSupplierId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by primary key. DBNull returns False without a query, and any other value goes into
    ''' an Id filter.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        Dim filters As PaymentPoolSupplier.FilterArguments
        Dim returnValue As Boolean

        ' DBNull is handled first because assigning it to the Integer Id filter would fail the
        ' conversion.
        If IsDBNull(value) Then

            returnValue = False

        Else

            ' The parameters the constructor added are cleared first, so only the Id condition is
            ' applied.
            filters = New PaymentPoolSupplier.FilterArguments

            With filters
                .ClearFilterParameters()

                .Id = value
            End With

            returnValue = RecordExists(filters)

        End If

        Return returnValue
    End Function

    ''' <summary>
    ''' Builds a throwaway instance to get a row with this class's schema, then has the base
    ''' overload copy the listed fields between the passed row and that new row.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        ' Sharing the system arguments and transaction keeps the helper on the same connection
        ' context as this object.
        Dim dataObject As New PaymentPoolSupplier(mSysArgs, mDbTransaction)
        Dim table As DataTable = dataObject.mDataTable
        Dim newDataRow As DataRow = table.NewRow
        ' The field list comes from FieldNames.ToArray, so only those six columns are involved.
        InitDataRow(dataRow, newDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Typed wrapper over the base lookup, returning the Id as an Integer.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Returns the same ordered column list used by InitDataRow.
    ''' </summary>
    Public Overloads Overrides Function GetFieldNames() As String()
        Return PaymentPoolSupplier.FieldNames.ToArray
    End Function

    ''' <summary>
    ''' Loads one record into this object by primary key. CInt(value) = 0 stops Nothing and 0 with
    ''' an error result before any query. Any other value is sent as a single Id filter to
    ''' OpenRecordByFilterArguments.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim filters As PaymentPoolSupplier.FilterArguments

        ' The CInt conversion runs before the check, so a value that cannot convert to Integer
        ' throws here rather than returning an error result.
        If CInt(value) = 0 Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to open record where Id has not been specified.")

        Else

            filters = New PaymentPoolSupplier.FilterArguments

            With filters
                .ClearFilterParameters()

                .Id = value
            End With

            ' The parameters from the constructor were cleared, so the lookup uses only the Id
            ' condition.
            Return OpenRecordByFilterArguments(filters)

        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the held record. Client types go through the provider. Otherwise the record is
    ''' validated and then inserted or updated only if the row has changes, and Success comes back
    ''' unchanged when nothing changed. For example, an edited record with OldId 25 runs an update
    ''' WHERE PaymentPoolSupplierId = 25 and the held timestamp, and takes the new timestamp from
    ''' the output parameter.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim returnValue As MethodResult = New MethodResult
        Dim clientResult As MethodResult
        Dim zalbeRexAction As IObjectEvents.zalbeRexAction
        Dim listOfIValidateRecordResult As List(Of IValidateRecordResult)

        ' The action is chosen before saving because mbIsNew is cleared after a successful insert,
        ' and the audit and broadcast still need to report NewRecord.
        If mbIsNew Then
            zalbeRexAction = IObjectEvents.zalbeRexAction.NewRecord
        Else
            zalbeRexAction = IObjectEvents.zalbeRexAction.Edit
        End If

        ' Customer and grower clients skip local validation and SQL. The provider saves the
        ' record, fills the error message on failure, and events are broadcast only after it
        ' succeeds.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                clientResult = New MethodResult

                ' Failure here is reported as a client-server communication error, whatever the
                ' underlying cause.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, clientResult.errorMessage) Then
                    If broadCastEvents Then Broadcast(zalbeRexAction, ID)
                    clientResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    clientResult.Result = IMethodResult.MethodResultStatus.ErrorClientServerCommunicationError
                End If

                Return clientResult

            Case Else


        End Select


        ' Cleared at the start and set only when an update or insert affects no rows, so callers
        ' can tell a concurrency miss from other failures.
        ReOpenRequired = False
        ' Field checks run first, and the database timestamp check then adds to the same list, so
        ' both kinds of error are returned together.
        listOfIValidateRecordResult = ValidateRecord()
        ValidateRecordUsingDatabase(listOfIValidateRecordResult)
        ' Any validation entry stops the save before a command is built.
        If listOfIValidateRecordResult.Count > 0 Then
            Return New MethodResult(listOfIValidateRecordResult)

        ElseIf HasChanges Then

            Try

                ' mbIsNew chooses the insert or update SQL and also sets the timestamp parameter
                ' direction, so both stay in step.
                Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew) ' could move some of these to base 
                ' For an update, zero rows affected means no row had both this Id and this
                ' timestamp, because another user changed or removed it. The caller gets Failed
                ' with ReOpenRequired set.
                If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                    ReOpenRequired = True
                    Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
                Else
                    If mbIsNew Then
                        ' Only inserts read the new identity from the ReturnId output parameter
                        ' filled by SCOPE_IDENTITY. Updates already hold their Id.
                        mDataRow("PaymentPoolSupplierId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    ' The literal is non-empty, so the new row version from the batch's trailing
                    ' SELECT is always copied into the row and the next update compares against
                    ' it.
                    If "ConcurTimeStamp".Length > 0 Then mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")

                    ' Auditing runs before AcceptChanges, while the row still carries its pending
                    ' changes.
                    SaveRecordAudit(zalbeRexAction)
                    ' Accepting changes after the Id and timestamp are written back leaves the row
                    ' unchanged, so an immediate second SaveRecord finds no changes.
                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Broadcast(zalbeRexAction, ID)
                    End If

                    ' OldId must match the saved Id because the next update uses OldId as its
                    ' WhereId parameter and timestamp lookup key.
                    OldId = ID
                    mbIsNew = False

                    returnValue.Result = IMethodResult.MethodResultStatus.Success

                End If

            Catch ex As Exception

                ' Any exception, including database errors and a failed timestamp cast, is wrapped
                ' in an error result rather than rethrown.
                returnValue = New MethodResult("Error Saving Payment Pool Supplier", ex)

            End Try

            Return returnValue

        Else

            ' No changes and no validation errors count as a successful save with no database
            ' call.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        End If

    End Function

    ''' <summary>
    ''' Syncs the suppliers attached to one payment pool from checked and unchecked id lists.
    ''' parentId is the pool id. For example, with parentId 4, checked {10, 11} and unchecked {12},
    ''' any missing (4,10) or (4,11) links are inserted, and an existing (4,12) link is deleted. The
    ''' first failing save or delete is returned, and links written before it are not rolled back
    ''' here.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues() As Object, ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                Dim clientResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, clientResult.errorMessage) Then
                    clientResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    clientResult.Result = IMethodResult.MethodResultStatus.ErrorClientServerCommunicationError
                End If

                Return clientResult

            Case Else


        End Select

        ' parentId is converted to Integer here, so it must hold a value that converts to an
        ' integer pool id.
        Dim attribId As Integer = parentId
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            Dim newId As Integer
            ' Each checked id is inserted only when no link exists for the pair, so repeated or
            ' duplicate ids do not create duplicate rows.
            For i As Integer = 0 To checkedValues.Length - 1
                newId = CType(checkedValues(i), Integer)
                .ClearFilterParameters()
                .PaymentPoolId = attribId
                .SupplierId = newId
                ' The filter object is reused: its parameters are cleared on each pass so that
                ' only the current pool and supplier pair is tested.
                If Not Me.RecordExists(filters) Then
                    AddNew()
                    PaymentPoolId = attribId
                    SupplierId = newId
                    Dim result As IMethodResult = SaveRecord(False)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next

            Dim removedId As Integer
            ' Unchecked ids that have no link are skipped without error.
            For i As Integer = 0 To unCheckedValues.Length - 1
                removedId = CType(unCheckedValues(i), Integer)
                .ClearFilterParameters()
                .PaymentPoolId = attribId
                .SupplierId = removedId
                If Me.RecordExists(filters) Then
                    ' EnforceDelete is set before deleting and is left set on this instance
                    ' afterwards.
                    EnforceDelete = True
                    ' Deletes by the pool and supplier pair without broadcasting and with warnings
                    ' ignored, so one link is removed without prompts.
                    Dim result As IMethodResult = DeleteRecordsByFilterArguments(filters, False, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return result
                    End If
                End If
            Next
        End With

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region "Save Record Private Functions"

    ''' <summary>
    ''' Chooses the insert or update SQL and then adds the shared parameters. The SQL choice reads
    ''' mbIsNew while the parameter direction uses bIsInsert, so callers must pass the same value,
    ''' as SaveRecord does.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand

        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If

        ' Parameters are added after the SQL is built because the update command already carries
        ' WhereId.
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Builds a parameterised insert of the pool id, supplier id and deleted date. The same batch
    ''' returns the new identity and row version through output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder

        'build basic SQL
        sql.Append("INSERT INTO [dbo].[PaymentPoolSupplier](")

        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", SupplierId")
        sql.Append(", DeletedDate")

        ' Add SQL to insert values
        sql.Append(") VALUES(")

        sql.Append(" @PaymentPoolId")
        sql.Append(", @SupplierId")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY returns the identity created in this scope, so the follow-up SELECT reads
        ' back the row just inserted and fills ReturnId and ConcurTimeStamp.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolSupplier] WHERE PaymentPoolSupplierId= SCOPE_IDENTITY()")

        Return myDb.GetSqlStringCommand(sql.ToString)

    End Function

    ''' <summary>
    ''' Builds an optimistic-concurrency update. The SET list comes from the base
    ''' SaveRecordUpdateSQLGet, and the row is matched on both the original Id and the held
    ''' timestamp.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand

        Dim sql As New StringBuilder
        Dim cmd As DbCommand

        ' Add SQL to update values
        sql.Append("UPDATE [dbo].[PaymentPoolSupplier] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        ' If the timestamp differs, no row matches, the update affects zero rows, and SaveRecord
        ' reports Failed.
        sql.Append(" WHERE PaymentPoolSupplierId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' Reads the new row version after the update into the same InputOutput parameter, which
        ' SaveRecord then copies into the row.
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolSupplier] WHERE PaymentPoolSupplierId=@WhereId")

        cmd = myDb.GetSqlStringCommand(sql.ToString)

        ' OldId, not ID, identifies the stored row, so the update targets the record as it was
        ' loaded or last saved.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)

        Return cmd

    End Function

    ''' <summary>
    ''' Adds the column values and the concurrency parameters shared by insert and update.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        Dim timeStampParameter As SqlParameter

        myDb.AddInParameter(myDbCommand, "PaymentPoolId", DbType.Int32, PaymentPoolId)
        myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' The command is cast to SqlCommand to add a fixed-size binary parameter, so this code
        ' expects the SQL Server client. Any other command type throws InvalidCastException.
        timeStampParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' Inserts only receive the timestamp. Updates send the held value for the WHERE clause and
        ' receive the new one.
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If

        ' Output for the identity from the insert batch, or the WhereId echo from the update
        ' batch.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region

#Region "Validation Routines"

    ''' <summary>
    ''' Field-level checks with no database access. An empty list means the record may be saved.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)

        Dim listOfValidateRecordResult As New List(Of IValidateRecordResult)

        ' 0 is the PaymentPoolId column default, so a new record must have its pool set before
        ' saving.
        If PaymentPoolId = 0 Then
            listOfValidateRecordResult.Add(New ValidateRecordResult("PaymentPoolId", "Payment Pool must be specified."))
        End If

        ' Both 0 and the -1 column default count as no supplier chosen.
        If SupplierId = 0 OrElse SupplierId = -1 Then
            listOfValidateRecordResult.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
        End If

        Return listOfValidateRecordResult

    End Function

    ''' <summary>
    ''' Database-side validation hook called by SaveRecord after ValidateRecord. It adds a
    ''' concurrency error under the ConcurTimeStamp key when the stored row no longer matches.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Compares the stored row with this object's OldId and the timestamp held in memory.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filters As FilterArguments

        ' The column name literal is non-empty, so the database lookup branch always runs.
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else

            filters = New FilterArguments

            With filters
                .ClearFilterParameters()

                ' OldId is used so the check refers to the row as originally loaded, the same key
                ' the update's WHERE clause uses.
                .Id = OldId
                .ConcurTimeStamp("=") = ConcurTimeStamp
            End With

            Return IsTimeStampCurrent(filters)

        End If
    End Function

#End Region

#Region "Delete Routines"

    ''' <summary>
    ''' Deletes one record by Id. Client types go through the provider. Otherwise the record is
    ''' opened, checked with DeleteRecordOK, its children are processed, and the delete command is
    ''' run by Id. A foreign-key violation, SQL error 547, becomes a readable constraint message.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal [value] As Object, ByVal broadCastEvents As Boolean, ByVal [ignoreWarnings] As Boolean) As IMethodResult

        ' Equals(0) matches only a boxed Integer zero, so other types holding zero go on to the
        ' open step.
        If [value].Equals(0) Then

            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolSupplierId has not been specified.")

        Else

            Dim returnValue As MethodResult

            ' For customer and grower clients the provider deletes the record, receiving
            ' EnforceDelete and ignoreWarnings, and events are broadcast only on success.
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                    returnValue = New MethodResult

                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, [value], [ignoreWarnings], EnforceDelete, returnValue.errorMessage) Then
                        If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        returnValue.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        returnValue.Result = IMethodResult.MethodResultStatus.ErrorClientServerCommunicationError
                    End If

                    Return returnValue

                Case Else


            End Select

            Try
                ' Opening loads the record into this object, replacing what it held. If the open
                ' succeeds, its DeletedDate is earlier than the server date, and EnforceDelete is
                ' off, the method returns Success without running any delete.
                returnValue = OpenRecord([value])
                'Cannot delete 'PaymentPoolSupplier' records not due for deletion.
                If returnValue.Result = IMethodResult.MethodResultStatus.Success AndAlso (DeletedDate < mSysArgs.GetServerDate(mDbTransaction)) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ' A failed open returns the open result unchanged.
                If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue

                ' Warnings are ignored at this point, so only errors from DeleteRecordOK stop the
                ' delete.
                returnValue = DeleteRecordOK([value], True)
                If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue

                ' Child processing must succeed before the row itself is deleted.
                returnValue = DeleteChildren(CInt([value]), broadCastEvents, [ignoreWarnings])
                If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then Return returnValue

                Dim filters As PaymentPoolSupplier.FilterArguments

                ' A fresh filter keeps only the Id condition because the default parameters are
                ' cleared.
                filters = New PaymentPoolSupplier.FilterArguments
                With filters
                    .ClearFilterParameters()

                    .Id = [value]
                End With
                ' The rows-affected count is not checked, so deleting an Id that no longer exists
                ' still reports Success.
                Using cmd As DbCommand = CreateDeleteDbCommand(filters)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                End Using

                ' The deleted flag and audit follow the command, and events are broadcast only on
                ' request.
                RecordIsDeleted = True
                DeleteRecordAudit()
                If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, [value])
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Catch ex As Exception
                ' This check might be better moved to the base class if implemented for all classes.
                If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                    ' Found on : http://sqlserver2000.databases.aspfaq.com/why-do-i-get-sql-server-error-547-instead-of-error-2627.html
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                Else
                    ' Other exceptions get a generic message including the exception text.
                    Return New MethodResult("Error Deleting 'Payment Pool Supplier' Record: " & ex.Message, ex)
                End If
            End Try

        End If

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. Client types ask the provider, which fills the error
    ''' and warning messages. Otherwise the messages are checked in order: an error message returns
    ''' the result as is, ignoreWarnings gives Success, a warning message returns the result, and
    ''' anything else gives Success.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal [value] As Object, ByVal [ignoreWarnings] As Boolean) As IMethodResult
        Dim returnValue As New MethodResult(IMethodResult.MethodResultStatus.Error)

        ' The result starts as Error so that a false answer from the provider reports an error.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, [value], returnValue.errorMessage, returnValue.WarningMessage, [ignoreWarnings]) Then
                    returnValue.Result = IMethodResult.MethodResultStatus.Success
                Else
                    returnValue.Result = IMethodResult.MethodResultStatus.Error
                End If
                Return returnValue

            Case Else


        End Select

        ' Kept in a local but not used by the checks below.
        Dim sClassNameAsWords = Me.ClassNameAsWords

        ' Len returns 0 for Nothing as well as for an empty string, so either counts as no
        ' message.
        If Len(returnValue.ErrorMessage) > 0 Then
            Return returnValue

        ElseIf ignoreWarnings Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        ElseIf Len(returnValue.WarningMessage) > 0 Then
            Return returnValue

        Else
            returnValue.Result = IMethodResult.MethodResultStatus.Success
            Return returnValue
        End If
    End Function

    ''' <summary>
    ''' This function deletes one or more records based on an array of Ids.
    ''' If Ids = Nothing OrElse Ids.Length = 0 Then return MethodResult.MethodResultStatus.Success
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' Delegates to the base overload with a new instance built from the system arguments
        ' alone, without this object's transaction.
        Return DeleteRecordsByIds(New PaymentPoolSupplier(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a fresh filter that still carries its default DeletedDate parameter, with no broadcast
    ''' and warnings not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filters As New PaymentPoolSupplier.FilterArguments
        Return DeleteRecordsByFilterArguments(filters, False, False)
    End Function

    ''' <summary>
    ''' This function will soft deleted each Child record that has DeleteSupported set to True
    ''' </summary>
    Protected Overloads Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' Returns Success without touching other tables. DeleteRecord depends on this result
        ' before running its own delete.
        Try

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Pool Supplier", ex)
        End Try
    End Function

#End Region

#Region "Delete Record By FKey"

    ''' <summary>
    ''' Returns a new filter, clearing its default parameters only when EnforceDelete is set.
    ''' Otherwise the DeletedDate default added by the constructor stays, alongside the foreign-key
    ''' condition the caller adds.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentPoolSupplier.FilterArguments
        GetDeleteFilterArguments = New PaymentPoolSupplier.FilterArguments
        With GetDeleteFilterArguments
            ' EnforceDeleteRecordsByPaymentPoolId sets EnforceDelete before calling, so that path
            ' filters on the pool id alone.
            If EnforceDelete Then .ClearFilterParameters()
        End With
    End Function

#Region "Delete by PaymentPoolId"

    ''' <summary>
    ''' Deletes every link for one payment pool through the base filter delete, with broadcast and
    ''' warning handling passed through.
    ''' </summary>
    Public Function DeleteRecordsByPaymentPoolId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filters As PaymentPoolSupplier.FilterArguments = GetDeleteFilterArguments()
        With filters
            .PaymentPoolId("=") = value
            Return DeleteRecordsByFilterArguments(filters, bBroadCastEvents, bIgnoreWarnings)
        End With

    End Function

#End Region

#Region "Delete by SupplierId"

    ''' <summary>
    ''' Same as DeleteRecordsByPaymentPoolId, keyed on SupplierId instead.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult

        Dim filters As PaymentPoolSupplier.FilterArguments = GetDeleteFilterArguments()
        With filters
            .SupplierId("=") = value
            Return DeleteRecordsByFilterArguments(filters, bBroadCastEvents, bIgnoreWarnings)
        End With

    End Function

#End Region

#End Region

#Region "UnDelete Routines"

    ''' <summary>
    ''' Restores a soft-deleted record by opening it into a separate instance, writing the empty
    ''' date as DeletedDate and saving it. Then it calls ReActivateChildRecords with the earlier
    ''' deletion time. Any failed open or save throws ApplicationException with that result's
    ''' message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        Dim returnValue As IMethodResult
        Dim originalDeletedDate As Date

        ' The literal is non-empty, so this early return is never taken.
        If "DeletedDate".Length = 0 Then Return

        ' A separate instance is used so this object's current row, Id and flags are left
        ' untouched.
        Dim payattribute As New PaymentPoolSupplier(mSysArgs, mDbTransaction)

        returnValue = payattribute.OpenRecord(value)
        If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(returnValue.ErrorMessage)
        End If
        originalDeletedDate = payattribute.DeletedDate.AddMinutes(-1) ' using a time value 1 minute ago so that SaveRecord does not interpret this as still being deleted.
        ' The DeletedDate setter also clears RecordIsDeleted on that instance.
        payattribute.DeletedDate = Constants.EmptyDateValue
        returnValue = payattribute.SaveRecord()
        If returnValue.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New ApplicationException(returnValue.ErrorMessage)
        End If

        ' Runs only after the parent save has succeeded.
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Has no body, so the last step of ReActivateRecord does no further work for this type.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

#End Region

#Region "List Routines"

#Region "System Collections List & Filtering & Paging"

#Region "LINQ List"

    ''' <summary>
    ''' Returns every row matched by a fresh filter, including its default DeletedDate parameter, as
    ''' objects.
    ''' </summary>
    Public Function PaymentPoolSuppliers() As IQueryable(Of PaymentPoolSupplier)
        Return PaymentPoolSuppliers(New PaymentPoolSupplier.FilterArguments)
    End Function

    ''' <summary>
    ''' Runs a full-column select, loads each row into its own instance that shares this object's
    ''' system arguments and transaction, and returns them as an in-memory queryable.
    ''' </summary>
    Private Function PaymentPoolSuppliers(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolSupplier)
        Dim listOfPaymentPoolSupplier As New List(Of PaymentPoolSupplier)
        Dim table As DataTable
        Dim mPaymentPoolSupplier As PaymentPoolSupplier
        ' The column list matches FieldNames.OpenRecordSelect, which OpenRecordByDataRow relies on
        ' to fill each instance.
        Const sqlSELECT As String = "SELECT  PaymentPoolSupplierId, PaymentPoolId, SupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolSupplier]"
        Const sqlORDERBY As String = ""

        ' this code is generic to all ListAsIQueryable(Of List(Of Business Objects)) routines except for the sqlSELECT variable.
        ' therefore this code should/could move to the base class.
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDERBY)
            ' The whole result is read into a DataTable before any objects are built.
            table = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        For Each row As DataRow In table.Rows()
            mPaymentPoolSupplier = New PaymentPoolSupplier(mSysArgs, mDbTransaction)
            mPaymentPoolSupplier.OpenRecordByDataRow(row)
            listOfPaymentPoolSupplier.Add(mPaymentPoolSupplier)
        Next

        ' AsQueryable over an array means later LINQ operators run in memory, not as SQL.
        Return listOfPaymentPoolSupplier.ToArray.AsQueryable()

    End Function

#End Region

#Region "DataTable List"

    ''' <summary>
    ''' Lists all records matched by a fresh filter with its default parameters.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentPoolSupplier.FilterArguments)
    End Function

    ''' <summary>
    ''' the only columns available for sorting are the columns returned in the list
    ''' </summary>
    ''' <remarks>
    ''' OptionalStringArgument values:
    ''' "" = default (which is the case for most cases)
    ''' </remarks>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Returns a grid table with the Id and pool id columns. Client types get their table from
        ' the provider. Only an empty OptionalStringArgument is accepted, and any other value
        ' throws SystemException.
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim joinOn As String
        Dim sqlWhere As String

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else


        End Select

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                joinOn = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE clause is built from the filter parameters and passed separately to
        ' CreateCommand.
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, joinOn)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

    End Function

    ''' <summary>
    ''' The pool id is returned under the display header [Payment Pool], so callers read that column
    ''' by its alias.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentPoolSupplierId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolSupplier]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

#End Region

#Region "Populate ComboBox List Datasource"

    ''' <summary>
    ''' Combo list for all records matched by a fresh filter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentPoolSupplier.FilterArguments)
    End Function

    ''' <summary>
    ''' Builds the combo data source with the Id and the pool description. There is no client-type
    ''' branch here, so the SQL is built on every client type. Only an empty OptionalStringArgument
    ''' is supported.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable

        ' Get the basic SQL code for selecting all records from the database that matches the SearchArgs
        Dim sqlSELECT As String
        Dim joinSQL As String
        Dim sqlWHERE As String
        Dim sqlORDERBY As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                joinSQL = ""
                sqlORDERBY = ""
                ' The LEFT OUTER JOIN keeps links whose pool row is missing, showing a null
                ' description instead of dropping them.
                sqlSELECT = "SELECT " _
                  & " [dbo].[PaymentPoolSupplier].PaymentPoolSupplierId As [ID]" _
                  & ", [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] " _
                   & "FROM [dbo].[PaymentPoolSupplier] " _
                   & " LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolSupplier].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"

                ' Overwrites the empty order set above, so combos are sorted by pool description.
                sqlORDERBY = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"

            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sqlWHERE = CreateWhereFromArrayList(filterArgs)

        ' The base overload receives the select, WHERE, order and join text as separate parts.
        Return FetchListForComboControl(filterArgs, sqlSELECT, sqlWHERE, sqlORDERBY, joinSQL)
    End Function

#End Region

#Region "Populate Actual Grid BindingList Datasource"

    ''' <summary>
    ''' No extra unique columns are listed, so any further uniqueness rule is added by putting field
    ''' names into this array.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Returns True if the row data exists more than once in the datTable
        ' Accepted Parameters :
        ' [Datatable] is a DataTable which will be checked for uniqueness in the ID column
        ' [row] is a DataRow that will be checked for uniqueness againts items in the [datTable] DataTable
        ' [ID] is the column name of the unique within the [datTable] DataTable column value to tested
        Dim filterFieldNames As String() = New String() {} ' Add additional unique checks here.
        ' Field names are mapped through the base class before the duplicate check runs against
        ' the table.
        filterFieldNames = GetMappedFieldNames(filterFieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, filterFieldNames)
    End Function

    ''' <summary>
    ''' Uses an empty order clause, so results are sorted only if the base overload adds an order.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function
    ''' <summary>
    ''' Builds the grid list with pool and supplier descriptions. A Nothing filter is replaced by a
    ''' fresh one with its default parameters, and only an empty OptionalStringArgument is
    ''' supported.
    ''' </summary>
    Public Overloads Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sqlSELECT As String
        Dim joinSQL As String
        Dim sqlWHERE As String

        ' Get the basic SQL code for selecting all records from the database that matches the SearchArgs
        If filterArgs Is Nothing Then filterArgs = New PaymentPoolSupplier.FilterArguments

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' INNER JOINs drop any link whose pool or supplier row is missing, unlike the
                ' combo list.
                sqlSELECT = "SELECT " _
                            & "[dbo].[PaymentPoolSupplier].PaymentPoolSupplierId AS [ID]" _
                            & ", [dbo].[PaymentPool].PaymentPoolId" _
                            & ", [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool]" _
                            & ", [dbo].[Supplier].SupplierId" _
                            & ", [dbo].[Supplier].SupplierDescription AS [Supplier]" _
                            & ", [dbo].[PaymentPoolSupplier].DeletedDate AS [Deleted Date]" _
                            & ", [dbo].[PaymentPoolSupplier].ConcurTimeStamp AS [Concur Time Stamp] " _
                            & "FROM [dbo].[PaymentPoolSupplier] " _
                            & " INNER JOIN dbo.[PaymentPool] ON [dbo].[PaymentPoolSupplier].[PaymentPoolId] = dbo.[PaymentPool].[PaymentPoolId]" _
                            & " INNER JOIN dbo.[Supplier] ON [dbo].[PaymentPoolSupplier].[SupplierId] = dbo.[Supplier].[SupplierId]"
                joinSQL = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The caller's orderBySql is passed through unchanged.
        sqlWHERE = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSELECT, sqlWHERE, orderBySql, joinSQL)
    End Function

    ''' <summary>
    ''' Client types forward to the provider. On the server path every fetchName, including an empty
    ''' one, reaches the throw, because no names are handled here.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else


        End Select

        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

    ''' <summary>
    ''' Client types forward to the provider. On the server path every methodName sets errmsg and
    ''' returns False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else


        End Select

        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
        End Select

        Return False
    End Function

    ''' <summary>
    ''' DataSet overload with the same behaviour: provider on client types, and an unsupported-name
    ''' message with False otherwise.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.ClientCustomer, ISystemArguments.ClientTypeIndex.ClientGrower
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else


        End Select

        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
        End Select

        Return False
    End Function

#End Region

#End Region

#Region "Business Objects Collection List & Filtering"

    ''' <summary>
    ''' Passes Nothing as the filter, so the command is built from the select alone and whatever the
    ''' base CreateCommand does with a missing filter.
    ''' </summary>
    Public Function ListAsPaymentPoolSuppliers() As List(Of PaymentPoolSupplier)
        Return ListAsPaymentPoolSuppliers(Nothing)
    End Function

    ''' <summary>
    ''' Same loading as PaymentPoolSuppliers, but returns the List itself rather than a queryable.
    ''' </summary>
    Private Function ListAsPaymentPoolSuppliers(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolSupplier)
        Dim listOfPaymentPoolSupplier As New List(Of PaymentPoolSupplier)
        Dim table As DataTable
        Dim mPaymentPoolSupplier As PaymentPoolSupplier
        Const sqlSELECT As String = "SELECT  PaymentPoolSupplierId, PaymentPoolId, SupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolSupplier]"
        Const sqlORDERBY As String = ""

        ' this code is generic to all ListAsIQueryable(Of List(Of Business Objects)) routines except for the sqlSELECT variable.
        ' therefore this code should/could move to the base class.
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sqlSELECT, sqlORDERBY)
            table = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using

        ' Each row gets its own instance, so items are independent and can be saved separately.
        For Each row As DataRow In table.Rows()
            mPaymentPoolSupplier = New PaymentPoolSupplier(mSysArgs, mDbTransaction)
            mPaymentPoolSupplier.OpenRecordByDataRow(row)
            listOfPaymentPoolSupplier.Add(mPaymentPoolSupplier)
        Next

        Return listOfPaymentPoolSupplier

    End Function

#Region "Filter : PaymentPoolId"

    ''' <summary>
    ''' Links for one pool whose DeletedDate is on or after the given date. For example, passing the
    ''' current time excludes a link whose DeletedDate is earlier. The constructor's default
    ''' DeletedDate parameter is not cleared first.
    ''' </summary>
    Public Function PaymentPoolSuppliersByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplier)
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            ' The ">=" index sets the comparison operator for this filter entry.
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return PaymentPoolSuppliers(filters)
        End With

    End Function

    ''' <summary>
    ''' DataTable form of the pool filter, going through ListAsDataTable and so through the provider
    ''' on client types.
    ''' </summary>
    Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return ListAsDataTable(filters)
        End With
    End Function

    ''' <summary>
    ''' List form of the pool filter, used by GetAttributeIds and GetAttributeCodes.
    ''' </summary>
    Public Function ListAsPaymentPoolSuppliersByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplier)
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return ListAsPaymentPoolSuppliers(filters)
        End With

    End Function

    ''' <summary>
    ''' Combo form of the pool filter.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return FetchListForComboControl(filters)
        End With
    End Function

#End Region

#Region "Filter : SupplierId"

    ''' <summary>
    ''' Links for one supplier whose DeletedDate is on or after the given date, with the default
    ''' DeletedDate parameter also present.
    ''' </summary>
    Public Function PaymentPoolSuppliersBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplier)
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
            Return PaymentPoolSuppliers(filters)
        End With

    End Function

    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
            Return ListAsDataTable(filters)
        End With
    End Function

    Public Function ListAsPaymentPoolSuppliersBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplier)
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
            Return ListAsPaymentPoolSuppliers(filters)
        End With

    End Function

    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
            Return FetchListForComboControl(filters)
        End With
    End Function

#End Region

#Region "Filter : DeletedDate"

    ''' <summary>
    ''' Filters on the DeletedDate lower bound alone, so links from every pool and supplier are
    ''' included.
    ''' </summary>
    Public Function PaymentPoolSuppliersByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolSupplier)
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = value
            Return PaymentPoolSuppliers(filters)
        End With

    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = value
            Return ListAsDataTable(filters)
        End With
    End Function

    Public Function ListAsPaymentPoolSuppliersByDeletedDate(ByVal value As Date) As List(Of PaymentPoolSupplier)
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = value
            Return ListAsPaymentPoolSuppliers(filters)
        End With

    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = value
            Return FetchListForComboControl(filters)
        End With
    End Function

#End Region

#End Region

#Region "Counts"

    ''' <summary>
    ''' Counts through the base RecordCount using the same pool and date conditions as the list
    ''' helpers.
    ''' </summary>
    Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .PaymentPoolId("=") = value
            Return RecordCount(filters)
        End With
    End Function

    ''' <summary>
    ''' Supplier-keyed count with the same DeletedDate lower bound.
    ''' </summary>
    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = deletedDate
            .SupplierId("=") = value
            Return RecordCount(filters)
        End With
    End Function

    ''' <summary>
    ''' Count of all links whose DeletedDate is on or after the value.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filters As PaymentPoolSupplier.FilterArguments

        filters = New PaymentPoolSupplier.FilterArguments
        With filters
            .DeletedDate(">=") = value
            Return RecordCount(filters)
        End With
    End Function

#End Region

#End Region

#Region "New Routines"

    ''' <summary>
    ''' The constructors pass straight to the base class, which calls the NewCommon override below.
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
    ''' Runs the base setup, then sets the display name used in error messages and marks the class
    ''' as using soft deletion through DeletedDate.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#End Region

#Region "Misc"

#Region "Not used Yet"

    ''' <summary>
    ''' Returns the same statement as FieldNames.OpenRecordSelect.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  PaymentPoolSupplierId, PaymentPoolId, SupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PaymentPoolSupplier]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary. Setting it rebuilds the object state from that data: for
    ''' example, a dictionary with PaymentPoolSupplierId 25 sets OldId to 25 and mbIsNew to False,
    ''' so the next save runs an update with WhereId 25.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            ' A row is created first when none exists, so the copy has a target.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' An Id of 0 after the copy means the data describes an unsaved record, and SaveRecord
            ' will insert it.
            mbIsNew = (CInt(mDataRow("PaymentPoolSupplierId")) = 0)
            ' Sets the soft-delete flag by the same rule as the DeletedDate setter.
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

#End Region

#End Region

#Region "FirstTime Routine"

    ''' <summary>
    ''' Defines the in-memory schema. Column names must match FieldNames and the SQL in this class,
    ''' and the defaults are what AddNew starts from.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        Me.mDataTable = New DataTable
        With Me.mDataTable
            Dim dcol As System.Data.DataColumn
            dcol = New System.Data.DataColumn("PaymentPoolSupplierId", System.Type.GetType("System.Int32"))
            ' A default Id of 0 marks new rows and matches the not-specified checks in OpenRecord
            ' and DeleteRecord.
            dcol.DefaultValue = 0
            .Columns.Add(dcol)
            dcol = New System.Data.DataColumn(PaymentPoolSupplier.DISPLAY_FIELDNAME, System.Type.GetType("System.Int32"))
            dcol.DefaultValue = 0
            .Columns.Add(dcol)
            dcol = New System.Data.DataColumn("SupplierId", System.Type.GetType("System.Int32"))
            ' The -1 default means no supplier: the Supplier property returns a blank record for
            ' it and ValidateRecord rejects it.
            dcol.DefaultValue = -1
            .Columns.Add(dcol)
            dcol = New System.Data.DataColumn("DeletedDate", System.Type.GetType("System.DateTime"))
            dcol.DefaultValue = Constants.EmptyDateValue ' new date(0) is not supported on sql server hence use db date 0
            .Columns.Add(dcol)
            dcol = New System.Data.DataColumn("CreatedDateTime", System.Type.GetType("System.DateTime"))
            ' CreatedDateTime has no default, and AddNew fills it.
            .Columns.Add(dcol)
            dcol = New System.Data.DataColumn("ConcurTimeStamp", System.Type.GetType("System.Byte[]"))
            dcol.DefaultValue = Nothing
            .Columns.Add(dcol)
        End With

    End Sub

#End Region

#Region "Methods & Functions Specific to PaymentPoolSupplier Down Here"

    ''' <summary>
    ''' Tells pool-level code which column holds the attribute id for this link type.
    ''' </summary>
    Public ReadOnly Property AttributeIdFieldName As String Implements IPaymentPoolAttribute.AttributeIdFieldName
        Get
            Return FieldNames.SupplierId
        End Get
    End Property

    ''' <summary>
    ''' Creates and saves a link in one call. It replaces any record this instance held and returns
    ''' the SaveRecord result, including validation errors.
    ''' </summary>
    Public Function CreateNew(ByVal poolId As Integer, poolAttributeId As Integer) As IMethodResult Implements IPaymentPoolAttribute.CreateNew
        AddNew()
        PaymentPoolId = poolId
        SupplierId = poolAttributeId
        Return SaveRecord()
    End Function

    ''' <summary>
    ''' Setting EnforceDelete first makes GetDeleteFilterArguments clear its default parameters, so
    ''' every link for the pool is matched, without broadcasting and with warnings not ignored.
    ''' </summary>
    Public Function EnforceDeleteRecordsByPaymentPoolId(ByVal poolId As Integer) As IMethodResult Implements IPaymentPoolAttribute.EnforceDeleteRecordsByPaymentPoolId
        With Me
            .EnforceDelete = True
            Return DeleteRecordsByPaymentPoolId(poolId, False, False)
        End With
    End Function

    ''' <summary>
    ''' Supplier ids of the pool's links whose DeletedDate is on or after the current time, boxed as
    ''' Object.
    ''' </summary>
    Public Function GetAttributeIds(ByVal poolId As Integer) As List(Of Object) Implements IPaymentPoolAttribute.GetAttributeIds
        Return ListAsPaymentPoolSuppliersByPaymentPoolId(poolId, Now()).Select(Function(x) CObj(x.SupplierId)).ToList
    End Function

    Public Function GetAttributeCodes(ByVal poolId As Integer) As List(Of String) Implements IPaymentPoolAttribute.GetAttributeCodes
        ' Reads the Supplier property of each link, which opens one supplier record per link and
        ' throws ApplicationException if any of them fails to open.
        Return ListAsPaymentPoolSuppliersByPaymentPoolId(poolId, Now()).Select(Function(x) x.Supplier.SupplierCode).ToList
    End Function

#End Region

End Class
