' Loads, validates, saves, soft-deletes, re-activates and lists inward-summary rows against SQL
' Server, or passes each of those calls to DalvaVanProvider when the client type is RadHost or
' HostSetup. A save runs field checks and a timestamp check first, then sends one batched INSERT
' or UPDATE whose output parameters write the new key and the new timestamp back into the row.
' OldId, mbIsNew and the ConcurTimeStamp column are the state that links opening, checking and
' saving, so each save must update them in the order SaveRecord does. The nested FilterArguments
' class builds the WHERE conditions that every lookup, count and delete here uses. FieldNames
' fixes the column order that the table definition and the SELECT texts follow.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Microsoft.Practices.EnterpriseLibrary.Data

''' <summary>
''' Business object for one row of [dbo].[InstoreProductInwardSummary]. Field values live in
''' mDataRow and the typed properties read and write its columns. Records are hidden through
''' DeletedDate. On the RadHost and HostSetup client types, saving, deleting and listing are handed
''' to DalvaVanProvider instead of running SQL here.
''' </summary>
<DataContract()> _
Public Class InstoreProductInwardSummary
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Specifics "

    ''' <summary>
    ''' Column that serves as the find, display and sort member, used as a constant throughout. The
    ''' InwardsReceiptId property, its filter and the insert parameter all read this name, so
    ''' renaming the column means changing only this value.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "InwardsReceiptId"
    Public Const ClassNameToText As String = "Instore Product Inward Summary"
    ''' <summary>
    ''' Bracketed, schema-qualified table name. Every FilterArguments property passes it to
    ''' SetFilter and GetFilterValue, so filter conditions are tied to this table even when a query
    ''' joins other tables.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[InstoreProductInwardSummary]"

    ''' <summary>
    ''' Cached lookup objects for the four foreign keys. Each is created on first access through its
    ''' property and reused, and the property reopens it whenever its ID no longer matches the key
    ''' column in mDataRow.
    ''' </summary>
    Private _inwardsReceipt As InwardsReceipt
    Private _product As Product
    Private _batch As Batch
    Private _pickType As PickType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Message that ValidateRecordUsingDatabase adds under the timestamp field when
    ''' IsTimeStampCurrent finds that the stored row has changed since it was loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Holds the name of the concurrency column. Because it equals FieldNames.ConcurTimeStamp,
    ''' which is never empty, the length checks on it in SaveRecord and IsTimeStampCurrent always
    ''' pass in this class.
    ''' </summary>
    Private Const ConcurTimeStampFieldName As String = FieldNames.ConcurTimeStamp

#End Region

#Region "Sql Select Strings"

    ''' <summary>
    ''' SELECT used by ListAsDataTable when OptionalStringArgument is empty. It returns the raw
    ''' receipt key under the caption [Inwards Receipt], not the receipt number that
    ''' FetchListForComboControl shows through its join.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT InstoreProductInwardSummaryId, InwardsReceiptId As [Inwards Receipt] " &
                                            "FROM [dbo].[InstoreProductInwardSummary]"
    ''' <summary>
    ''' Appended after the WHERE clause that CreateCommand builds, so list rows come back ordered by
    ''' the numeric receipt key.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY InwardsReceiptId"

#End Region

#Region " Filter and Sort Arguments "

    ''' <summary>
    ''' Creates an instance of FilterArguments appropriate for this object.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function CreateInstanceOfFilterArguments() As Torvovia.Interfaces.IFilterArguments
        ' Returns the nested FilterArguments type, so the base class gets this table's default
        ' DeletedDate parameter and typed setters rather than a generic filter.
        Return New InstoreProductInwardSummary.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property's name to the column that filter expressions should use. ID maps to the
    ''' primary key column, and every other supported name maps to the column of the same name.
    ''' Names outside the list, such as the object-valued Batch or Product properties, throw
    ''' NotSupportedException, so any new column needs a Case added here before it can be filtered
    ''' on.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            ' The ID property has no column of that name, so it has to be translated to the
            ' primary key column.
            Case "ID"
                Return "InstoreProductInwardSummaryId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "ProductId"
                Return "ProductId"
            Case "BatchId"
                Return "BatchId"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "PickTypeId"
                Return "PickTypeId"
            Case "InwardsQuantity"
                Return "InwardsQuantity"
            Case "InwardsWeight"
                Return "InwardsWeight"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            ' The exception message names the property, so a caller can tell which member of a
            ' filter expression has no column mapping.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region " Generic Object Properties "

    ''' <summary>
    ''' Returning False turns off the base class's generic UI for this type.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function
    ''' <summary>
    ''' Builds the text from the receipt key alone. A row whose InwardsReceiptId is 42 produces
    ''' "42", and ToString returns the same text.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder is new, so its length is zero and no separator is written before the
            ' key.
            Dim sb As New System.Text.StringBuilder
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(InwardsReceiptId.ToString)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "InstoreProductInwardSummaryId"
        End Get
    End Property
    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "InstoreProductInwardSummaryId"
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember() As String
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
    ''' Adds nothing to the base result and returns it unchanged.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Dim value As Boolean

            value = MyBase.ObjectHasBeenUpdated

            Return value
        End Get
    End Property

    ''' <summary>
    ''' Integer primary key. A DBNull in the column reads as 0, and 0 is the value OpenRecord and
    ''' RecordData treat as "no record".
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow("InstoreProductInwardSummaryId")) Then
                Return 0
            Else
                Return mDataRow("InstoreProductInwardSummaryId")
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, so the getter above will then report
            ' 0.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("InstoreProductInwardSummaryId") = DBNull.Value
            Else
                mDataRow("InstoreProductInwardSummaryId") = value
            End If
        End Set
    End Property

#End Region

#Region " Object Property Fields "

    ''' <summary>
    ''' Foreign key to the receipt, stored in the DISPLAY_FIELDNAME column. A new row holds the
    ''' column default of -1, which ValidateRecord rejects because any value of 0 or below fails.
    ''' The attributes carry the caption, the dropdown hint and the list-filter settings that the UI
    ''' layer reads.
    ''' </summary>
    <DisplayName("Inwards Receipt"),
     RadPropertyKey(TABLE_NAME, "InwardsReceiptId"),
     Required(ErrorMessage:="Inwards Receipt is required"),
     UIHint("DDLInwardsReceipts"),
     RadListFilter(True, 0)>
    Public Property InwardsReceiptId() As Integer
        Get
            ' The column value is converted implicitly to Integer, so a DBNull in this column
            ' would throw an invalid cast exception rather than return a number.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily loads the receipt named by InwardsReceiptId. The object is created and initialised
    ''' with AddNew once, then its ID is compared with the key on every read: a key of -1 resets it
    ''' to a blank record, and any other mismatch reopens it. If the key changes from 5 to 7, the
    ''' next read reopens record 7.
    ''' </summary>
    Public ReadOnly Property InwardsReceipt As InwardsReceipt
        Get
            ' The lookup shares this object's system arguments and transaction, so any read it
            ' makes runs inside the same open transaction.
            If _inwardsReceipt Is Nothing Then
                _inwardsReceipt = New InwardsReceipt(mSysArgs, mDbTransaction)
                _inwardsReceipt.AddNew() ' Initialise lookup object default values
            End If

            With _inwardsReceipt
                If CInt(.ID) <> InwardsReceiptId Then
                    ' -1 is the column default for a key that has not been chosen, so a blank
                    ' record is given instead of trying to open id -1.
                    If InwardsReceiptId = -1 Then
                        .AddNew() ' Initialise lookup object default values
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult

                        ' OpenRecord loads the record into the cached object itself, so the same
                        ' instance is returned after it succeeds.
                        result = .OpenRecord(InwardsReceiptId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before the throw, so the next read starts again
                            ' with a new object instead of returning one that failed to load.
                            _inwardsReceipt = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inwardsReceipt
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to the product, with a default of -1 on a new row. ValidateRecord rejects any
    ''' value of 0 or below, and the Product property below loads the matching record.
    ''' </summary>
    <DisplayName("Product"),
     RadPropertyKey(TABLE_NAME, "ProductId"),
     Required(ErrorMessage:="Product is required"),
     UIHint("DDLProducts"),
     RadListFilter(True, 0)>
    Public Property ProductId() As Integer
        Get
            Return mDataRow("ProductId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load as InwardsReceipt, keyed on ProductId: it is created once, reset to a blank
    ''' record when the key is -1, reopened when the key differs from its ID, and cleared before the
    ''' throw when opening fails.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew() ' Initialise lookup object default values
            End If

            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew() ' Initialise lookup object default values
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult

                        result = .OpenRecord(ProductId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to the batch, with a default of -1 on a new row. ValidateRecord rejects any
    ''' value of 0 or below.
    ''' </summary>
    <DisplayName("Batch"),
     RadPropertyKey(TABLE_NAME, "BatchId"),
     Required(ErrorMessage:="Batch is required"),
     UIHint("DDLBatchs"),
     RadListFilter(True, 0)>
    Public Property BatchId() As Integer
        Get
            Return mDataRow("BatchId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("BatchId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load as InwardsReceipt, keyed on BatchId. A failed open clears _batch and throws
    ''' ApplicationException, with the lookup's error message appended.
    ''' </summary>
    Public ReadOnly Property Batch As Batch
        Get
            If _batch Is Nothing Then
                _batch = New Batch(mSysArgs, mDbTransaction)
                _batch.AddNew() ' Initialise lookup object default values
            End If

            With _batch
                If CInt(.ID) <> BatchId Then
                    If BatchId = -1 Then
                        .AddNew() ' Initialise lookup object default values
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult

                        result = .OpenRecord(BatchId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _batch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _batch
        End Get
    End Property

    ''' <summary>
    ''' Harvest date. A new row holds EmptyDateValue, and ValidateRecord treats that value as "not
    ''' entered". The display format shows day, month and two-digit year.
    ''' </summary>
    <DisplayName("Harvest Date"),
     RadPropertyKey(TABLE_NAME, "HarvestDate"),
     Required(ErrorMessage:="Harvest Date is required"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property HarvestDate() As Date
        Get
            Return mDataRow("HarvestDate")
        End Get
        Set(ByVal value As Date)
            mDataRow("HarvestDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to the pick type, with a default of -1 on a new row. The PickType property below
    ''' loads the matching record.
    ''' </summary>
    <DisplayName("Pick Type"),
     RadPropertyKey(TABLE_NAME, "PickTypeId"),
     Required(ErrorMessage:="Pick Type is required"),
     UIHint("DDLPickTypes"),
     RadListFilter(True, 0)>
    Public Property PickTypeId() As Integer
        Get
            Return mDataRow("PickTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PickTypeId") = value
        End Set
    End Property
    ''' <summary>
    ''' Same lazy load as InwardsReceipt, keyed on PickTypeId, sharing this object's transaction.
    ''' </summary>
    Public ReadOnly Property PickType As PickType
        Get
            If _pickType Is Nothing Then
                _pickType = New PickType(mSysArgs, mDbTransaction)
                _pickType.AddNew() ' Initialise lookup object default values
            End If

            With _pickType
                If CInt(.ID) <> PickTypeId Then
                    If PickTypeId = -1 Then
                        .AddNew() ' Initialise lookup object default values
                    Else
                        Dim result As Torvovia.Interfaces.IMethodResult

                        result = .OpenRecord(PickTypeId)
                        If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            _pickType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _pickType
        End Get
    End Property

    ''' <summary>
    ''' Inward quantity, stored as Decimal with a column default of 0. ValidateRecord rejects 0, and
    ''' negative values pass that check.
    ''' </summary>
    <DisplayName("Inwards Quantity"),
     RadPropertyKey(TABLE_NAME, "InwardsQuantity"),
     StringLength(12),
     Required(ErrorMessage:="Inwards Quantity is required")>
    Public Property InwardsQuantity() As Decimal
        Get
            Return mDataRow("InwardsQuantity")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("InwardsQuantity") = value
        End Set
    End Property

    ''' <summary>
    ''' Inward weight, stored as Decimal with a column default of 0. As with the quantity, only
    ''' exactly 0 is rejected by ValidateRecord.
    ''' </summary>
    <DisplayName("Inwards Weight"),
     RadPropertyKey(TABLE_NAME, "InwardsWeight"),
     StringLength(12),
     Required(ErrorMessage:="Inwards Weight is required")>
    Public Property InwardsWeight() As Decimal
        Get
            Return mDataRow("InwardsWeight")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("InwardsWeight") = value
        End Set
    End Property

    ''' <summary>
    ''' Soft-delete marker. EmptyDateValue means the row is live, and any other value is the date it
    ''' was hidden. The setter also keeps RecordIsDeleted in step with the column.
    ''' </summary>
    <DisplayName("Deleted Date"),
     RadPropertyKey(TABLE_NAME, "DeletedDate"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Assigning Nothing to a Date gives the type's minimum value. It is mapped to
            ' EmptyDateValue so that a cleared date and a never-set date are stored the same way.
            If value = Nothing Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' Any value other than EmptyDateValue marks the record deleted. ReActivateRecord
            ' therefore only has to assign EmptyDateValue here to clear the flag before saving.
            RecordIsDeleted = If(value = Torvovia.Interfaces.Constants.EmptyDateValue, False, True)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only creation stamp. It is not in the INSERT column list, so the only value written
    ''' from this class is the one AddNew puts in memory.
    ''' </summary>
    <DisplayName("Created Date Time"),
     RadPropertyKey(TABLE_NAME, "CreatedDateTime"),
     DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' A DBNull column is returned as Nothing, which for Date is the type's minimum value,
            ' so callers never get DBNull.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Nothing
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    ''' <summary>
    ''' Row-version bytes used for optimistic concurrency. The UPDATE matches on them and the INSERT
    ''' and UPDATE batches read them back, so this value must be the one read when the row was
    ''' loaded for an update to succeed.
    ''' </summary>
    <DisplayName("Concur Time Stamp"),
     RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"),
     [UIHint]("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Returns Nothing for DBNull, which is the case for a new row until an insert writes
            ' the stored value back.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            ' SaveRecord calls this setter after each save, through the column name, so the next
            ' update compares against the new value.
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

#End Region

#Region " Lookup Properties "

    ''' <summary>
    ''' Builds a packed-summary list for this record on each read, with nothing cached. It passes ID
    ''' and this record's CreatedDateTime to the list method as the key and the date.
    ''' </summary>
    Public ReadOnly Property InstoreProductPackedSummarys As List(Of InstoreProductPackedSummary)
        Get
            Dim instoreProductPackedSummary As New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
            ' A new packed-summary object is created on each read, sharing this object's
            ' transaction so that rows not yet committed are visible.
            Return instoreProductPackedSummary.ListAsInstoreProductPackedSummarysByInstoreProductInwardSummaryId(ID, CreatedDateTime)
        End Get
    End Property

#End Region

#Region " Add New Record "

    ''' <summary>
    ''' Starts a new unsaved record. mbIsNew routes the next save to INSERT, and OldId of 0 means
    ''' there is no stored row to compare timestamps against yet.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0

        RecordIsDeleted = False
        ' Replaces the whole row, so every column takes its default from mDataTableInit: 0 for the
        ' key, -1 for the foreign keys, 0 for the amounts and EmptyDateValue for the dates.
        mDataRow = CreateDataRow()

        ' Uses the local clock. CreatedDateTime has no column default, so without this line it
        ' would stay DBNull and read back as Nothing.
        mDataRow("CreatedDateTime") = Date.Now
        ' Written directly to the column rather than through the DeletedDate setter, because
        ' RecordIsDeleted has already been set to False above.
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

#End Region

#Region " Clone Record "

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. All field values stay, the key is zeroed and
    ''' mbIsNew is set, so the next SaveRecord inserts a new row instead of updating the original.
    ''' </summary>
    Public Overrides Sub Clone()

        mbIsNew = True
        OldId = 0

        ' Only the key is reset. The copied timestamp is not sent on insert because the parameter
        ' is output-only there, and it is replaced by the new row's timestamp after the save.
        mDataRow("InstoreProductInwardSummaryId") = 0

    End Sub

#End Region

#Region " Record Exists "

    ''' <summary>
    ''' Passes the check straight to the base class, which this class also uses for the typed filter
    ''' built by the overload below.
    ''' </summary>
    Public Overrides Function RecordExists(filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Tests whether a row with the given key exists by building an Id filter and calling the
    ''' filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull cannot be a key, so it is answered False without a query.
        If IsDBNull(value) Then Return False

        Dim filterArgs As InstoreProductInwardSummary.FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            ' The key filter is added after ClearFilterParameters on a new FilterArguments, whose
            ' constructor has just added the default DeletedDate parameter.
            .Id("=") = value
            Return RecordExists(filterArgs)
        End With
    End Function

#End Region

#Region " Init DataRow "

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim blankRow As System.Data.DataRow
        ' A new instance's table supplies a row holding every column default, which the base
        ' overload uses, together with the FieldNames order, to fill the caller's row.
        blankRow = New InstoreProductInwardSummary(mSysArgs, mDbTransaction).mDataTable.NewRow
        InitDataRow(dataRow, blankRow, FieldNames.ToArray)
    End Sub

#End Region

#Region " Get Id By Code "

    ''' <summary>
    ''' Looks up a key from a code value through the base generic lookup, typed to Integer because
    ''' this table's key is an Integer.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " Get Field Names Array "

    ''' <summary>
    ''' Returns the column list in the fixed order FieldNames.ToArray gives.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

#End Region

#Region " Open Record "

    ''' <summary>
    ''' Opens one record by key through an Id filter. The filter also carries the FilterArguments
    ''' constructor's default DeletedDate parameter.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As Torvovia.Interfaces.IMethodResult
        ' CInt turns Nothing into 0, so a missing key gets this Failed result without a query. A
        ' non-numeric string would throw an invalid cast exception here.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")

        Dim filterArgs As InstoreProductInwardSummary.FilterArguments
        filterArgs = New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = value
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function
    Public Overrides Function OpenRecordByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " Save Record "

    ''' <summary>
    ''' Passes straight through to the base SaveRecord with no extra steps.
    ''' </summary>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' Saves this record. On the host client types the whole record goes to DalvaVanProvider.
    ''' Otherwise the record is validated, checked against the stored timestamp, sent as one INSERT
    ''' or UPDATE batch, and updated from the output parameters. It returns a MethodResult with
    ''' Success, validation errors, DbConcurrencyCheckFailure, or an error wrapping the exception
    ''' thrown.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim result As IMethodResult = New MethodResult
        Dim eventAction As IObjectEvents.zalbeRexAction

        ' The action is chosen before the save because mbIsNew is cleared once the insert
        ' succeeds, and the broadcast and audit still need to say AddNew.
        If mbIsNew Then eventAction = IObjectEvents.zalbeRexAction.AddNew Else eventAction = IObjectEvents.zalbeRexAction.Update
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                Dim hostResult As New MethodResult

                ' The provider fills hostResult.ErrorMessage. Any failure is reported as
                ' DbConstraintCheckFailure, and the broadcast is sent only after success.
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, hostResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eventAction, Me.ID)
                    End If
                    hostResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    hostResult.Result = IMethodResult.MethodResultStatus.DbConstraintCheckFailure
                End If

                Return hostResult
            Case Else
                Dim validateErrors As List(Of Torvovia.Interfaces.IValidateRecordResult)

                ' Cleared at the start so that only a concurrency failure in this call can leave
                ' it set for the caller.
                ReOpenRequired = False

                ' Field rules run first, and the timestamp check adds to the same list, so the
                ' caller gets both kinds of error in one result.
                validateErrors = Me.ValidateRecord
                Me.ValidateRecordUsingDatabase(validateErrors)
                If validateErrors.Count > 0 Then Return New MethodResult(validateErrors)
                ' An unchanged record returns Success without touching the database, so no audit
                ' or broadcast is produced.
                If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                Try ' Normal Data Provider
                    Dim myDBCommand As System.Data.Common.DbCommand
                    Dim rowsAffected As Integer

                    ' Builds the INSERT or UPDATE batch with all its parameters bound, using mDb
                    ' and the current mbIsNew value.
                    myDBCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    ' Runs through the shared data helper with this object's transaction, so the
                    ' write commits or rolls back with the caller's work.
                    rowsAffected = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDBCommand)
                    ' The UPDATE matches on both key and timestamp, so if another save changed the
                    ' row after it was loaded, no row matches and 0 comes back. ReOpenRequired
                    ' tells the caller to reload before trying again.
                    If rowsAffected = 0 Then ' DB Concurrency Error    
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.DbConcurrencyCheckFailure)
                    End If

                    If mbIsNew Then
                        ' The insert batch puts SCOPE_IDENTITY into ReturnId. Writing it into the
                        ' row gives ID its database value, for example 0 becoming 1205.
                        mDataRow("InstoreProductInwardSummaryId") = CInt(mDb.GetParameterValue(myDBCommand, "ReturnId"))
                    End If

                    ' The stored timestamp read back by the batch replaces the one in memory, so
                    ' the next update's WHERE clause matches the row just written.
                    If (ConcurTimeStampFieldName.Length > 0) Then mDataRow(ConcurTimeStampFieldName) = mDb.GetParameterValue(myDBCommand, "ConcurTimeStamp")
                    ' The audit runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    SaveRecordAudit(eventAction)

                    ' Commits the row's values as its new baseline, setting RowState to Unchanged,
                    ' so the next save compares against what was just written.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(eventAction, Me.ID)
                    End If

                    ' OldId must follow the new key, because the next UPDATE binds it as @WhereId
                    ' and IsTimeStampCurrent filters on it. mbIsNew is cleared after it so later
                    ' saves take the UPDATE path.
                    OldId = Me.ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any exception, including one from the database, becomes an error result
                    ' instead of propagating to the caller.
                    result = New MethodResult("Error Saving Instore Product Inward Summary", ex)
                End Try
                Return result
        End Select
    End Function

    ''' <summary>
    ''' Applies a checked-list edit. On the host client types it is passed to DalvaVanProvider.
    ''' Otherwise each checked value without a matching row causes a new record to be saved, and
    ''' each unchecked value with a matching row is deleted with EnforceDelete set. The first
    ''' failure returns at once, leaving earlier inserts and deletes in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As Torvovia.Interfaces.IDataObject,
                                                  parentObjectTypeName As String,
                                                  parentId As Object,
                                                  checkedValues() As Object,
                                                  unCheckedValues() As Object,
                                                  optionalArgument As Object) As Torvovia.Interfaces.IMethodResult

        Dim i As Integer
        Dim parentIdValue As Integer
        Dim filterArgs = New FilterArguments
        Dim result As IMethodResult
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                Dim hostResult As New MethodResult

                ' On the host client types the checked and unchecked values go to DalvaVanProvider
                ' unchanged, and any failure is reported as DbConstraintCheckFailure.
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, hostResult.ErrorMessage) Then
                    hostResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    hostResult.Result = IMethodResult.MethodResultStatus.DbConstraintCheckFailure
                End If

                Return hostResult
            Case Else
                ' The parent id is converted to Integer here, and a value that cannot be converted
                ' throws before any row is touched.
                parentIdValue = parentId
                With filterArgs
                    ' Add All listed items (look to see if already exists)
                    For i = 0 To checkedValues.Length - 1
                        Dim OtherId As Integer
                        OtherId = checkedValues(i)
                        .ClearFilterParameters()
                        .Id("=") = OtherId

                        ' The same filter object is reused for every value, cleared and given a
                        ' new Id condition each time round the loop.
                        If Not RecordExists(filterArgs) Then
                            ' AddNew resets this object to a blank row with default field values
                            ' before each insert, so each new row starts from defaults instead of
                            ' from the previous pass.
                            Me.AddNew()

                            ' Saved with broadcasting off, so a checked list of ten values does
                            ' not raise ten separate events.
                            result = Me.SaveRecord(False)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next

                    ' Runs after all inserts, so a value in both arrays is first added and then
                    ' removed again.
                    For i = 0 To unCheckedValues.Length - 1
                        Dim OtherId As Integer
                        OtherId = unCheckedValues(i)
                        .ClearFilterParameters()
                        .Id("=") = OtherId

                        If RecordExists(filterArgs) Then
                            ' EnforceDelete stays set on this object after the loop, so later
                            ' deletes through this instance are also enforced.
                            EnforceDelete = True ' Delete enforced regardless
                            result = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Return result
                        End If
                    Next
                End With

                ' Both arrays were handled without a failing step, so plain Success is returned.
                ' Empty arrays reach this line without touching the database.
                Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' Passes straight through to the base class. SaveRecord uses it to skip saving a row with no
    ''' pending changes.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

#End Region

#Region " Database Save Command "

    ''' <summary>
    ''' Picks the INSERT or UPDATE text from mbIsNew and then adds the column parameters. bIsInsert
    ''' only controls the direction of the timestamp parameter, so the two flags must agree when
    ''' this is called.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand

        ' SaveRecord passes mbIsNew as bIsInsert, so in that path the statement text and the
        ' timestamp parameter direction always match.
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Builds the INSERT batch. The column list and the @-names must match the parameters added by
    ''' SaveRecordDbCommandCreateAddParameters one for one. The key, CreatedDateTime and
    ''' ConcurTimeStamp are left out because the database supplies them.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        Dim sSql As System.Text.StringBuilder

        sSql = New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[InstoreProductInwardSummary](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", ProductId")
        sSql.Append(", BatchId")
        sSql.Append(", HarvestDate")
        sSql.Append(", PickTypeId")
        sSql.Append(", InwardsQuantity")
        sSql.Append(", InwardsWeight")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @InwardsReceiptId")
        sSql.Append(", @ProductId")
        sSql.Append(", @BatchId")
        sSql.Append(", @HarvestDate")
        sSql.Append(", @PickTypeId")
        sSql.Append(", @InwardsQuantity")
        sSql.Append(", @InwardsWeight")
        sSql.Append(", @DeletedDate")
        ' The second statement reads the new identity into @ReturnId and the new row's timestamp
        ' into @ConcurTimeStamp, both as output parameters. SCOPE_IDENTITY is limited to this
        ' scope, so an identity created by a trigger on another table is not picked up.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InstoreProductInwardSummary] WHERE InstoreProductInwardSummaryId= SCOPE_IDENTITY()")

        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)

        Return myDbCommand
    End Function
    ''' <summary>
    ''' Builds the UPDATE batch. The SET list comes from the base SaveRecordUpdateSQLGet, and the
    ''' row is found by OldId and by the timestamp it had when loaded.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As System.Data.Common.DbCommand
        Dim myDbCommand As System.Data.Common.DbCommand
        Dim sSql As System.Text.StringBuilder

        sSql = New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[InstoreProductInwardSummary] SET ")
        sSql.Append(SaveRecordUpdateSQLGet())
        ' Matching on the timestamp is what makes a concurrent change show up as zero rows
        ' affected in SaveRecord.
        sSql.Append(" WHERE InstoreProductInwardSummaryId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' Re-reads the timestamp after the update and sets ReturnId to the same key, so both save
        ' paths fill the same output parameters.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[InstoreProductInwardSummary] WHERE InstoreProductInwardSummaryId=@WhereId")
        myDbCommand = myDb.GetSqlStringCommand(sSql.ToString)


        ' OldId is used rather than ID, so the WHERE clause targets the row as it was loaded,
        ' which matters if the key in the row has been changed in memory.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)

        Return myDbCommand
    End Function

    ''' <summary>
    ''' Binds the eight column values under the names used by both statements, then adds the
    ''' timestamp parameter and the ReturnId output. The cast to SqlCommand throws an invalid cast
    ''' exception unless the Database object produces SQL Server commands.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, InwardsReceiptId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "BatchId", DbType.Int32, BatchId)
        myDb.AddInParameter(myDbCommand, "HarvestDate", DbType.DateTime, HarvestDate)
        myDb.AddInParameter(myDbCommand, "PickTypeId", DbType.Int32, PickTypeId)
        myDb.AddInParameter(myDbCommand, "InwardsQuantity", DbType.Decimal, InwardsQuantity)
        myDb.AddInParameter(myDbCommand, "InwardsWeight", DbType.Decimal, InwardsWeight)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' Added directly on the SqlCommand because it needs a SqlDbType and a fixed size, with the
        ' direction decided by the branch below.
        Dim concurParam As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no stored timestamp yet, so the parameter only receives the value. On
        ' update it carries the loaded value into the WHERE clause and brings the new one back.
        If bIsInsert Then
            concurParam.Direction = ParameterDirection.Output
        Else
            concurParam.Direction = ParameterDirection.InputOutput
            concurParam.Value = ConcurTimeStamp
        End If

        ' Output that receives the new identity on insert and the unchanged key on update.
        ' SaveRecord reads it only for new records.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

#End Region

#Region " Validate Record "

    ''' <summary>
    ''' Checks the required fields in memory and returns one entry per failing field, so several
    ''' problems can be reported together. An empty list means the record passes.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult)

        errors = New List(Of IValidateRecordResult)

        ' A new row's default of -1 fails this check, as does 0, so a receipt has to be chosen
        ' before saving. ProductId and BatchId follow the same rule.
        If (Me.InwardsReceiptId <= 0) Then errors.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Inwards Receipt must be specified."))
        If (Me.ProductId <= 0) Then errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        If (Me.BatchId <= 0) Then errors.Add(New ValidateRecordResult("BatchId", "Batch must be specified."))
        ' EmptyDateValue is the column default, so a harvest date that was never set is reported
        ' here.
        If (Me.HarvestDate = Torvovia.Interfaces.Constants.EmptyDateValue) Then errors.Add(New ValidateRecordResult("HarvestDate", "Harvest Date must be specified."))
        If (Me.PickTypeId = 0) Then errors.Add(New ValidateRecordResult("PickTypeId", "Pick Type must be specified."))
        ' For Decimal, Nothing is 0, so only a quantity of exactly 0 is rejected. A value such as
        ' -2.5 passes, and the weight check below works the same way.
        If (Me.InwardsQuantity = Nothing) Then errors.Add(New ValidateRecordResult("InwardsQuantity", "Inwards Quantity must be specified."))
        If (Me.InwardsWeight = Nothing) Then errors.Add(New ValidateRecordResult("InwardsWeight", "Inwards Weight must be specified."))
        Return errors
    End Function

    ''' <summary>
    ''' Overridable hook for checks that need the database. Here it adds the concurrency message
    ''' when the stored timestamp no longer matches the loaded one.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        If Not Me.IsTimeStampCurrent Then errors.Add(New ValidateRecordResult(ConcurTimeStampFieldName, ConcurrencyErrorMessage))
    End Sub

#End Region

#Region " Is Time Stamp Current "

    ''' <summary>
    ''' Tells whether the stored row still carries the timestamp this object loaded, by filtering on
    ''' OldId and that timestamp and passing the filter to the base overload.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        Dim filterArgs As FilterArguments

        ' The concurrency column name is never empty in this class, so execution always goes on to
        ' build the filter.
        If ConcurTimeStampFieldName.Length = 0 Then Return True

        filterArgs = New FilterArguments

        With filterArgs
            .ClearFilterParameters()
            ' OldId identifies the stored row this object was loaded from, which is the same key
            ' the UPDATE uses.
            .Id("=") = CInt(OldId)
            .ConcurTimeStamp("=") = ConcurTimeStamp
            Return IsTimeStampCurrent(filterArgs)
        End With
    End Function

#End Region

#Region " Delete Record "

    ''' <summary>
    ''' Deletes one record by key. On the host client types DalvaVanProvider does the work.
    ''' Otherwise the record is opened, already-deleted rows are handled, dependent records are
    ''' checked, children are deleted, the delete command runs, and the audit and broadcast follow.
    ''' A key of Integer 0 fails at once.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        ' Equals on the boxed key compares both type and value, so only an Integer 0 is caught
        ' here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & Me.ClassNameAsWords & " & record where InstoreProductInwardSummaryId has not been specified.")

        Dim result As IMethodResult

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                Dim hostResult As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings. Any failure is reported
                ' as DbConstraintCheckFailure, and on success the broadcast uses the caller's
                ' value, not a reopened ID.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, hostResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    hostResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    hostResult.Result = IMethodResult.MethodResultStatus.DbConstraintCheckFailure
                End If

                Return hostResult
            Case Else

                Try
                    Dim filterArgs As FilterArguments

                    ' Opening the record loads its DeletedDate, which the next step compares with
                    ' the server date taken inside the same transaction, before any deleting
                    ' starts.
                    result = OpenRecord(value)

                    ' Hide Deleted record from Client if EnforceDelete not set
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    ' An open failure, such as no matching row, is returned to the caller
                    ' unchanged.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' ignoreWarnings is passed as True here, so only errors block the delete. The
                    ' caller's ignoreWarnings goes only to DeleteChildren.
                    result = DeleteRecordOK(value, True)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' Delete Child records before delete
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    ' A new filter holding just this key, plus the constructor's default
                    ' DeletedDate parameter, is what CreateDeleteDbCommand builds the delete from.
                    filterArgs = New FilterArguments

                    With filterArgs
                        .ClearFilterParameters()
                        .Id("=") = CInt(value)
                        ' The command is disposed once it has run. Its affected-row count is not
                        ' checked, so a delete that matches nothing still goes on to report
                        ' success.
                        Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With

                    ' The flag is set before the audit so that DeleteRecordAudit sees the record
                    ' as deleted.
                    RecordIsDeleted = True
                    DeleteRecordAudit()

                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' A SqlException with this Number gets the foreign-key constraint message
                    ' built by CoreApplication. Every other exception gets the generic message
                    ' with ex.Message appended.
                    If TypeOf (ex) Is System.Data.SqlClient.SqlException Then
                        If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(Torvovia.Core.CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    ' Every other failure, including other SqlException numbers, returns this
                    ' message with the exception's own text appended.
                    Return New MethodResult("Error Deleting 'Instore Product Inward Summary' Record: " & ex.Message, ex)
                End Try
        End Select
    End Function

    ''' <summary>
    ''' Checks whether a record may be deleted. On the host client types DalvaVanProvider answers.
    ''' Otherwise any packed-summary records that refer to this key block the delete with an error
    ''' that includes their count. The result starts as Failed, so only the branches that set
    ''' Success allow deletion.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim Result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                ' The provider fills both the error and the warning message on the same result
                ' object.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, Result.ErrorMessage, Result.WarningMessage, ignoreWarnings) Then
                    Result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return Result
            Case Else

                Dim instoreProductInwardSummaryName As String
                Dim instoreProductPackedSummary As InstoreProductPackedSummary
                Dim instoreProductPackedSummaryCount As Integer

                instoreProductInwardSummaryName = Me.ClassNameAsWords

                ' Check for existence of any Child records which should prevent parent record from being deleted
                instoreProductPackedSummary = New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
                ' Counts dependent packed summaries for this key, with Date.Now as the date
                ' argument.
                instoreProductPackedSummaryCount = instoreProductPackedSummary.RecordCountByInstoreProductInwardSummaryId(value, Date.Now)
                If instoreProductPackedSummaryCount > 0 Then
                    With Result
                        ' With 3 dependents the message reads "Instore Product Inward Summary is
                        ' currently assigned to 3 … record(s), cannot delete" followed by a new
                        ' line. Using &= lets more checks add their own lines to the same message.
                        .ErrorMessage &= instoreProductInwardSummaryName & " is currently assigned to " & instoreProductPackedSummaryCount & " " & instoreProductPackedSummary.ClassNameAsWords & " record(s), cannot delete" & vbNewLine
                    End With
                End If

                ' Errors are checked before warnings, so ignoreWarnings cannot override a blocking
                ' dependent. Nothing in this branch sets WarningMessage, so the warning branch
                ' only applies if it is filled some other way.
                If Len(Result.ErrorMessage) > 0 Then
                    Return Result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(Result.WarningMessage) > 0 Then
                    Return Result
                Else
                    Result.Result = IMethodResult.MethodResultStatus.Success
                    Return Result
                End If
        End Select
    End Function

    ''' <summary>
    ''' Hands the ids to the base bulk delete, with a new instance built from mSysArgs alone,
    ''' without mDbTransaction, as the object it works through.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New InstoreProductInwardSummary(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function
    ''' <summary>
    ''' Deletes through a filter that holds only the constructor's default DeletedDate parameter,
    ''' with no broadcasting and without ignoring warnings.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments

        filterArgs = New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Returns Success without deleting anything, so DeleteRecord's child step never blocks the
    ''' delete. Packed-summary dependents are handled by DeleteRecordOK instead.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Try

            Return New MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Instore Product Inward Summary", ex)
        End Try
    End Function

    ''' <summary>
    ''' Starts each delete-by-key filter. ClearFilterParameters is called on it only when
    ''' EnforceDelete is set. Otherwise the default DeletedDate parameter added by the
    ''' FilterArguments constructor stays in place alongside the key condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As InstoreProductInwardSummary.FilterArguments
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function
    ''' <summary>
    ''' Deletes every row with the given receipt key through the base filter delete. Whether the
    ''' DeletedDate default applies depends on EnforceDelete, as set out in
    ''' GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByInwardsReceiptId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        With filterArgs
            .InwardsReceiptId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
    ''' <summary>
    ''' Same as the receipt version, keyed on ProductId.
    ''' </summary>
    Public Function DeleteRecordsByProductId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        With filterArgs
            .ProductId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
    ''' <summary>
    ''' Same as the receipt version, keyed on BatchId.
    ''' </summary>
    Public Function DeleteRecordsByBatchId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        With filterArgs
            .BatchId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function
    ''' <summary>
    ''' Same as the receipt version, keyed on PickTypeId.
    ''' </summary>
    Public Function DeleteRecordsByPickTypeId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As FilterArguments
        filterArgs = GetDeleteFilterArguments()

        With filterArgs
            .PickTypeId("=") = value
            Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
        End With
    End Function

#End Region

#Region " Re-Activate Record "

    ''' <summary>
    ''' Restores a soft-deleted record and then its children. A separate instance is opened, its
    ''' DeletedDate is cleared and it is saved, and the child records deleted about when the parent
    ''' was deleted are re-activated. Failures throw InvalidOperationException, with the result's
    ''' error message, and do not return a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        Dim originalDeletedDate As Date
        Dim result As IMethodResult

        ' A type with no DeletedDate column has nothing to restore, so the method exits without
        ' opening anything.
        If Me.DeletedDateFieldName.Length = 0 Then Exit Sub

        ' A separate instance does the work, so this object's own row, OldId and timestamp are not
        ' changed.
        With New InstoreProductInwardSummary(mSysArgs, mDbTransaction)
            result = .OpenRecord(value)
            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)

            ' The date is taken back by one minute so that children deleted in the same pass as
            ' the parent still count. A parent deleted at 10:30:15 gives 10:29:15 as the date
            ' passed to the child lookup.
            originalDeletedDate = .DeletedDate.AddMinutes(-1)
            ' The DeletedDate setter also clears RecordIsDeleted, so the save writes a live
            ' record.
            .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue

            ' The zero-argument SaveRecord runs on the separate instance, using the timestamp it
            ' has just loaded.
            result = .SaveRecord()

            If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(result.ErrorMessage)
            'Restore Deleted Child records (use originalDeletedDate)
            ReActivateChildRecords(value, originalDeletedDate)
        End With

    End Sub

    ''' <summary>
    ''' Lists packed summaries for the parent key with originalDeletedDate as the date argument, and
    ''' calls ReActivateRecord on each one with its own ID. The loop stops at the first one that
    ''' throws.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' Re-Activate Child Records if not previously deleted
        With New InstoreProductPackedSummary(mSysArgs, mDbTransaction)
            Dim instoreProductPackedSummarys As List(Of InstoreProductPackedSummary)
            ' The child list is fetched before any child is re-activated, so the loop works on a
            ' fixed set even as the children's rows change.
            instoreProductPackedSummarys = .ListAsInstoreProductPackedSummarysByInstoreProductInwardSummaryId(value, originalDeletedDate)

            For Each child As InstoreProductPackedSummary In instoreProductPackedSummarys
                child.ReActivateRecord(child.ID)
            Next
        End With

    End Sub

#End Region

#Region " List Records "

    ''' <summary>
    ''' Runs the full-column SELECT with the caller's filter and returns one object per row. Each
    ''' object gets its own row through OpenRecordByDataRow and shares this object's transaction.
    ''' </summary>
    Public Function ListByFilterArguments(filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of InstoreProductInwardSummary)
        Dim dt As System.Data.DataTable
        Dim results As List(Of InstoreProductInwardSummary)
        Dim obj As InstoreProductInwardSummary
        Dim sSelectSQL As String
        Dim sWhere As String

        results = New List(Of InstoreProductInwardSummary)

        ' The column order matches FieldNames and the data table, which OpenRecordByDataRow relies
        ' on when loading each row.
        sSelectSQL = "SELECT  InstoreProductInwardSummaryId, InwardsReceiptId, ProductId, BatchId, HarvestDate, PickTypeId, InwardsQuantity, InwardsWeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductInwardSummary]"
        sWhere = ""

        With Me
            ' sWhere is passed empty, so the WHERE clause comes only from what CreateCommand
            ' builds from filterArgs.
            Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sWhere)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
        End With

        ' An empty result table gives an empty list, not Nothing.
        For Each row As System.Data.DataRow In dt.Rows()
            obj = New InstoreProductInwardSummary(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            results.Add(obj)
        Next

        Return results
    End Function

    ''' <summary>
    ''' List all records
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InstoreProductInwardSummarys() As IQueryable(Of InstoreProductInwardSummary)
        ' Uses a new FilterArguments, so the only condition is the default DeletedDate parameter.
        Return InstoreProductInwardSummarys(New FilterArguments)
    End Function
    ''' <summary>
    ''' List all records according to filterArgs
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InstoreProductInwardSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As IQueryable(Of InstoreProductInwardSummary)
        ' Same query and row loading as ListByFilterArguments, but the list is returned as an
        ' IQueryable.
        Dim dt As System.Data.DataTable
        Dim results As List(Of InstoreProductInwardSummary)
        Dim obj As InstoreProductInwardSummary
        Dim sSelectSQL As String
        Dim sWhere As String

        results = New List(Of InstoreProductInwardSummary)

        sSelectSQL = "SELECT  InstoreProductInwardSummaryId, InwardsReceiptId, ProductId, BatchId, HarvestDate, PickTypeId, InwardsQuantity, InwardsWeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductInwardSummary]"
        sWhere = ""

        With Me
            Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sWhere)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
        End With

        For Each row As System.Data.DataRow In dt.Rows()
            obj = New InstoreProductInwardSummary(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            results.Add(obj)
        Next


        ' The queryable wraps an in-memory array, so any further LINQ operators run in memory over
        ' rows already fetched, not as SQL.
        Return results.ToArray.AsQueryable()

    End Function
    ''' <summary>
    ''' List all records
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        ' Lists with a new FilterArguments, so only the default DeletedDate parameter filters the
        ' rows.
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' List all records according to filterArgs
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        ' Returns list rows as a DataTable. Host client types get the provider's table. Otherwise
        ' only an empty OptionalStringArgument is accepted, and the WHERE clause is built by
        ' CreateWhereFromArrayList.
        Dim myDT As System.Data.DataTable
        Dim sSelectSQL, sOrderSQL, sGroupBySQL, sWhere As String

        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                myDT = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                ' VB string comparison treats Nothing as equal to "", so an unset
                ' OptionalStringArgument also takes the first case. Any other value throws
                ' NotImplementedException.
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sSelectSQL = LIST_SQL
                        sOrderSQL = LIST_SQL_ORDER_BY
                        sGroupBySQL = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select

                ' The WHERE text is built from the filter's parameter list and passed separately
                ' from the select, order and group parts.
                sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                With Me
                    Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sWhere, sOrderSQL, sGroupBySQL)
                        myDT = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                    End Using
                End With
        End Select

        Return myDT
    End Function

    ''' <summary>
    ''' Uses a new FilterArguments, so the combo list is filtered only by the default DeletedDate
    ''' parameter.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Returns ID and receipt-number pairs for a combo box, ordered by receipt number. Only an
    ''' empty OptionalStringArgument is accepted, and any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSelectSQL, sGroupBySQL, sOrderBySQL, sWhere As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupBySQL = ""
                sOrderBySQL = ""
                ' The LEFT OUTER JOIN keeps rows whose receipt key has no matching InwardsReceipt
                ' row. They appear with a null [Inwards Receipt] caption and are not dropped.
                sSelectSQL = "SELECT  [dbo].[InstoreProductInwardSummary].InstoreProductInwardSummaryId As [ID], [dbo].[InwardsReceipt].InwardsReceiptNumber AS [Inwards Receipt] FROM [dbo].[InstoreProductInwardSummary] " &
                              " LEFT OUTER JOIN [dbo].[InwardsReceipt] ON [dbo].[InstoreProductInwardSummary].InwardsReceiptId = [dbo].[InwardsReceipt].InwardsReceiptId"


                ' This assignment replaces the empty order text set above.
                sOrderBySQL = " ORDER BY dbo.InwardsReceipt.InwardsReceiptNumber ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        sWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelectSQL, sWhere, sOrderBySQL, sGroupBySQL)
    End Function

    ''' <summary>
    ''' Tests a row for uniqueness in a DataTable. It starts from an empty array of unique fields,
    ''' maps it through GetMappedFieldNames, and passes the mapped names to
    ''' IsRecordUniqueInDataTable.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(datTable As System.Data.DataTable, row As System.Data.DataRow) As Boolean
        Dim uniqueFields() As String = {}

        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' Calls the two-argument overload with an empty ORDER BY, leaving the row order to the
    ''' database.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function
    ''' <summary>
    ''' Returns the grid list with readable captions for every field, ordered by the caller's
    ''' orderBySql. Only an empty OptionalStringArgument is accepted, and any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A missing filter is replaced with a new FilterArguments, which carries the default
        ' DeletedDate parameter, so Nothing is accepted here.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sSelectSQL, sGroupBySql, sWhereSQL As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' All four joins are INNER JOINs, so a row whose receipt, product, batch or pick
                ' type key has no matching row is left out of the list, unlike the combo list's
                ' outer join.
                sSelectSQL = "SELECT [dbo].[InstoreProductInwardSummary].InstoreProductInwardSummaryId AS [ID], dbo.InwardsReceipt.InwardsReceiptId, dbo.InwardsReceipt.InwardsReceiptNumber AS [Inwards Receipt], dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], dbo.Batch.BatchId, dbo.Batch.BatchCode AS [Batch], [dbo].[InstoreProductInwardSummary].HarvestDate AS [Harvest Date], dbo.PickType.PickTypeId, dbo.PickType.PickTypeDescription AS [Pick Type], [dbo].[InstoreProductInwardSummary].InwardsQuantity AS [Inwards Quantity], [dbo].[InstoreProductInwardSummary].InwardsWeight AS [Inwards Weight], [dbo].[InstoreProductInwardSummary].DeletedDate AS [Deleted Date], [dbo].[InstoreProductInwardSummary].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[InstoreProductInwardSummary]  INNER JOIN dbo.InwardsReceipt ON [dbo].[InstoreProductInwardSummary].[InwardsReceiptId] = dbo.InwardsReceipt.[InwardsReceiptId] INNER JOIN dbo.Product ON [dbo].[InstoreProductInwardSummary].[ProductId] = dbo.Product.[ProductId] INNER JOIN dbo.Batch ON [dbo].[InstoreProductInwardSummary].[BatchId] = dbo.Batch.[BatchId] INNER JOIN dbo.PickType ON [dbo].[InstoreProductInwardSummary].[PickTypeId] = dbo.PickType.[PickTypeId]"

                sGroupBySql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is built from the filter after the select text is fixed, and both are
        ' passed to the base FetchList with the caller's order text.
        sWhereSQL = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelectSQL, sWhereSQL, orderBySql, sGroupBySql)
    End Function

    ''' <summary>
    ''' Host client types get the provider's DataSet. Otherwise no fetch name is handled, so every
    ''' call throws NotImplementedException naming the fetch name and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                ' The Select Case has only a Case Else, so every name reaches the throw. A
                ' supported fetch name would need a Case placed before it.
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Host client types pass the call to the provider. Otherwise no method name is handled, so the
    ''' call returns False with errmsg naming the method and the type.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function
    ''' <summary>
    ''' DataSet overload with the same shape: provider on host client types, otherwise False with
    ''' errMsg set for any fetch name.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(fetchName As String, dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.RadHost, Torvovia.Interfaces.ISystemArguments.ClientTypeIndex.HostSetup
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    ''' <summary>
    ''' List all records according to filterArgs and Propertys
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsInstoreProductInwardSummarys() As List(Of InstoreProductInwardSummary)
        ' Nothing is passed on as the filter, so unlike the other parameterless list methods no
        ' FilterArguments, and no default DeletedDate parameter, is built here.
        Return ListAsInstoreProductInwardSummarys(Nothing)
    End Function
    ''' <summary>
    ''' List all records according to filterArgs and Propertys
    ''' </summary>
    ''' <param name="filterArgs"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ListAsInstoreProductInwardSummarys(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As List(Of InstoreProductInwardSummary)
        ' Same query and per-row loading as ListByFilterArguments, returning a List.
        Dim dt As System.Data.DataTable
        Dim results As List(Of InstoreProductInwardSummary)
        Dim obj As InstoreProductInwardSummary
        Dim sSelectSQL As String
        Dim sWhere As String

        results = New List(Of InstoreProductInwardSummary)

        ' Same column order as FieldNames.OpenRecordSelect, which OpenRecordByDataRow relies on
        ' when loading each row.
        sSelectSQL = "SELECT  InstoreProductInwardSummaryId, InwardsReceiptId, ProductId, BatchId, HarvestDate, PickTypeId, InwardsQuantity, InwardsWeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductInwardSummary]"
        sWhere = ""

        With Me
            Using myDbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSQL, sWhere)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
            End Using
        End With

        For Each row As System.Data.DataRow In dt.Rows()
            obj = New InstoreProductInwardSummary(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            results.Add(obj)
        Next

        Return results

    End Function
    ''' <summary>
    ''' List all records according to filterArgs and propertyList
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsInstoreProductInwardSummarysWithProperties(filterArgs As Torvovia.Interfaces.IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of InstoreProductInwardSummary)
        ' Loads objects from the table the base FetchListWithProperties returns for the given
        ' filter and property names, one new object per row, each sharing this transaction.
        Dim dt As System.Data.DataTable
        Dim results As List(Of InstoreProductInwardSummary)
        Dim obj As InstoreProductInwardSummary

        results = New List(Of InstoreProductInwardSummary)

        ' The base method chooses the columns from propertyList, so each object is filled only
        ' from whatever columns that table holds.
        dt = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each row As System.Data.DataRow In dt.Rows()
            obj = New InstoreProductInwardSummary(mSysArgs, mDbTransaction)
            obj.OpenRecordByDataRow(row)
            results.Add(obj)
        Next

        Return results
    End Function

    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Linq)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InstoreProductInwardSummarysByInwardsReceiptId(value As Integer, deletedDate As Date) As IQueryable(Of InstoreProductInwardSummary)
        ' Each By-key method builds the same filter: DeletedDate at or after the given date, and
        ' the key equal to value. For example (7, Date.Now) keeps rows with that key that were not
        ' deleted before now.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return InstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (DataTable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByInwardsReceiptId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Same filter pair as the queryable version, passed to ListAsDataTable, so on host client
        ' types the provider receives it.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (List)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsInstoreProductInwardSummarysByInwardsReceiptId(value As Integer, deletedDate As Date) As List(Of InstoreProductInwardSummary)
        ' Same filter pair, loaded as full objects through the private list method.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return ListAsInstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Combo Control Datatable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByInwardsReceiptId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Same filter pair, passed to FetchListForComboControl, so results come back as ID and
        ' receipt-number pairs.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Linq)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InstoreProductInwardSummarysByProductId(value As Integer, deletedDate As Date) As IQueryable(Of InstoreProductInwardSummary)
        ' Product-keyed version of the same DeletedDate and key filter, returned as an in-memory
        ' queryable.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return InstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (DataTable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Product-keyed DataTable list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (List)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsInstoreProductInwardSummarysByProductId(value As Integer, deletedDate As Date) As List(Of InstoreProductInwardSummary)
        ' Product-keyed object list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return ListAsInstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Combo Control Datatable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Product-keyed combo list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Linq)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InstoreProductInwardSummarysByBatchId(value As Integer, deletedDate As Date) As IQueryable(Of InstoreProductInwardSummary)
        ' Batch-keyed version of the same filter, returned as an in-memory queryable.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return InstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (DataTable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByBatchId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Batch-keyed DataTable list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (List)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsInstoreProductInwardSummarysByBatchId(value As Integer, deletedDate As Date) As List(Of InstoreProductInwardSummary)
        ' Batch-keyed object list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return ListAsInstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Combo Control Datatable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByBatchId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Batch-keyed combo list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Linq)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InstoreProductInwardSummarysByPickTypeId(value As Integer, deletedDate As Date) As IQueryable(Of InstoreProductInwardSummary)
        ' Pick-type-keyed version of the same filter, returned as an in-memory queryable.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return InstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (DataTable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByPickTypeId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Pick-type-keyed DataTable list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (List)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsInstoreProductInwardSummarysByPickTypeId(value As Integer, deletedDate As Date) As List(Of InstoreProductInwardSummary)
        ' Pick-type-keyed object list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return ListAsInstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Combo Control Datatable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByPickTypeId(value As Integer, deletedDate As Date) As System.Data.DataTable
        ' Pick-type-keyed combo list with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Linq)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function InstoreProductInwardSummarysByDeletedDate(value As Date) As IQueryable(Of InstoreProductInwardSummary)
        ' Filters on DeletedDate alone. For example, a value of Date.Now keeps every row not
        ' deleted before now, whatever its keys.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return InstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (DataTable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsDataTableByDeletedDate(value As Date) As System.Data.DataTable
        ' DeletedDate-only filter, returned as a DataTable.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (List)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListAsInstoreProductInwardSummarysByDeletedDate(value As Date) As List(Of InstoreProductInwardSummary)
        ' DeletedDate-only filter, returned as loaded objects.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsInstoreProductInwardSummarys(filterArgs)
    End Function
    ''' <summary>
    ''' List Sorted & filtered Instore Product Inward Summary Records (Combo Control Datatable)
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FetchListForComboControlByDeletedDate(value As Date) As System.Data.DataTable
        ' DeletedDate-only filter, returned as combo pairs.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Get record count for filtered Instore Product Inward Summary table
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Record Count (Integer)</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByInwardsReceiptId(value As Integer, deletedDate As Date) As Integer
        ' Counts rows for a receipt that were not deleted before deletedDate, using the base
        ' RecordCount with the same filter pair as the list methods.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InwardsReceiptId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Get record count for filtered Instore Product Inward Summary table
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Record Count (Integer)</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        ' Counts product-keyed rows with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Get record count for filtered Instore Product Inward Summary table
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Record Count (Integer)</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByBatchId(value As Integer, deletedDate As Date) As Integer
        ' Counts batch-keyed rows. For example (7, Date.Now) counts rows with batch 7 whose
        ' DeletedDate is now or later.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BatchId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Get record count for filtered Instore Product Inward Summary table
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Record Count (Integer)</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByPickTypeId(value As Integer, deletedDate As Date) As Integer
        ' Counts pick-type-keyed rows with the same DeletedDate cutoff.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PickTypeId("=") = value
        Return RecordCount(filterArgs)
    End Function
    ''' <summary>
    ''' Get record count for filtered Instore Product Inward Summary table
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns>Record Count (Integer)</returns>
    ''' <remarks></remarks>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        ' Counts all rows not deleted before the given date, whatever their keys.
        Dim filterArgs As FilterArguments
        filterArgs = New FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Constructors & Object Initialise "

    ''' <summary>
    ''' Each constructor passes its arguments to the matching base constructor. The transaction-only
    ''' and parameterless forms leave the system arguments to the base class.
    ''' </summary>
    Public Sub New()
        MyBase.new()
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Override of the base initialisation hook. It names the class for messages and turns on
    ''' DeletedDate handling, which ReActivateRecord and the delete paths depend on.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords is the text that delete and open error messages use for this type.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Full-column SELECT used by the base open methods. Its column order and text must stay the
    ''' same as FieldNames.OpenRecordSelect and the list queries.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT  InstoreProductInwardSummaryId, InwardsReceiptId, ProductId, BatchId, HarvestDate, PickTypeId, InwardsQuantity, InwardsWeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductInwardSummary]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary and loads it back. The setter rebuilds OldId, mbIsNew and
    ''' RecordIsDeleted from the loaded values, so a later save knows whether to insert or update.
    ''' </summary>
    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' A row is created first when none exists yet, so loading data into an object that has
            ' never been opened still has a row to write into.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            ' OldId follows the loaded key, so a later update and the timestamp check target the
            ' row this data came from.
            OldId = Me.ID

            ' A key of 0 marks the data as unsaved. For example, a dictionary whose
            ' InstoreProductInwardSummaryId is 0 makes the next SaveRecord insert.
            mbIsNew = (CInt(mDataRow("InstoreProductInwardSummaryId")) = 0)
            ' Reads the loaded DeletedDate, so any value other than EmptyDateValue marks the
            ' record deleted.
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory columns and their defaults. The column order matches
    ''' FieldNames.ToArray, and the defaults are what AddNew and InitDataRow start from.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()

        mDataTable = New System.Data.DataTable
        With mDataTable
            Dim colVal As System.Data.DataColumn

            colVal = New System.Data.DataColumn("InstoreProductInwardSummaryId", GetType(Integer))
            ' A key of 0 means unsaved, which is what OpenRecord, RecordData and Clone test for.
            colVal.DefaultValue = 0
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn(DISPLAY_FIELDNAME, GetType(Integer))
            ' -1 is the "not chosen" value. The lookup properties reset their cached object on it
            ' and ValidateRecord rejects it. ProductId, BatchId and PickTypeId use the same
            ' default.
            colVal.DefaultValue = -1
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn("ProductId", GetType(Integer))
            colVal.DefaultValue = -1
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn("BatchId", GetType(Integer))
            colVal.DefaultValue = -1
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn("HarvestDate", GetType(DateTime))
            ' EmptyDateValue is the "no date entered" value that ValidateRecord checks for.
            colVal.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn("PickTypeId", GetType(Integer))
            colVal.DefaultValue = -1
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn("InwardsQuantity", GetType(Decimal))
            ' The amounts start at 0, which ValidateRecord rejects, so both must be entered before
            ' a save passes.
            colVal.DefaultValue = 0
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn("InwardsWeight", GetType(Decimal))
            colVal.DefaultValue = 0
            .Columns.Add(colVal)

            colVal = New System.Data.DataColumn("DeletedDate", GetType(DateTime))
            colVal.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(colVal)

            ' No default is set, so a new row holds DBNull here until AddNew stamps the local
            ' time.
            colVal = New System.Data.DataColumn("CreatedDateTime", GetType(DateTime))
            .Columns.Add(colVal)

            ' A byte-array column for the concurrency value. It is only filled by loading a stored
            ' row or by the output parameter after a save.
            colVal = New System.Data.DataColumn("ConcurTimeStamp", GetType(Byte()))
            colVal.DefaultValue = Nothing
            .Columns.Add(colVal)
        End With

    End Sub

#End Region

#Region "FilterArguments"

    ''' <summary>
    ''' Typed filter builder for this table. Each property stores or reads one column condition
    ''' through SetFilter and GetFilterValue under TABLE_NAME, with a comparison operator given as
    ''' the index, so filterArgs.BatchId("&gt;") = 3 adds a "greater than 3" condition.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region " Add New Filter Fields "


        ''' <summary>
        ''' Key condition used by OpenRecord, RecordExists and DeleteRecord. The getter returns 0
        ''' when no Id condition has been set.
        ''' </summary>
        Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InstoreProductInwardSummaryId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "InstoreProductInwardSummaryId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of the receipt-key filter, stored under the same column as the single-value
        ''' property. The getter returns an empty list when none is set.
        ''' </summary>
        Public Overloads Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BatchId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "HarvestDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "HarvestDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to range on HarvestDate through the base SetDateRange, instead of a single
        ''' operator condition.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "HarvestDate", fromDate, toDate)
        End Sub
        Public Overloads Property PickTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PickTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InwardsQuantity(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "InwardsQuantity", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "InwardsQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Overloads Property InwardsWeight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "InwardsWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "InwardsWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DeletedDate condition. The By-key list and count methods set it with "&gt;=" to apply
        ''' their cutoff date.
        ''' </summary>
        Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            Me.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Binary timestamp condition that IsTimeStampCurrent uses, together with the Id condition,
        ''' to find a stored row that still matches.
        ''' </summary>
        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Every new filter starts with the default DeletedDate parameter, so lists, counts and
        ''' opens built on it get that condition unless the parameters are cleared.
        ''' </summary>
        Sub New()
            ' Add default 'DeletedDate' filterArgument
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub
    End Class

#End Region

#Region "Field Names"

    ''' <summary>
    ''' Column-name constants for callers and the base class. Id and InstoreProductInwardSummaryId
    ''' hold the same column name.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "InstoreProductInwardSummaryId"

        Public Const InstoreProductInwardSummaryId As String = "InstoreProductInwardSummaryId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const ProductId As String = "ProductId"
        Public Const BatchId As String = "BatchId"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const PickTypeId As String = "PickTypeId"
        Public Const InwardsQuantity As String = "InwardsQuantity"
        Public Const InwardsWeight As String = "InwardsWeight"

        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        ''' <summary>
        ''' Same SELECT text as GetOpenRecordSelect and the list queries. All of them must change
        ''' together if a column is added.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InstoreProductInwardSummaryId, InwardsReceiptId, ProductId, BatchId, HarvestDate, PickTypeId, InwardsQuantity, InwardsWeight, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[InstoreProductInwardSummary]"

        ''' <summary>
        ''' The order here matches the columns defined in mDataTableInit. GetFieldNames and
        ''' InitDataRow both depend on that order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.InstoreProductInwardSummaryId, FieldNames.InwardsReceiptId, FieldNames.ProductId, FieldNames.BatchId, FieldNames.HarvestDate, FieldNames.PickTypeId, FieldNames.InwardsQuantity, FieldNames.InwardsWeight, FieldNames.DeletedDate, FieldNames.CreatedDateTime, FieldNames.ConcurTimeStamp}
        End Function
    End Class

#End Region

End Class
