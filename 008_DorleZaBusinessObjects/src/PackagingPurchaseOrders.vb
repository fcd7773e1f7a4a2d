' Loads, edits, validates, saves and soft-deletes rows of the PackagingPurchaseOrders table,
' keeping each record in a single DataRow whose columns mDataTableInit defines and FieldNames
' names. Typed properties read and write that row, and the nested FilterArguments type collects
' column conditions that the list, count, exists, open and delete methods pass to the Data
' helpers. On a save, ValidateRecord and ValidateRecordUsingDatabase run first, then
' SaveRecordDbCommandCreate builds the insert or update batch and fills its parameters. The new
' key and timestamp are copied back into the row afterwards. OldId, mbIsNew and ConcurTimeStamp
' must stay in step, because the update's WHERE clause depends on them.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.RadQueryBuilder

''' <summary>
''' Data class for one packaging purchase order row. It keeps PackagingPurchaseOrderCode unique,
''' uses DeletedDate for soft deletes, and guards saves with the ConcurTimeStamp column. Desktop
''' and unit-test clients hand most work to DalvaVanProvider. All other clients run the SQL built
''' here.
''' </summary>
<DataContract()>
Public Class PackagingPurchaseOrders
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Also serves as FieldNames.PackagingPurchaseOrderDescription and DisplayMember, so changing
    ''' this string renames the description column wherever the class uses it.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PackagingPurchaseOrderDescription"
    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and DeleteRecord puts it in its general error
    ''' message.
    ''' </summary>
    Public Const ClassNameToText As String = "Packaging Purchase Orders"
    ''' <summary>
    ''' Every RadPropertyKey attribute and every FilterArguments condition in this class is keyed on
    ''' this bracketed, schema-qualified name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PackagingPurchaseOrders]"

    ''' <summary>
    ''' Cache behind the Currency property. It is created on first access and reopened whenever
    ''' CurrencyId no longer matches its ID.
    ''' </summary>
    Private _currency As Currency
    ''' <summary>
    ''' Cache behind the PackagingMaterialSupplier property, kept in step with
    ''' PackagingMaterialSupplierId in the same way as _currency.
    ''' </summary>
    Private _packagingMaterialSupplier As PackagingMaterialSupplier

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when IsTimeStampCurrent
    ''' reports that the stored row has moved on.
    ''' </summary>
    Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

#Region " Generic BLL Code "
    ''' <summary>
    ''' The aliases in square brackets become the column captions of the table that ListAsDataTable
    ''' returns. The WHERE text and LIST_SQL_ORDER_BY are passed separately to Data.CreateCommand
    ''' and are not concatenated here.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PackagingPurchaseOrderId, PackagingPurchaseOrderCode As [Packaging Purchase Order Code], PackagingPurchaseOrderDescription As [Packaging Purchase Order Description] FROM [dbo].[PackagingPurchaseOrders]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PackagingPurchaseOrderDescription"

    ''' <summary>
    ''' Returning the nested type means callers working through the base class still get the default
    ''' deleted-date condition added by the FilterArguments constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PackagingPurchaseOrders.FilterArguments()
    End Function

#End Region

#Region "***** Generic BLL Properties *****"

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Column-name constants shared by the DataRow accessors, the SQL parameters and the filter
    ''' conditions. Id is declared as an alias of PackagingPurchaseOrderId so generic code can ask
    ''' for the key by a fixed name.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = PackagingPurchaseOrderId
        Public Const PackagingPurchaseOrderId As String = "PackagingPurchaseOrderId"
        ''' <summary>
        ''' The property is PpoNumber but the column is PPONumber. Anything that builds SQL or row
        ''' lookups must use this constant, not the property name.
        ''' </summary>
        Public Const PpoNumber As String = "PPONumber"
        Public Const PackagingPurchaseOrderCode As String = "PackagingPurchaseOrderCode"
        Public Const PackagingPurchaseOrderDescription As String = PackagingPurchaseOrders.DISPLAY_FIELDNAME
        Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
        Public Const CurrencyId As String = "CurrencyId"
        Public Const ExchangeRate As String = "ExchangeRate"
        Public Const InvoiceNumber As String = "InvoiceNumber"
        Public Const InvoiceDate As String = "InvoiceDate"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
        Public Const Exported As String = "Exported"
        ''' <summary>
        ''' Selects the same 14 columns, in the same order, as ToArray and mDataTableInit. Adding a
        ''' column means updating those two, this SELECT, the INSERT text and
        ''' SaveRecordDbCommandCreateAddParameters together.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingPurchaseOrderId, PPONumber, PackagingPurchaseOrderCode, PackagingPurchaseOrderDescription, PurchaseOrderNumber, CurrencyId, ExchangeRate, InvoiceNumber, InvoiceDate, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackagingMaterialSupplierId, Exported FROM [dbo].[PackagingPurchaseOrders]"

        ''' <summary>
        ''' Feeds InitDataRow and GetFieldNames, so its order and contents must match the columns
        ''' created in mDataTableInit.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                PackagingPurchaseOrderId,
                PpoNumber,
                PackagingPurchaseOrderCode,
                PackagingPurchaseOrderDescription,
                PurchaseOrderNumber,
                CurrencyId,
                ExchangeRate,
                InvoiceNumber,
                InvoiceDate,
                DeletedDate,
                CreatedDateTime,
                ConcurTimeStamp,
                PackagingMaterialSupplierId,
                Exported
                }
        End Function

    End Class

    ''' <summary>
    ''' Translates a property used in a filter expression into its column. For example, m.Name
    ''' "PpoNumber" yields "PPONumber" and "ID" yields the key column. Navigation properties such as
    ''' Currency, or child lists, fall through to NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String = m.Name
        Select Case fieldName
            Case "ID"
                Return FieldNames.Id
            Case "PpoNumber"
                Return FieldNames.PpoNumber
            Case "PackagingPurchaseOrderCode"
                Return FieldNames.PackagingPurchaseOrderCode
            Case "PackagingPurchaseOrderDescription"
                Return FieldNames.PackagingPurchaseOrderDescription
            Case "PurchaseOrderNumber"
                Return FieldNames.PurchaseOrderNumber
            Case "CurrencyId"
                Return FieldNames.CurrencyId
            Case "ExchangeRate"
                Return FieldNames.ExchangeRate
            Case "InvoiceNumber"
                Return FieldNames.InvoiceNumber
            Case "InvoiceDate"
                Return FieldNames.InvoiceDate
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "CreatedDateTime"
                Return FieldNames.CreatedDateTime
            Case "ConcurTimeStamp"
                Return FieldNames.ConcurTimeStamp
            Case "PackagingMaterialSupplierId"
                Return FieldNames.PackagingMaterialSupplierId
            Case "Exported"
                Return FieldNames.Exported
            Case Else
                Throw New NotSupportedException("Using the property '" & fieldName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' String conversion of an order therefore shows its PackagingPurchaseOrderCode, which is the
    ''' unique column.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    'Custom Code
    'Description used to get a unique representation of the record.
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' The builder starts empty, so the result is just the order code. A record with code
            ' "PO-7" describes itself as "PO-7".
            Dim descVal As New StringBuilder()
            If descVal.Length > 0 Then descVal.Append(", ")
            descVal.Append(Me.PackagingPurchaseOrderCode)
            Return descVal.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Lookups by a typed value use the unique code column rather than the description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return FieldNames.PackagingPurchaseOrderCode
        End Get
    End Property

    ''' <summary>
    ''' Both the key and the value member are the identity column, which the INSERT batch fills from
    ''' SCOPE_IDENTITY.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return FieldNames.PackagingPurchaseOrderId
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return FieldNames.PackagingPurchaseOrderId
        End Get
    End Property

    ''' <summary>
    ''' Bound lists show the free-text description, while FetchListForComboControl returns number
    ''' and code columns instead.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return FieldNames.PackagingPurchaseOrderDescription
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

    ''' <summary>
    ''' DBNull is read as 0, the same value a fresh row gets from the column default. Callers can
    ''' therefore test for 0 to detect an unsaved record. Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            If IsDBNull(mDataRow.Item("PackagingPurchaseOrderId")) Then
                Return 0
            Else
                Return mDataRow.Item("PackagingPurchaseOrderId")
            End If
        End Get
        Set(ByVal value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow.Item("PackagingPurchaseOrderId") = DBNull.Value
            Else
                mDataRow.Item("PackagingPurchaseOrderId") = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter trims the value, so " A12 " is stored as "A12", and a blank or Nothing input
    ''' becomes an empty string that ValidateRecord then rejects. The attributes drive UI
    ''' validation, while SaveRecord relies on ValidateRecord.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.PpoNumber)>
    <StringLength(20)>
    <Required(ErrorMessage:="Number is required")>
    <DisplayName("Number")>
    Public Property PpoNumber As String
        Get
            ' The cast assumes the column is never DBNull. Rows created through AddNew start with
            ' an empty string from the column default.
            Return CType(mDataRow.Item(FieldNames.PpoNumber), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.PpoNumber) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Must be unique among rows: ValidateRecordUsingDatabase and FetchListTestUnique both test it,
    ''' and OpenRecordByPackagingPurchaseOrderCode relies on it to find a single row.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingPurchaseOrderCode)>
    <StringLength(20)>
    <Required(ErrorMessage:="Packaging Purchase Order Code is required")>
    <DisplayName("Packaging Purchase Order Code")>
    Public Property PackagingPurchaseOrderCode As String
        Get
            Return CType(mDataRow.Item(FieldNames.PackagingPurchaseOrderCode), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.PackagingPurchaseOrderCode) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Optional. ValidateRecord does not check it, so an empty description saves, and list views
    ''' sorted by it place such rows first.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingPurchaseOrderDescription)>
    <StringLength(50)>
    <DisplayName("Packaging Purchase Order Description")>
    Public Property PackagingPurchaseOrderDescription As String
        Get
            Return CType(mDataRow.Item(FieldNames.PackagingPurchaseOrderDescription), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.PackagingPurchaseOrderDescription) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Required by ValidateRecord. GetPONumber reads this column back for a given order id.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.PurchaseOrderNumber)>
    <StringLength(20)>
    <Required(ErrorMessage:="Purchase Order Number is required")>
    <DisplayName("Purchase Order Number")>
    Public Property PurchaseOrderNumber As String
        Get
            Return CType(mDataRow.Item(FieldNames.PurchaseOrderNumber), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.PurchaseOrderNumber) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' A fresh row holds -1 from the column default, and the Currency property treats -1 as no
    ''' currency chosen and hands back a blank record.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.CurrencyId)>
    <Required(ErrorMessage:="Currency is required")>
    <UIHint("DDLCurrencys")>
    <DisplayName("Currency")>
    Public Property CurrencyId As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.CurrencyId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.CurrencyId) = value
        End Set
    End Property

    ''' <summary>
    ''' The first access creates a Currency that shares this object's system arguments and
    ''' transaction, so reads happen inside the same transaction. Later accesses reload only when
    ''' the ID differs. For example, CurrencyId 3 against a cached ID 0 runs OpenRecord(3), and a
    ''' second access with 3 unchanged returns the cached object without a query.
    ''' </summary>
    Public ReadOnly Property Currency As Currency
        Get
            If _currency Is Nothing Then
                _currency = New Currency(Me.mSysArgs, Me.mDbTransaction)
                _currency.AddNew()
            End If
            With _currency
                If CType(.ID, Integer) <> CurrencyId Then
                    If CurrencyId = -1 Then
                        .AddNew()
                    Else
                        Dim rtn As IMethodResult = .OpenRecord(CurrencyId)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next access starts over.
                            ' The message still reads ClassNameAsWords from the object held by the
                            ' With block.
                            _currency = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _currency
        End Get
    End Property

    ''' <summary>
    ''' Stored as a decimal, with 0 from the column default. It is sent as DbType.Decimal on insert
    ''' and update.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.ExchangeRate)>
    <StringLength(12)>
    <DisplayName("Exchange Rate")>
    Public Property ExchangeRate As Decimal
        Get
            Return CType(mDataRow.Item(FieldNames.ExchangeRate), Decimal)
        End Get
        Set(ByVal value As Decimal)
            mDataRow.Item(FieldNames.ExchangeRate) = value
        End Set
    End Property

    ''' <summary>
    ''' Optional and trimmed like the other text columns. ValidateRecord does not check it.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceNumber)>
    <StringLength(20)>
    <DisplayName("Invoice Number")>
    Public Property InvoiceNumber As String
        Get
            Return CType(mDataRow.Item(FieldNames.InvoiceNumber), String)
        End Get
        Set(ByVal value As String)
            mDataRow.Item(FieldNames.InvoiceNumber) = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Constants.EmptyDateValue. FilterArguments.InvoiceDateRangeSet and the
    ''' ByInvoiceDate list and count methods filter on it.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.InvoiceDate)>
    <RadListFilter(True)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Invoice Date")>
    Public Property InvoiceDate As Date
        Get
            Return CType(mDataRow.Item(FieldNames.InvoiceDate), Date)
        End Get
        Set(ByVal value As Date)
            mDataRow.Item(FieldNames.InvoiceDate) = value
        End Set
    End Property

    ''' <summary>
    ''' DeletedDate drives the soft delete: a value other than Constants.EmptyDateValue marks the
    ''' record as deleted, and ReActivateRecord restores it by writing EmptyDateValue back.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.DeletedDate)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Deleted Date")>
    Public Property DeletedDate As Date
        Get
            Return CType(mDataRow.Item(FieldNames.DeletedDate), Date)
        End Get
        Set(ByVal value As Date)
            ' For a Date, Nothing means Date.MinValue. That value is normalised to EmptyDateValue
            ' so the record reads as active rather than as deleted on that date.
            If value = Nothing Then value = Constants.EmptyDateValue
            ' RecordIsDeleted is recomputed on every assignment, so setting any real date flags
            ' the record as deleted even before it is saved.
            RecordIsDeleted = value <> Constants.EmptyDateValue
            mDataRow.Item(FieldNames.DeletedDate) = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.CreatedDateTime)>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    <DisplayName("Created Date Time")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' AddNew stamps the local Now, but the INSERT and UPDATE statements do not send this
            ' column, so the stored value is whatever the database assigns. A DBNull reads as
            ' Nothing, which is Date.MinValue.
            If IsDBNull(mDataRow.Item(FieldNames.CreatedDateTime)) Then Return Nothing Else Return CType(mDataRow.Item(FieldNames.CreatedDateTime), Date)
        End Get
    End Property

    <RadPropertyKey(TABLE_NAME, FieldNames.ConcurTimeStamp)>
    <UIHint("HiddenInput")>
    <DisplayName("Concur Time Stamp")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            ' After every successful save, SaveRecord copies the value that the database returns
            ' into this column. On an update, SaveRecordDbCommandCreateAddParameters sends it back
            ' as the match value for the WHERE clause.
            If IsDBNull(mDataRow.Item(FieldNames.ConcurTimeStamp)) Then Return Nothing Else Return CType(mDataRow.Item(FieldNames.ConcurTimeStamp), Byte())
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item(FieldNames.ConcurTimeStamp) = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 in a fresh row, and ValidateRecord rejects 0, so a supplier must be chosen
    ''' before the record can be saved.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialSupplierId)>
    <Required(ErrorMessage:="Packaging Material Supplier is required")>
    <UIHint("DDLPackagingMaterialSuppliers")>
    <RadListFilter(True)>
    <DisplayName("Packaging Material Supplier")>
    Public Property PackagingMaterialSupplierId As Integer
        Get
            Return CType(mDataRow.Item(FieldNames.PackagingMaterialSupplierId), Integer)
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item(FieldNames.PackagingMaterialSupplierId) = value
        End Set
    End Property

    ''' <summary>
    ''' Works like Currency: it is cached, reopened when PackagingMaterialSupplierId changes, turned
    ''' into a blank record for -1, and cleared and thrown on a failed open.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSupplier As PackagingMaterialSupplier
        Get
            If _packagingMaterialSupplier Is Nothing Then
                _packagingMaterialSupplier = New PackagingMaterialSupplier(Me.mSysArgs, Me.mDbTransaction)
                _packagingMaterialSupplier.AddNew()
            End If
            With _packagingMaterialSupplier
                If CType(.ID, Integer) <> PackagingMaterialSupplierId Then
                    If PackagingMaterialSupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim rtn As IMethodResult = .OpenRecord(PackagingMaterialSupplierId)
                        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterialSupplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & rtn.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterialSupplier
        End Get
    End Property

    ''' <summary>
    ''' Defaults to False. It is sent as DbType.Boolean and exposed through FilterArguments.Exported
    ''' for filtering.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, FieldNames.Exported)>
    <UIHint("CheckBox")>
    <DisplayName("Exported")>
    Public Property Exported As Boolean
        Get
            Return CType(mDataRow.Item(FieldNames.Exported), Boolean)
        End Get
        Set(ByVal value As Boolean)
            mDataRow.Item(FieldNames.Exported) = value
        End Set
    End Property

    'Child Tables Code.
    Public ReadOnly Property PackagingMaterialReceipts As List(Of PackagingMaterialReceipt)
        Get
            ' Each access builds a new child object and runs a new query; nothing is cached. This
            ' order's CreatedDateTime is passed where the child lookup takes its deleted-date
            ' argument.
            Dim bll As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
            Return bll.ListAsPackagingMaterialReceiptsByPackagingPurchaseOrderId(ID, CreatedDateTime)
        End Get
    End Property

    'Child Tables Code.
    Public ReadOnly Property PackagingPurchaseOrdersToPackagingMaterials As List(Of PackagingPurchaseOrdersToPackagingMaterial)
        Get
            ' Same pattern as PackagingMaterialReceipts, over the link rows between this order and
            ' packaging materials.
            Dim bll As New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
            Return bll.ListAsPackagingPurchaseOrdersToPackagingMaterialsByPackagingPurchaseOrderId(ID, CreatedDateTime)
        End Get
    End Property

    'Child Tables Code.
    Public ReadOnly Property TransPackagingMaterialInventorys As List(Of TransPackagingMaterialInventory)
        Get
            ' Same pattern again, over the inventory transactions tied to this order.
            Dim bll As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
            Return bll.ListAsTransPackagingMaterialInventorysByPackagingPurchaseOrderId(ID, CreatedDateTime)
        End Get
    End Property

    ''' <summary>
    ''' Resets state before creating the row: OldId 0 means no stored row is targeted yet, and
    ''' RecordIsDeleted is cleared. DeletedDate is set to EmptyDateValue so the new record starts
    ''' active.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow.Item(FieldNames.CreatedDateTime) = Now
        mDataRow.Item(FieldNames.DeletedDate) = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Keeps every field value but zeroes the key and marks the record new, so the next save
    ''' inserts a copy. The copy still carries the same PackagingPurchaseOrderCode, which
    ''' ValidateRecordUsingDatabase reports as a duplicate unless it is changed first.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow.Item(FieldNames.PackagingPurchaseOrderId) = 0
    End Sub

#End Region

#Region " Generic BLL RecordExists "

    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' DBNull answers False without a query. Any other value must convert to Integer, or CType
    ''' throws.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
            Return RecordExists(filterArgs)
        End With
    End Function

#End Region

#Region " Generic BLL InitDataRow "

    ''' <summary>
    ''' Creates a blank row from a throwaway instance, so it carries mDataTableInit's defaults, and
    ''' passes it to the base class with the column list from ToArray.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim mNewDataRow As DataRow = New PackagingPurchaseOrders(mSysArgs, mDbTransaction).mDataTable.NewRow()
        MyBase.InitDataRow(dataRow, mNewDataRow, FieldNames.ToArray)
    End Sub
#End Region

#Region " Generic BLL GetIdByCode "

    ''' <summary>
    ''' Looks up the key for a code through the base generic method, typed as Integer to match the
    ''' identity column.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

#End Region

#Region " Generic BLL GetFieldNames "

    Public Overrides Function GetFieldNames() As String()
        Return PackagingPurchaseOrders.FieldNames.ToArray
    End Function

#End Region

#Region "***** Generic BLL OpenRecord *****"

    ''' <summary>
    ''' A value that converts to 0, including Nothing, produces a Warning without a query. DBNull or
    ''' non-numeric text makes CType throw. Numeric text such as "12" converts and opens record 12.
    ''' </summary>
    Public Overrides Function OpenRecord(value As Object) As IMethodResult
        If CType(value, Integer) = Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to open record where Id has not been specified.")
        End If

        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id = CType(value, Integer)
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " Generic BLL UniqueIndex GetIdByUniqueIndex "

    ''' <summary>
    ''' Because the code is kept unique, this filter is expected to match at most one row.
    ''' </summary>
    Public Function OpenRecordByPackagingPurchaseOrderCode(packagingPurchaseOrderCode As String) As IMethodResult
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackagingPurchaseOrderCode = packagingPurchaseOrderCode
            Return OpenRecordByFilterArguments(filterArgs)
        End With
    End Function

#End Region

#Region " Generic BLL UniqueIndex RecordExists "

    ''' <summary>
    ''' Tests the code column alone, without excluding this record, unlike the uniqueness check in
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Public Function RecordExistsForPackagingPurchaseOrderCode(packagingPurchaseOrderCode As String) As Boolean
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .PackagingPurchaseOrderCode = packagingPurchaseOrderCode
            Return RecordExists(filterArgs)
        End With
    End Function

#End Region

#Region " Generic BLL SaveRecord "

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' On the SQL path the order is: validate in memory, run the database checks, skip the write if
    ''' nothing changed, execute, then sync the row. A record that is unchanged but fails
    ''' validation, such as one with a duplicate code, is still refused.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim rtn As IMethodResult = New MethodResult
        Dim ioe As IObjectEvents.zalbeRexAction
        ' The event kind is chosen before saving because mbIsNew is cleared once an insert
        ' succeeds.
        If mbIsNew Then ioe = IObjectEvents.zalbeRexAction.record_added Else ioe = IObjectEvents.zalbeRexAction.record_changed
        Select Case mSysArgs.ClientType
            ' Desktop and unit-test clients save through DalvaVanProvider. ValidateRecord and
            ' the uniqueness check below do not run on this path.
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                Dim result As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, result.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(ioe, Me.ID)
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                ' Cleared at the start so a flag left by an earlier failed attempt does not
                ' persist. It is set again only when the write touches no row.
                ReOpenRequired = False
                Dim errors As List(Of IValidateRecordResult) = Me.ValidateRecord()
                ValidateRecordUsingDatabase(errors)

                ' Any validation error returns the whole error list, and nothing is written.
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                Else
                    ' Returns Success without a database call and without broadcasting, so a save
                    ' with no changes raises no event.
                    If Not Me.HasChanges Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Try
                        Dim myDbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                        ' The row count comes from the INSERT or UPDATE. The UPDATE also matches
                        ' on the timestamp, so if another user saved after this row was loaded, 0
                        ' rows are affected and the result is ConcurrencyViolation.
                        If Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand) = 0 Then
                            'We could have a concurrency violation.  Can we find the record which is
                            'causing the violation?
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyViolation)
                        Else
                            ' On an insert, the ReturnId output carries SCOPE_IDENTITY from the
                            ' batch. On an update the key is already in the row.
                            If mbIsNew Then mDataRow.Item(FieldNames.PackagingPurchaseOrderId) = CType(mDb.GetParameterValue(myDbCommand, "ReturnId"), Integer)
                            ' Stores the new timestamp so that the next update of this instance
                            ' matches the stored row.
                            If FieldNames.ConcurTimeStamp.Length > 0 Then mDataRow.Item(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myDbCommand, "ConcurTimeStamp")
                            ' The audit runs while the row still holds its pending changes, before
                            ' AcceptChanges.
                            SaveRecordAudit(ioe)
                        End If

                        ' Marks the current values as original, so the row holds no pending
                        ' changes after the save.
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then Broadcast(ioe, Me.ID)
                        ' OldId now follows the saved key, so later updates and IsTimeStampCurrent
                        ' target this row.
                        Me.OldId = Me.ID
                        mbIsNew = False
                        rtn.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' An exception leaves mbIsNew and OldId unchanged, so a retry repeats the
                        ' same insert or update.
                        rtn = New MethodResult("Error Saving Packaging Purchase Orders", ex)
                    End Try
                End If
                Return rtn
        End Select
    End Function

#End Region

#Region " Generic BLL SaveCheckedListData "

    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                Dim rtn As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, rtn.ErrorMessage) Then
                    rtn.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtn.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return rtn

            Case Else
                Dim nParentId As Integer = CType(parentId, Integer)
                Dim checkFilterArgs As New PackagingPurchaseOrders.FilterArguments
                With checkFilterArgs
                    Dim i As Integer
                    Dim val As Integer
                    For i = 0 To checkedValues.Length - 1
                        val = CType(checkedValues(i), Integer)
                        .ClearFilterParameters()
                        If Not RecordExists(checkFilterArgs) Then
                            'The child does not exist for the parent.  We need to create it.
                            AddNew()
                            Dim rtn As IMethodResult = SaveRecord(False)
                            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn
                        End If
                    Next
                    ' Each unchecked value is looked up by key. Existing ones are removed through
                    ' DeleteRecordsByFilterArguments with events off and warnings ignored, and the
                    ' first failure is returned at once.
                    For i = 0 To unCheckedValues.Length - 1
                        val = CType(unCheckedValues(i), Integer)
                        .ClearFilterParameters()
                        .Id = val
                        If RecordExists(checkFilterArgs) Then
                            'Unchecked value exists in the Database as a sub record.  Delete it.
                            EnforceDelete = True
                            Dim rtn As IMethodResult = Me.DeleteRecordsByFilterArguments(checkFilterArgs, False, True)
                            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

#End Region

#Region " Generic SaveRecordDbCommandCreate "
    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges()
        End Get
    End Property

    ''' <summary>
    ''' The SQL text is chosen from mbIsNew while the parameter directions follow bIsInsert.
    ''' SaveRecord passes mbIsNew, so both agree.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, bIsInsert As Boolean) As DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then myDbCommand = CreateInsertDbCommand(myDb) Else myDbCommand = CreateUpdateDbCommand(myDb)
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

#End Region

#Region " Generic BLL CreateInsertDbCommand "

    ''' <summary>
    ''' Lists 11 columns. The key, CreatedDateTime and ConcurTimeStamp are left to the database. The
    ''' second statement of the batch reads the new identity and its timestamp into the ReturnId and
    ''' ConcurTimeStamp output parameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder
        strSQL.Append("INSERT INTO [dbo].[PackagingPurchaseOrders](")
        strSQL.Append("PPONumber")
        strSQL.Append(", PackagingPurchaseOrderCode")
        strSQL.Append(", PackagingPurchaseOrderDescription")
        strSQL.Append(", PurchaseOrderNumber")
        strSQL.Append(", CurrencyId")
        strSQL.Append(", ExchangeRate")
        strSQL.Append(", InvoiceNumber")
        strSQL.Append(", InvoiceDate")
        strSQL.Append(", DeletedDate")
        strSQL.Append(", PackagingMaterialSupplierId")
        strSQL.Append(", Exported")
        strSQL.Append(") VALUES(")
        strSQL.Append(" @PPONumber")
        strSQL.Append(", @PackagingPurchaseOrderCode")
        strSQL.Append(", @PackagingPurchaseOrderDescription")
        strSQL.Append(", @PurchaseOrderNumber")
        strSQL.Append(", @CurrencyId")
        strSQL.Append(", @ExchangeRate")
        strSQL.Append(", @InvoiceNumber")
        strSQL.Append(", @InvoiceDate")
        strSQL.Append(", @DeletedDate")
        strSQL.Append(", @PackagingMaterialSupplierId")
        strSQL.Append(", @Exported")
        strSQL.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingPurchaseOrders] WHERE PackagingPurchaseOrderId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(strSQL.ToString)
    End Function

#End Region

#Region " Generic BLL CreateUpdateDbCommand "

    ''' <summary>
    ''' The SET list comes from SaveRecordUpdateSQLGet. The WHERE clause uses OldId, the key as
    ''' loaded, plus the loaded timestamp. For example, if record 42 was loaded with timestamp T1
    ''' and another save moved it to T2, nothing matches and SaveRecord reports a concurrency
    ''' violation.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(myDb As Database) As DbCommand
        Dim strSQL As New StringBuilder
        strSQL.Append("UPDATE [dbo].[PackagingPurchaseOrders] SET ")
        strSQL.Append(SaveRecordUpdateSQLGet)
        strSQL.Append(" WHERE PackagingPurchaseOrderId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' This SELECT runs even when the UPDATE matched nothing. SaveRecord reads the outputs only
        ' when the row count is non-zero.
        strSQL.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingPurchaseOrders] WHERE PackagingPurchaseOrderId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(strSQL.ToString)
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

#End Region

#Region " Generic BLL SaveRecordDbCommandCreateAddParameters "

    ''' <summary>
    ''' Parameter names equal the column constants so they match the @ placeholders of both
    ''' statements. WhereId is added separately by CreateUpdateDbCommand.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, myDbCommand As DbCommand, bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, FieldNames.PpoNumber, DbType.String, PpoNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.PackagingPurchaseOrderCode, DbType.String, PackagingPurchaseOrderCode)
        myDb.AddInParameter(myDbCommand, FieldNames.PackagingPurchaseOrderDescription, DbType.String, PackagingPurchaseOrderDescription)
        myDb.AddInParameter(myDbCommand, FieldNames.PurchaseOrderNumber, DbType.String, PurchaseOrderNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.CurrencyId, DbType.Int32, CurrencyId)
        myDb.AddInParameter(myDbCommand, FieldNames.ExchangeRate, DbType.Decimal, ExchangeRate)
        myDb.AddInParameter(myDbCommand, FieldNames.InvoiceNumber, DbType.String, InvoiceNumber)
        myDb.AddInParameter(myDbCommand, FieldNames.InvoiceDate, DbType.DateTime, InvoiceDate)
        myDb.AddInParameter(myDbCommand, FieldNames.DeletedDate, DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, FieldNames.PackagingMaterialSupplierId, DbType.Int32, PackagingMaterialSupplierId)
        myDb.AddInParameter(myDbCommand, FieldNames.Exported, DbType.Boolean, Exported)
        ' ConcurTimeStamp is added through SqlClient so its direction can be set, so the command
        ' must be a SqlCommand or the cast throws.
        Dim p As System.Data.SqlClient.SqlParameter = CType(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", System.Data.SqlDbType.Binary, 14)
        ' On insert the parameter is output only, and a cloned record's old timestamp is not sent.
        ' On update it is InputOutput: the current value feeds the WHERE clause and the new value
        ' comes back.
        If bIsInsert Then p.Direction = ParameterDirection.Output Else p.Direction = ParameterDirection.InputOutput : p.Value = ConcurTimeStamp
        ' Receives SCOPE_IDENTITY on insert and the unchanged WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub
#End Region

#Region " Generic BLL ValidateRecord "

    ''' <summary>
    ''' Checks only values in memory. Integer fields compare to Nothing, which is 0, so a CurrencyId
    ''' or supplier id of 0 is rejected. Text fields that were trimmed to empty fail their checks.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of IValidateRecordResult)
        'With errors are returned to user.
        'Without errors Trusted Code like SaveAsRecord don't break rules.
        Dim errors As New Generic.List(Of IValidateRecordResult)
        If String.IsNullOrEmpty(Me.PpoNumber) Then errors.Add(New ValidateRecordResult(FieldNames.PpoNumber, "Number must be specified."))
        If String.IsNullOrEmpty(Me.PackagingPurchaseOrderCode) Then errors.Add(New ValidateRecordResult(FieldNames.PackagingPurchaseOrderCode, "Packaging Purchase Order Code must be specified."))
        If String.IsNullOrEmpty(Me.PurchaseOrderNumber) Then errors.Add(New ValidateRecordResult(FieldNames.PurchaseOrderNumber, "Purchase Order Number must be specified."))
        If Me.CurrencyId = Nothing Then errors.Add(New ValidateRecordResult(FieldNames.CurrencyId, "Currency must be specified."))
        If Me.PackagingMaterialSupplierId = Nothing Then errors.Add(New ValidateRecordResult(FieldNames.PackagingMaterialSupplierId, "Packaging Material Supplier must be specified."))
        Return errors
    End Function

#End Region

#Region " Generic BLL ValidateRecordUsingDatabase (aka FetchListTestUnique) "

    ''' <summary>
    ''' Counts other rows with the same code, excluding this row by Id "&lt;&gt;" ID. For example,
    ''' saving id 5 with code "A1" while id 9 already holds "A1" gives a count of 1 and an error. A
    ''' new record has ID 0, so no stored row is excluded.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .PackagingPurchaseOrderCode = Me.PackagingPurchaseOrderCode
            .Id("<>") = Me.ID
            If RecordCount(filterArgs) > 0 Then errors.Add(New ValidateRecordResult(FieldNames.PackagingPurchaseOrderCode, "A record with this Packaging Purchase Order Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
        End With

        ' The timestamp check runs even when the code check has already failed, so both errors can
        ' be returned together.
        If Not IsTimeStampCurrent() Then errors.Add(New ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
    End Sub

#End Region

#Region " Generic BLL IsTimeStampCurrent "

    ''' <summary>
    ''' Matches on OldId, not ID, because the stored row is identified by the key it was loaded
    ''' with. The base overload does the comparison.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        Dim mFilterArgs As New PackagingPurchaseOrders.FilterArguments
        With mFilterArgs
            .ClearFilterParameters()
            .Id = CType(Me.OldId, Integer)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
        Return IsTimeStampCurrent(mFilterArgs)

    End Function

#End Region

#Region "***** Generic BLL DeleteRecord *****"

    ''' <summary>
    ''' value.Equals(0) matches only a boxed Integer 0. On the SQL path the record is opened, its
    ''' children are checked, the delete command runs, and an audit entry is written. Broadcasting
    ''' is optional.
    ''' </summary>
    Public Overrides Function DeleteRecord(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Warning, "Unable to delete " & ClassNameAsWords & " & record where PackagingPurchaseOrderId has not been specified.")
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                Dim rtn As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, rtn.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.record_deleted, value)
                    rtn.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtn.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return rtn

            Case Else
                Try
                    Dim rtn As IMethodResult = OpenRecord(value)
                    ' When the record opens, its DeletedDate is before the server date, and
                    ' EnforceDelete is off, the call reports Success and changes nothing.
                    If rtn.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn
                    ' DeleteRecordOK is always called with ignoreWarnings True here, whatever the
                    ' caller passed. Only its errors stop the delete.
                    rtn = DeleteRecordOK(value, True)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn
                    rtn = DeleteChildren(CType(value, Integer), broadCastEvents, ignoreWarnings)
                    If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Return rtn

                    Dim filterArgs As New PackagingPurchaseOrders.FilterArguments()
                    With filterArgs
                        .ClearFilterParameters()
                        .Id = value
                        ' The statement is built by CreateDeleteDbCommand from a key-only filter.
                        ' Its affected-row count is not checked.
                        Using myDbCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                        End Using
                    End With
                    Me.RecordIsDeleted = True
                    DeleteRecordAudit()
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.record_deleted, value)

                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Catch ex As Exception
                    ' SQL Server raises error 547 when a statement conflicts with a constraint
                    ' such as a foreign key. It gets a friendlier message from CoreApplication.
                    If TypeOf ex Is System.Data.SqlClient.SqlException AndAlso CType(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                        Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                    Else
                        Return New MethodResult("Error Deleting '" & ClassNameToText & "' Record: " & ex.Message, ex)
                    End If
                End Try

        End Select

    End Function

#End Region

#Region "***** Generic BLL DeleteRecordOK *****"

    ''' <summary>
    ''' rtn starts as a Warning, so any error text collected below is returned with Warning status.
    ''' Each child count uses Now as its deleted-date argument.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim rtn As New MethodResult(IMethodResult.MethodResultStatus.Warning)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                ' Desktop and unit-test clients get the answer from DalvaVanProvider, and a
                ' refusal comes back as Warning, not Failed.
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, rtn.ErrorMessage, rtn.WarningMessage, ignoreWarnings) Then
                    rtn.Result = IMethodResult.MethodResultStatus.Success
                Else
                    rtn.Result = IMethodResult.MethodResultStatus.Warning
                End If
                Return rtn

            Case Else
                Dim className As String = ClassNameAsWords
                'These children should not be allowed to be deleted until all dependant records have been removed.
                Dim bllPackagingMaterialReceipt As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
                Dim cntPackagingMaterialReceipt As Integer = bllPackagingMaterialReceipt.RecordCountByPackagingPurchaseOrderId(value, Now)
                ' Each blocking child table adds a line ending in CR LF. For example, 2 receipts
                ' give "Packaging Purchase Orders is currently assigned to 2 … record(s), cannot
                ' delete".
                If cntPackagingMaterialReceipt > 0 Then rtn.ErrorMessage &= className & " is currently assigned to " & cntPackagingMaterialReceipt & " " & bllPackagingMaterialReceipt.ClassNameAsWords & " record(s), cannot delete" & Chr(13) & Chr(10)
                Dim bllPackagingPurchaseOrdersToPackagingMaterial As New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
                Dim cntPackagingPurchaseOrdersToPackagingMaterial As Integer = bllPackagingPurchaseOrdersToPackagingMaterial.RecordCountByPackagingPurchaseOrderId(value, Now)
                If cntPackagingPurchaseOrdersToPackagingMaterial > 0 Then rtn.ErrorMessage &= className & " is currently assigned to " & cntPackagingPurchaseOrdersToPackagingMaterial & " " & bllPackagingPurchaseOrdersToPackagingMaterial.ClassNameAsWords & " record(s), cannot delete" & Chr(13) & Chr(10)
                Dim bllTransPackagingMaterialInventory As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
                Dim cntTransPackagingMaterialInventory As Integer = bllTransPackagingMaterialInventory.RecordCountByPackagingPurchaseOrderId(value, Now)
                If cntTransPackagingMaterialInventory > 0 Then rtn.ErrorMessage &= className & " is currently assigned to " & cntTransPackagingMaterialInventory & " " & bllTransPackagingMaterialInventory.ClassNameAsWords & " record(s), cannot delete" & Chr(13) & Chr(10)

                ' With no blocking children, ignoreWarnings returns a new Success result.
                ' Otherwise rtn is turned into Success unless it already holds a warning.
                If Len(rtn.ErrorMessage) > 0 Then
                    Return rtn
                Else
                    'Allows Trusted Code to Ignore Warnings and goto Delete Record anyway.
                    If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    'This warning is only raised by trusted code.
                    If Len(rtn.WarningMessage) > 0 Then Return rtn
                    rtn.Result = IMethodResult.MethodResultStatus.Success
                    Return rtn
                End If

        End Select

    End Function

#End Region

#Region " Generic BLL DeleteRecordsByIds "

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built from mSysArgs only, without this object's mDbTransaction.
        Return DeleteRecordsByIds(New PackagingPurchaseOrders(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

#End Region

#Region " Generic BLL DeleteAllRecords "

    ''' <summary>
    ''' Uses a new filter that holds only the constructor's default condition. Events are not
    ''' broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

#End Region

#Region " Generic BLL DeleteChildren "

    ''' <summary>
    ''' No children are deleted here. DeleteRecordOK blocks the parent instead while receipts,
    ''' material links or inventory transactions still point at it.
    ''' </summary>
    Protected Overrides Function DeleteChildren(value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packaging Purchase Orders", ex)
        End Try
    End Function

#End Region

#Region " Generic BLL GetDeleteFilterArguments "

    ''' <summary>
    ''' ClearFilterParameters is called only when EnforceDelete is set. Otherwise the constructor's
    ''' defaults stay under the caller's column condition.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PackagingPurchaseOrders.FilterArguments
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments()
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

#End Region

#Region " Generic BLL DeleteRecordsByXX "

    ''' <summary>
    ''' Deletes every row matching one column, for example all orders with CurrencyId 3, using the
    ''' filter defaults chosen by GetDeleteFilterArguments.
    ''' </summary>
    Public Function DeleteRecordsByCurrencyId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackagingPurchaseOrders.FilterArguments = GetDeleteFilterArguments()
        filterArgs.CurrencyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Matches InvoiceDate with the default "=" operator, so only rows with exactly that date and
    ''' time are selected.
    ''' </summary>
    Public Function DeleteRecordsByInvoiceDate(value As Date, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackagingPurchaseOrders.FilterArguments = GetDeleteFilterArguments()
        filterArgs.InvoiceDate = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern keyed on the supplier column.
    ''' </summary>
    Public Function DeleteRecordsByPackagingMaterialSupplierId(value As Integer, bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PackagingPurchaseOrders.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialSupplierId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

#End Region

#Region " Generic BLL ReActivateRecord and ReActivateChildRecords "

    ''' <summary>
    ''' Opens and saves through a separate instance that shares this transaction. A failed open or
    ''' save throws InvalidOperationException before any child is touched. The save runs the full
    ''' validation, so it fails if another active row has taken the code.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub
        Dim pObj As New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
        Dim rtn As IMethodResult = pObj.OpenRecord(value)
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(rtn.ErrorMessage)
        ' One minute is taken off the parent's deleted time before it is passed on. For example, a
        ' parent deleted at 10:30 passes 10:29 as the deleted-date argument of each child lookup.
        Dim originalDeletedDate As Date = pObj.DeletedDate.AddMinutes(-1)
        pObj.DeletedDate = Constants.EmptyDateValue
        rtn = pObj.SaveRecord()
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(rtn.ErrorMessage)
        ReActivateChildRecords(value, originalDeletedDate)
    End Sub

    ''' <summary>
    ''' Lists receipts, then material links, then inventory transactions for the parent, passing
    ''' originalDeletedDate to each lookup. Every listed child's own ReActivateRecord is then called
    ''' by its ID.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        'Child Tables Code.
        Dim bllPackagingMaterialReceipt As New PackagingMaterialReceipt(mSysArgs, mDbTransaction)
        Dim obList As List(Of PackagingMaterialReceipt) = bllPackagingMaterialReceipt.ListAsPackagingMaterialReceiptsByPackagingPurchaseOrderId(value, originalDeletedDate)
        For Each rec As PackagingMaterialReceipt In obList
            rec.ReActivateRecord(rec.ID)
        Next
        'Child Tables Code.
        Dim bllPackagingPurchaseOrdersToPackagingMaterial As New PackagingPurchaseOrdersToPackagingMaterial(mSysArgs, mDbTransaction)
        Dim obList2 As List(Of PackagingPurchaseOrdersToPackagingMaterial) = bllPackagingPurchaseOrdersToPackagingMaterial.ListAsPackagingPurchaseOrdersToPackagingMaterialsByPackagingPurchaseOrderId(value, originalDeletedDate)
        For Each rec As PackagingPurchaseOrdersToPackagingMaterial In obList2
            rec.ReActivateRecord(rec.ID)
        Next
        'Child Tables Code.
        Dim bllTransPackagingMaterialInventory As New TransPackagingMaterialInventory(mSysArgs, mDbTransaction)
        Dim obList3 As List(Of TransPackagingMaterialInventory) = bllTransPackagingMaterialInventory.ListAsTransPackagingMaterialInventorysByPackagingPurchaseOrderId(value, originalDeletedDate)
        For Each rec As TransPackagingMaterialInventory In obList3
            rec.ReActivateRecord(rec.ID)
        Next
    End Sub

#End Region

#Region " Generic BLL ListAs and ListByXX "

    'Custom Code
    'Should be AsQueryable.  Easier to place into Charts.
    Public Function PackagingPurchaseOrderss() As IQueryable(Of PackagingPurchaseOrders)
        ' The query runs at once, and the IQueryable wraps an in-memory array, so LINQ applied to
        ' it runs in memory rather than in SQL.
        Return PackagingPurchaseOrderss(New PackagingPurchaseOrders.FilterArguments)
    End Function

    ''' <summary>
    ''' Reads the full OpenRecordSelect column set and wraps each row in its own instance through
    ''' OpenRecordByDataRow. All instances share this transaction. This method has no client-type
    ''' branch.
    ''' </summary>
    Private Function PackagingPurchaseOrderss(filterArgs As IFilterArguments) As IQueryable(Of PackagingPurchaseOrders)
        Dim mRecords As New List(Of PackagingPurchaseOrders)
        Dim strSQL As String = PackagingPurchaseOrders.FieldNames.OpenRecordSelect
        Dim strFilter As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strFilter)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            Dim pObj As New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
            pObj.OpenRecordByDataRow(dr)
            mRecords.Add(pObj)
        Next
        Return mRecords.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PackagingPurchaseOrders.FilterArguments)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported on the SQL path; any other value throws
    ''' NotImplementedException. Grouping is always empty.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else
                Dim listSql As String
                Dim listSqlOrderBy As String
                Dim listSqlGroupBy As String

                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        listSql = LIST_SQL
                        listSqlOrderBy = LIST_SQL_ORDER_BY
                        listSqlGroupBy = ""

                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The filter conditions become WHERE text, which Data.CreateCommand combines with
                ' LIST_SQL and the ORDER BY.
                Dim strSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)

                Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, listSql, strSQLWhere, listSqlOrderBy, listSqlGroupBy)
                    Return Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
                End Using
        End Select
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PackagingPurchaseOrders.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns ID, Number and Code columns for combo controls. The base overload receives the SQL
    ''' pieces separately.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim strSQL As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                strSQL = "SELECT  [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderId As [ID], [dbo].[PackagingPurchaseOrders].PPONumber AS [Number], [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderCode AS [Packaging Purchase Order Code] FROM [dbo].[PackagingPurchaseOrders]"
                ' The final ORDER BY sorts by PPONumber, then by code, both ascending.
                strOrderBy = " ORDER BY [dbo].[PackagingPurchaseOrders].PPONumber ASC, [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderCode ASC"

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select
        Dim strSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSQL, strSQLWhere, strOrderBy, strGroupBy)
    End Function

    ''' <summary>
    ''' The in-memory counterpart of the code check in ValidateRecordUsingDatabase. It tests a row
    ''' against the other rows of a loaded DataTable, after GetMappedFieldNames translates the
    ''' column list.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames() As String = {FieldNames.PackagingPurchaseOrderCode}
        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A Nothing filter is replaced by a new one, which carries the default deleted-date condition.
    ''' The INNER JOINs drop any order whose CurrencyId or supplier id has no matching row, so an
    ''' order still holding CurrencyId -1 never appears.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New PackagingPurchaseOrders.FilterArguments()

        Dim strSQL As String
        Dim strGroupBy As String

        Select Case filterArgs.OptionalStringArgument
            Case ""
                strSQL = "SELECT [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderId AS [ID], [dbo].[PackagingPurchaseOrders].PPONumber AS [Number], [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderCode AS [Packaging Purchase Order Code], [dbo].[PackagingPurchaseOrders].PackagingPurchaseOrderDescription AS [Packaging Purchase Order Description], [dbo].[PackagingPurchaseOrders].PurchaseOrderNumber AS [Purchase Order Number], dbo.Currency.CurrencyId, dbo.Currency.CurrencyDescription AS [Currency], [dbo].[PackagingPurchaseOrders].ExchangeRate AS [Exchange Rate], [dbo].[PackagingPurchaseOrders].InvoiceNumber AS [Invoice Number], [dbo].[PackagingPurchaseOrders].InvoiceDate AS [Invoice Date], [dbo].[PackagingPurchaseOrders].DeletedDate AS [Deleted Date], [dbo].[PackagingPurchaseOrders].ConcurTimeStamp AS [Concur Time Stamp], dbo.PackagingMaterialSupplier.PackagingMaterialSupplierId, dbo.PackagingMaterialSupplier.PackagingMaterialSupplierDescription AS [Packaging Material Supplier], [dbo].[PackagingPurchaseOrders].Exported AS [Exported] FROM [dbo].[PackagingPurchaseOrders]  INNER JOIN dbo.Currency ON [dbo].[PackagingPurchaseOrders].[CurrencyId] = dbo.Currency.[CurrencyId] INNER JOIN dbo.PackagingMaterialSupplier ON [dbo].[PackagingPurchaseOrders].[PackagingMaterialSupplierId] = dbo.PackagingMaterialSupplier.[PackagingMaterialSupplierId]"
                strGroupBy = ""

            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim strSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, strSQL, strSQLWhere, orderBySql, strGroupBy)
    End Function

    ''' <summary>
    ''' The SQL path knows no fetch names, so every call there throws NotImplementedException naming
    ''' the requested fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)

                End Select
        End Select
    End Function

    ''' <summary>
    ''' The SQL path supports no method names: it returns False and explains why in errmsg.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName
                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & MyBase.GetType.Name
                        Return False

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same as the string overload, for operations that carry a DataSet.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.CL_DESKTOP, ISystemArguments.ClientTypeIndex.CL_UNITTEST
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Passes Nothing instead of a new FilterArguments, so the default deleted-date condition from
    ''' the FilterArguments constructor is not added.
    ''' </summary>
    Public Function ListAsPackagingPurchaseOrderss() As List(Of PackagingPurchaseOrders)
        Return ListAsPackagingPurchaseOrderss(Nothing)
    End Function

    ''' <summary>
    ''' Same loading loop as PackagingPurchaseOrderss, but it returns the List directly.
    ''' </summary>
    Private Function ListAsPackagingPurchaseOrderss(filterArgs As IFilterArguments) As List(Of PackagingPurchaseOrders)
        Dim mRecords As New List(Of PackagingPurchaseOrders)
        Dim strSQL As String = PackagingPurchaseOrders.FieldNames.OpenRecordSelect
        Dim strFilter As String = String.Empty
        Dim dt As DataTable
        Using myDbCommand As DbCommand = Data.CreateCommand(mDb, mDbTransaction, filterArgs, strSQL, strFilter)
            dt = Data.ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using
        For Each dr As DataRow In dt.Rows
            Dim pObj As New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
            pObj.OpenRecordByDataRow(dr)
            mRecords.Add(pObj)
        Next
        Return mRecords

    End Function

    ''' <summary>
    ''' The result of FetchListWithProperties is cast to DataTable, and each row becomes its own
    ''' instance through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsPackagingPurchaseOrderssWithProperties(filterArgs As IFilterArguments, propertyList As IEnumerable(Of String)) As List(Of PackagingPurchaseOrders)
        Dim mRecords As New List(Of PackagingPurchaseOrders)
        Dim dt As DataTable = CType(Me.FetchListWithProperties(filterArgs, propertyList), DataTable)
        For Each dr As DataRow In dt.Rows
            Dim pObj As New PackagingPurchaseOrders(mSysArgs, mDbTransaction)
            pObj.OpenRecordByDataRow(dr)
            mRecords.Add(pObj)
        Next
        Return mRecords

    End Function

    ''' <summary>
    ''' Each ByXX method combines a column match with DeletedDate "&gt;=" the given date. For
    ''' example, CurrencyId 3 with Now returns orders in currency 3 whose DeletedDate is at or after
    ''' now.
    ''' </summary>
    Public Function PackagingPurchaseOrderssByCurrencyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingPurchaseOrders)
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return PackagingPurchaseOrderss(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so desktop and unit-test clients still get DalvaVanProvider's
    ''' result.
    ''' </summary>
    Public Function ListAsDataTableByCurrencyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingPurchaseOrderssByCurrencyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingPurchaseOrders)
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return ListAsPackagingPurchaseOrderss(filterArgs)
    End Function

    ''' <summary>
    ''' Goes through FetchListForComboControl, so results keep its number-then-code ordering.
    ''' </summary>
    Public Function FetchListForComboControlByCurrencyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' InvoiceDate uses "=" here as well, so only rows with that exact date and time match.
    ''' </summary>
    Public Function ListAsDataTableByInvoiceDate(ByVal value As Date, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InvoiceDate = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingPurchaseOrderssByInvoiceDate(ByVal value As Date, ByVal deletedDate As Date) As List(Of PackagingPurchaseOrders)
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InvoiceDate = value
        Return ListAsPackagingPurchaseOrderss(filterArgs)
    End Function

    ''' <summary>
    ''' Applies the deleted-date bound alone, returning every order at or after it.
    ''' </summary>
    Public Function PackagingPurchaseOrderssByDeletedDate(ByVal value As Date) As IQueryable(Of PackagingPurchaseOrders)
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return PackagingPurchaseOrderss(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingPurchaseOrderssByDeletedDate(ByVal value As Date) As List(Of PackagingPurchaseOrders)
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackagingPurchaseOrderss(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Supplier version of the same pattern, returning an in-memory IQueryable.
    ''' </summary>
    Public Function PackagingPurchaseOrderssByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingPurchaseOrders)
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return PackagingPurchaseOrderss(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingPurchaseOrderssByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingPurchaseOrders)
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return ListAsPackagingPurchaseOrderss(filterArgs)
    End Function

    ''' <summary>
    ''' Supplier-filtered combo list, with the same deleted-date bound.
    ''' </summary>
    Public Function FetchListForComboControlByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Generic BLL RecordCountByXX "

    ''' <summary>
    ''' The count methods use the same filters as the matching list methods, so a count and its list
    ''' agree for the same arguments.
    ''' </summary>
    Public Function RecordCountByCurrencyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CurrencyId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByInvoiceDate(ByVal value As Date, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.InvoiceDate = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts rows whose DeletedDate is at or after the given date, with no column filter.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts orders for one supplier, with the deleted-date bound.
    ''' </summary>
    Public Function RecordCountByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return RecordCount(filterArgs)
    End Function

#End Region

    ''' <summary>
    ''' The constructors differ only in what they pass to the base class; the shared set-up happens
    ''' in NewCommon.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub

    Public Sub New(transaction As DbTransaction)
        MyBase.New(transaction)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Sets the readable class name and marks the class as keeping a DeletedDate column.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

#Region " Generic BLL OpenRecordSelect "

    ''' <summary>
    ''' Gives the base class the same SELECT that the list builders use.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return PackagingPurchaseOrders.FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " RecordData "

    ''' <summary>
    ''' The setter creates a row if none exists yet. OldId follows the incoming key, a key of 0
    ''' marks the record new, and the deleted flag is taken from DeletedDate. For example, a
    ''' dictionary carrying id 17 becomes an existing record whose next update targets 17.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            Me.OldId = Me.ID
            mbIsNew = CType(mDataRow.Item(FieldNames.PackagingPurchaseOrderId), Integer) = Nothing
            RecordIsDeleted = Me.DeletedDate <> Constants.EmptyDateValue
        End Set
    End Property

#End Region

#Region " Generic BLL mDataTableInit "

    ''' <summary>
    ''' Builds 14 columns matching FieldNames.ToArray. Text defaults to an empty string, CurrencyId
    ''' to -1, the supplier id and exchange rate to 0, and both business dates to EmptyDateValue.
    ''' CreatedDateTime has no default, so it stays DBNull until AddNew sets it.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            .Columns.Add(New DataColumn(FieldNames.PackagingPurchaseOrderId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.PpoNumber, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.PackagingPurchaseOrderCode, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.PackagingPurchaseOrderDescription, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.PurchaseOrderNumber, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.CurrencyId, GetType(Integer)) With {.DefaultValue = -1})
            .Columns.Add(New DataColumn(FieldNames.ExchangeRate, GetType(Decimal)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.InvoiceNumber, GetType(String)) With {.DefaultValue = ""})
            .Columns.Add(New DataColumn(FieldNames.InvoiceDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.DeletedDate, GetType(Date)) With {.DefaultValue = Constants.EmptyDateValue})
            .Columns.Add(New DataColumn(FieldNames.CreatedDateTime, GetType(Date)))
            .Columns.Add(New DataColumn(FieldNames.ConcurTimeStamp, GetType(Byte())) With {.DefaultValue = Nothing})
            .Columns.Add(New DataColumn(FieldNames.PackagingMaterialSupplierId, GetType(Integer)) With {.DefaultValue = 0})
            .Columns.Add(New DataColumn(FieldNames.Exported, GetType(Boolean)) With {.DefaultValue = False})
        End With
    End Sub

#End Region

#Region " CustomListAs "

    ''' <summary>
    ''' Each property records one condition as table, column, DbType, value and operator, with "="
    ''' as the default operator. Its getter reads the current value back, falling back to a type
    ''' default.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the default deleted-date condition on this table.
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, FieldNames.DeletedDate)
        End Sub

        ''' <summary>
        ''' For example, Id("&lt;&gt;") = 5 records the condition PackagingPurchaseOrderId &lt;&gt;
        ''' 5, the form ValidateRecordUsingDatabase uses to leave out the record being saved.
        ''' </summary>
        Public Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property PpoNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PpoNumber, "")
            End Get
            Set(ByVal Value As String)
                ' Text conditions are sent as DbType.AnsiString.
                SetFilter(TABLE_NAME, FieldNames.PpoNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingPurchaseOrderCode(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingPurchaseOrderCode, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderCode, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingPurchaseOrderDescription(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingPurchaseOrderDescription, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingPurchaseOrderDescription, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property PurchaseOrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PurchaseOrderNumber, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.PurchaseOrderNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property CurrencyId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CurrencyId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CurrencyId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property ExchangeRate(Optional arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.ExchangeRate, Nothing)
            End Get
            Set(ByVal Value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.ExchangeRate, DbType.Decimal, Value, arithOperator)
            End Set
        End Property

        Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.InvoiceNumber, "")
            End Get
            Set(ByVal Value As String)
                SetFilter(TABLE_NAME, FieldNames.InvoiceNumber, DbType.AnsiString, Value, arithOperator)
            End Set
        End Property

        Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.InvoiceDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.InvoiceDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from-to range on InvoiceDate through the base SetDateRange, not a single
        ''' comparison.
        ''' </summary>
        Public Sub InvoiceDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.InvoiceDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The list, count and GetPONumber methods set this with operators such as "&gt;=" and
        ''' "&gt;" to choose which soft-deleted rows to include.
        ''' </summary>
        Public Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DeletedDate, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Nothing)
            End Get
            Set(ByVal Value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, Value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent pairs this with Id to ask whether the stored row still has the loaded
        ''' timestamp.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, FieldNames.ConcurTimeStamp, Nothing)
            End Get
            Set(ByVal Value As Byte())
                SetFilter(TABLE_NAME, FieldNames.ConcurTimeStamp, DbType.Binary, Value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, Nothing)
            End Get
            Set(ByVal Value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialSupplierId, DbType.Int32, Value, arithOperator)
            End Set
        End Property

        Public Property Exported(Optional arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Exported, Nothing)
            End Get
            Set(ByVal Value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Exported, DbType.Boolean, Value, arithOperator)
            End Set
        End Property

    End Class

#End Region

    ''' <summary>
    ''' Selects only PurchaseOrderNumber for the given id, with DeletedDate strictly after Now. No
    ''' match returns Nothing from FirstOrDefault, while any exception returns String.Empty.
    ''' </summary>
    Public Function GetPONumber(packagingPurchaseOrderId As Integer) As String
        Dim filterArgs As New FilterArguments()
        filterArgs.Id("=") = packagingPurchaseOrderId
        filterArgs.DeletedDate(">") = Now
        Try
            Dim ppos As List(Of String) = (From s As DataRow In CType(Me.FetchListWithProperties(filterArgs, {FieldNames.PurchaseOrderNumber}.ToList), DataTable) Select s.NzStr(FieldNames.PurchaseOrderNumber)).ToList
            Return ppos.FirstOrDefault
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds its query on a new instance from the given sysArgs, outside this object's
    ''' transaction, and selects only the key for rows with that PPONumber. It does not exclude any
    ''' record, so an order checking its own saved number gets False. SaveRecord does not call this
    ''' check.
    ''' </summary>
    Public Function CheckPPONumberIsUnique(sysArgs As ISystemArguments, ppoNumber As String) As Boolean
        Dim query As RadQueryBuilder.RadQueryBuilder = RadQueryBuilderUtils.BuildQuery(New PackagingPurchaseOrders(sysArgs)).Select(Of PackagingPurchaseOrders)({FieldNames.PackagingPurchaseOrderId})
        Dim dummyId As Integer = New Integer()
        Dim filterArgs As New PackagingPurchaseOrders.FilterArguments()
        filterArgs.PpoNumber("=") = ppoNumber
        Dim records As List(Of Integer) = query.ExecuteToList(Of Integer)(dummyId, filterArgs, False)
        Return records.Count = 0
    End Function

End Class
