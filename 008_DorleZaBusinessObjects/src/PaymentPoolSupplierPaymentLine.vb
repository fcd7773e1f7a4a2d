' Maps one row of the PaymentPoolSupplierPaymentLine table onto a business object that keeps all
' of its state in a single DataRow, mDataRow, whose columns are laid out by mDataTableInit and
' named by the nested FieldNames class. Typed properties read and write that row, and read-only
' companion properties load the related PaymentPool, Variety, Supplier and other records by their
' foreign keys when first read. Saving validates, checks the concurrency stamp, then runs a
' parameterised INSERT or UPDATE whose output values write the new key and stamp back into the
' row. WCF and Web API clients hand saves, deletes and several list calls to
' mSysArgs.DalvaVanProvider instead of the database.
Option Explicit On

Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Torvovia.Core
Imports Torvovia.Interfaces

' Implements Serializable business classes and collections to be used in the Client
' when serialized by WCF
<DataContract>
Public Class PaymentPoolSupplierPaymentLine
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Column name returned by both FindMember and DisplayMember. It is also the column that
    ''' FilterArguments.PaymentPoolId filters on, so changing this constant changes what that filter
    ''' matches as well as what lists display.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentPoolId"
    ''' <summary>
    ''' Caption copied into ClassNameAsWords by NewCommon. It appears inside the error messages that
    ''' DeleteRecord and the related-record properties build from ClassNameAsWords.
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Pool Supplier Payment Line"
    ''' <summary>
    ''' Bracketed table name. TableName returns it, and every FilterArguments condition is keyed by
    ''' it together with the column name.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentPoolSupplierPaymentLine]"

    ''' <summary>
    ''' Cache for the PaymentPool property. It is created on first read and then reused, being
    ''' reloaded only when its ID no longer matches PaymentPoolId. The nine fields below cache the
    ''' other related records under the same rules.
    ''' </summary>
    Private _paymentPool As PaymentPool
    Private _variety As Variety
    Private _supplier As Supplier
    Private _grade As Grade
    Private _handlingUnit As HandlingUnit
    Private _product As Product
    Private _packrun As Packrun
    Private _planting As Planting
    Private _packrunPaymentType As PackrunPaymentType
    Private _palletType As PalletType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Message attached to the ConcurTimeStamp field by ValidateRecordUsingDatabase when the stamp
    ''' held in the row no longer matches the stored one.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base query for ListAsDataTable when OptionalStringArgument is empty. It returns the key and
    ''' the raw pool key under the caption [Payment Pool]; the WHERE text built from the filter is
    ''' placed between this text and LIST_SQL_ORDER_BY.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentPoolSupplierPaymentLineId, PaymentPoolId As [Payment Pool] FROM [dbo].[PaymentPoolSupplierPaymentLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentPoolId"

    ''' <summary>
    ''' Lets base-class code obtain a filter of this class's own type, so it starts with the default
    ''' DeletedDate parameter that the FilterArguments constructor adds.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentPoolSupplierPaymentLine.FilterArguments()
    End Function

    ''' <summary>
    ''' Maps a property used in a filter expression to its database column. Only ID is renamed, to
    ''' PaymentPoolSupplierPaymentLineId; each other supported name maps to the identical column
    ''' name. A member named Rate yields "Rate", while PaymentPool or UniqueDescription fall through
    ''' to Else and raise NotSupportedException, so related-object and computed properties cannot be
    ''' used in filter expressions.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PaymentPoolSupplierPaymentLineId"
            Case "PaymentPoolId"
                Return "PaymentPoolId"
            Case "VarietyId"
                Return "VarietyId"
            Case "SupplierId"
                Return "SupplierId"
            Case "GradeId"
                Return "GradeId"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "Rate"
                Return "Rate"
            Case "Quantity"
                Return "Quantity"
            Case "Total"
                Return "Total"
            Case "ProductId"
                Return "ProductId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case "PackrunId"
                Return "PackrunId"
            Case "PlantingId"
                Return "PlantingId"
            Case "PackrunPaymentTypeId"
                Return "PackrunPaymentTypeId"
            Case "Level"
                Return "Level"
            Case "PalletTypeId"
                Return "PalletTypeId"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returning False reports that this class does not take part in the generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Shares UniqueDescription, so lists and debuggers show the same text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Builds the description from PaymentPoolId alone. A line with PaymentPoolId 12 describes
    ''' itself as "12", so all lines in one pool share the same description.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            Dim sb As New StringBuilder()
            If sb.Length > 0 Then
                sb.Append(", ")
            End If
            sb.Append(PaymentPoolId.ToString())
            Return sb.ToString()
        End Get
    End Property

    ''' <summary>
    ''' FindMember and DisplayMember both return DISPLAY_FIELDNAME, so lookups and list display both
    ''' work on the pool key column.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column that SaveRecord fills from
    ''' the ReturnId output after an insert.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PaymentPoolSupplierPaymentLineId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PaymentPoolSupplierPaymentLineId"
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
    ''' Defers entirely to the base class and adds no rule of its own.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    ''' <summary>
    ''' Exposes the key as Object. A DBNull key reads as 0, the value that OpenRecord rejects and
    ''' that the RecordData setter treats as a new record. Setting Nothing or DBNull stores DBNull
    ''' instead of raising.
    ''' </summary>
    Public Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PaymentPoolSupplierPaymentLineId")) Then
                Return 0
            Else
                Return mDataRow("PaymentPoolSupplierPaymentLineId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentPoolSupplierPaymentLineId") = DBNull.Value
                Exit Property
            End If
            mDataRow("PaymentPoolSupplierPaymentLineId") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to the payment pool. The getter uses CInt on the stored value, so the column
    ''' must not hold DBNull; a fresh row starts at -1 from the mDataTableInit default. The Required
    ''' attribute and the zero check in ValidateRecord are separate checks on this value.
    ''' </summary>
    <DisplayName("Payment Pool")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "PaymentPoolId")>
    <Required(ErrorMessage:="Payment Pool is required")>
    <UIHint("DDLPaymentPools")>
    <RadListFilter(True, 0)>
    Public Property PaymentPoolId As Integer
        Get
            Return CInt(mDataRow("PaymentPoolId"))
        End Get
        Set(value As Integer)
            mDataRow("PaymentPoolId") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the related PaymentPool, loaded with this object's system arguments and transaction.
    ''' On first read a blank instance is made with AddNew. After that, whenever its ID differs from
    ''' PaymentPoolId, a key of -1 gives a blank record again and any other key is opened with
    ''' OpenRecord. If PaymentPoolId is 7 and the cache holds 3, OpenRecord(7) runs; if the cache
    ''' already holds 7, nothing is read.
    ''' </summary>
    Public ReadOnly Property PaymentPool As PaymentPool
        Get
            If _paymentPool Is Nothing Then
                _paymentPool = New PaymentPool(mSysArgs, mDbTransaction)
                _paymentPool.AddNew()
            End If
            With _paymentPool
                ' The comparison runs on every read, so changing PaymentPoolId after an earlier
                ' read makes the next read load the new pool instead of returning the previous
                ' one.
                If CInt(.ID) <> PaymentPoolId Then
                    ' -1 is the mDataTableInit default for an unset key. It yields a blank pool
                    ' without a database read.
                    If PaymentPoolId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PaymentPoolId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the failed instance is not
                            ' reused and the next read starts over. .ClassNameAsWords is still
                            ' readable because the With block holds its own reference to the
                            ' object.
                            _paymentPool = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPool
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to Variety, stored the same way as PaymentPoolId: read with CInt, defaulted to
    ''' -1 and rejected by ValidateRecord when 0.
    ''' </summary>
    <DisplayName("Variety")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "VarietyId")>
    <Required(ErrorMessage:="Variety is required")>
    <UIHint("DDLVarietys")>
    <RadListFilter(True, 0)>
    Public Property VarietyId As Integer
        Get
            Return CInt(mDataRow("VarietyId"))
        End Get
        Set(value As Integer)
            mDataRow("VarietyId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the Variety for VarietyId when first read, under the same cache, -1 and failure rules
    ''' as PaymentPool; a failed open clears _variety and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property Variety As Variety
        Get
            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> VarietyId Then
                    If VarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(VarietyId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to Supplier; FetchList joins it with an INNER JOIN, so a line whose supplier row
    ''' is missing drops out of that list.
    ''' </summary>
    <DisplayName("Supplier")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "SupplierId")>
    <Required(ErrorMessage:="Supplier is required")>
    <UIHint("DDLSuppliers")>
    <RadListFilter(True, 0)>
    Public Property SupplierId As Integer
        Get
            Return CInt(mDataRow("SupplierId"))
        End Get
        Set(value As Integer)
            mDataRow("SupplierId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Supplier for SupplierId; reloaded only when the cached ID differs, blank when the key
    ''' is -1.
    ''' </summary>
    Public ReadOnly Property Supplier As Supplier
        Get
            If _supplier Is Nothing Then
                _supplier = New Supplier(mSysArgs, mDbTransaction)
                _supplier.AddNew()
            End If
            With _supplier
                If CInt(.ID) <> SupplierId Then
                    If SupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(SupplierId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _supplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _supplier
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to Grade, defaulted to -1 and rejected by ValidateRecord when 0.
    ''' </summary>
    <DisplayName("Grade")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "GradeId")>
    <Required(ErrorMessage:="Grade is required")>
    <UIHint("DDLGrades")>
    <RadListFilter(True, 0)>
    Public Property GradeId As Integer
        Get
            Return CInt(mDataRow("GradeId"))
        End Get
        Set(value As Integer)
            mDataRow("GradeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Grade for GradeId, following the PaymentPool pattern, including throwing
    ''' ApplicationException with the open error text.
    ''' </summary>
    Public ReadOnly Property Grade As Grade
        Get
            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                If CInt(.ID) <> GradeId Then
                    If GradeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(GradeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _grade = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grade
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to HandlingUnit, defaulted to -1 and required to be non-zero on save.
    ''' </summary>
    <DisplayName("Handling Unit")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "HandlingUnitId")>
    <Required(ErrorMessage:="Handling Unit is required")>
    <UIHint("DDLHandlingUnits")>
    <RadListFilter(True, 0)>
    Public Property HandlingUnitId As Integer
        Get
            Return CInt(mDataRow("HandlingUnitId"))
        End Get
        Set(value As Integer)
            mDataRow("HandlingUnitId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached HandlingUnit for HandlingUnitId, reloaded whenever HandlingUnitId changes between
    ''' reads.
    ''' </summary>
    Public ReadOnly Property HandlingUnit As HandlingUnit
        Get
            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> HandlingUnitId Then
                    If HandlingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(HandlingUnitId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _handlingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _handlingUnit
        End Get
    End Property

    ''' <summary>
    ''' Count stored as Integer. The column default is 0 and ValidateRecord rejects 0, so a new line
    ''' must have it set before saving.
    ''' </summary>
    <DisplayName("Fruit Per Pack")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "FruitPerPack")>
    <Required(ErrorMessage:="Fruit Per Pack is required")>
    Public Property FruitPerPack As Integer
        Get
            Return CInt(mDataRow("FruitPerPack"))
        End Get
        Set(value As Integer)
            mDataRow("FruitPerPack") = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal rate. Unlike Quantity it is not checked by ValidateRecord, so 0 is accepted. Rate,
    ''' Quantity and Total are each set on their own; nothing in this class computes Total from the
    ''' other two.
    ''' </summary>
    <DisplayName("Rate")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "Rate")>
    <StringLength(12)>
    Public Property Rate As Decimal
        Get
            Return CDec(mDataRow("Rate"))
        End Get
        Set(value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property

    ''' <summary>
    ''' Decimal quantity. ValidateRecord rejects exactly 0, so negative values pass that check.
    ''' </summary>
    <DisplayName("Quantity")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "Quantity")>
    <StringLength(12)>
    <Required(ErrorMessage:="Quantity is required")>
    Public Property Quantity As Decimal
        Get
            Return CDec(mDataRow("Quantity"))
        End Get
        Set(value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property

    ''' <summary>
    ''' Saved and listed as given; nothing here derives or checks it.
    ''' </summary>
    <DisplayName("Total")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "Total")>
    <StringLength(12)>
    Public Property Total As Decimal
        Get
            Return CDec(mDataRow("Total"))
        End Get
        Set(value As Decimal)
            mDataRow("Total") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to Product. FetchList joins it to Product.DowngradeProductId rather than to a
    ''' column named ProductId.
    ''' </summary>
    <DisplayName("Product")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "ProductId")>
    <Required(ErrorMessage:="Product is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True, 0)>
    Public Property ProductId As Integer
        Get
            Return CInt(mDataRow("ProductId"))
        End Get
        Set(value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Product for ProductId, opened through Product.OpenRecord with the key held in this
    ''' row.
    ''' </summary>
    Public ReadOnly Property Product As Product
        Get
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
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
    ''' Soft-delete marker. The setter maps Date.MinValue to Constants.EmptyDateValue, so an unset
    ''' Date and the stored empty value become the same, and then derives RecordIsDeleted from the
    ''' result. The getter uses CDate, so the column must not hold DBNull.
    ''' </summary>
    <DisplayName("Deleted Date")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            If value = Date.MinValue Then
                value = Torvovia.Interfaces.Constants.EmptyDateValue
            End If
            ' Deriving RecordIsDeleted here keeps the flag in step with every write, including
            ' ReActivateRecord's reset to EmptyDateValue, which clears it.
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only. AddNew stamps it with the local clock, and the column has no default, so a row
    ''' without a value reads as Date.MinValue instead of raising. The INSERT column list leaves
    ''' this column out, so SaveRecord does not write the value held here.
    ''' </summary>
    <DisplayName("Created Date Time")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime As Date
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return Date.MinValue
            Else
                Return CDate(mDataRow("CreatedDateTime"))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Stamp bytes for optimistic concurrency. SaveRecord writes back the value returned by the
    ''' INSERT or UPDATE, and both IsTimeStampCurrent and the UPDATE's WHERE compare against it. A
    ''' new row holds DBNull, which the getter returns as Nothing.
    ''' </summary>
    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return CType(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to Packrun; FetchList shows the packrun's Comments column as its caption.
    ''' </summary>
    <DisplayName("Packrun")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "PackrunId")>
    <Required(ErrorMessage:="Packrun is required")>
    <UIHint("DDLPackruns")>
    <RadListFilter(True, 0)>
    Public Property PackrunId As Integer
        Get
            Return CInt(mDataRow("PackrunId"))
        End Get
        Set(value As Integer)
            mDataRow("PackrunId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Packrun for PackrunId; a -1 key gives a blank Packrun instead of a database read.
    ''' </summary>
    Public ReadOnly Property Packrun As Packrun
        Get
            If _packrun Is Nothing Then
                _packrun = New Packrun(mSysArgs, mDbTransaction)
                _packrun.AddNew()
            End If
            With _packrun
                If CInt(.ID) <> PackrunId Then
                    If PackrunId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackrunId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrun = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrun
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to Planting; FetchList shows the planting's Comments column as its caption.
    ''' </summary>
    <DisplayName("Planting")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "PlantingId")>
    <Required(ErrorMessage:="Planting is required")>
    <UIHint("DDLPlantings")>
    <RadListFilter(True, 0)>
    Public Property PlantingId As Integer
        Get
            Return CInt(mDataRow("PlantingId"))
        End Get
        Set(value As Integer)
            mDataRow("PlantingId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Planting for PlantingId, loaded and reloaded under the same rules as PaymentPool.
    ''' </summary>
    Public ReadOnly Property Planting As Planting
        Get
            If _planting Is Nothing Then
                _planting = New Planting(mSysArgs, mDbTransaction)
                _planting.AddNew()
            End If
            With _planting
                If CInt(.ID) <> PlantingId Then
                    If PlantingId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PlantingId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _planting = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _planting
        End Get
    End Property

    ''' <summary>
    ''' Foreign key to PackrunPaymentType, defaulted to -1 and required to be non-zero on save.
    ''' </summary>
    <DisplayName("Packrun Payment Type")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "PackrunPaymentTypeId")>
    <Required(ErrorMessage:="Packrun Payment Type is required")>
    <UIHint("DDLPackrunPaymentTypes")>
    <RadListFilter(True, 0)>
    Public Property PackrunPaymentTypeId As Integer
        Get
            Return CInt(mDataRow("PackrunPaymentTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("PackrunPaymentTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached PackrunPaymentType for PackrunPaymentTypeId; a failed open clears the cache and
    ''' throws.
    ''' </summary>
    Public ReadOnly Property PackrunPaymentType As PackrunPaymentType
        Get
            If _packrunPaymentType Is Nothing Then
                _packrunPaymentType = New PackrunPaymentType(mSysArgs, mDbTransaction)
                _packrunPaymentType.AddNew()
            End If
            With _packrunPaymentType
                If CInt(.ID) <> PackrunPaymentTypeId Then
                    If PackrunPaymentTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PackrunPaymentTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packrunPaymentType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packrunPaymentType
        End Get
    End Property

    ''' <summary>
    ''' Level text. The setter trims both ends, so " A " is stored as "A". The getter uses CStr, and
    ''' a new row starts as "". ValidateRecord requires a value only when the PayByPackrun setting
    ''' is on.
    ''' </summary>
    <DisplayName("Level")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "Level")>
    <StringLength(10)>
    <Required(ErrorMessage:="Level is required")>
    Public Property Level As String
        Get
            Return CStr(mDataRow("Level"))
        End Get
        Set(value As String)
            mDataRow("Level") = Trim(value)
        End Set
    End Property

    ''' <summary>
    ''' Foreign key to PalletType; FetchList matches it against the PalletTypeID column.
    ''' </summary>
    <DisplayName("Pallet Type")>
    <RadPropertyKey("[dbo].[PaymentPoolSupplierPaymentLine]", "PalletTypeId")>
    <Required(ErrorMessage:="Pallet Type is required")>
    <UIHint("DDLPalletTypes")>
    <RadListFilter(True, 0)>
    Public Property PalletTypeId As Integer
        Get
            Return CInt(mDataRow("PalletTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("PalletTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Cached PalletType for PalletTypeId, following the same pattern as the other related-record
    ''' properties.
    ''' </summary>
    Public ReadOnly Property PalletType As PalletType
        Get
            If _palletType Is Nothing Then
                _palletType = New PalletType(mSysArgs, mDbTransaction)
                _palletType.AddNew()
            End If
            With _palletType
                If CInt(.ID) <> PalletTypeId Then
                    If PalletTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(PalletTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletType
        End Get
    End Property

    ''' <summary>
    ''' Starts a blank record. The fresh row from CreateDataRow is set up with key 0 and foreign
    ''' keys at -1, CreatedDateTime gets the local time, and DeletedDate gets the empty marker.
    ''' OldId 0 and mbIsNew True make the next SaveRecord build an INSERT.
    ''' </summary>
    Public Overrides Sub AddNew()
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Now
        mDataRow("DeletedDate") = Torvovia.Interfaces.Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy. Every field except the key is kept; the key
    ''' returns to 0 and mbIsNew makes the next save insert a new row instead of updating the
    ''' source. The old ConcurTimeStamp stays in the row but is not sent, because the stamp
    ''' parameter is output-only on insert.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0
        mDataRow("PaymentPoolSupplierPaymentLineId") = 0
    End Sub

    ''' <summary>
    ''' Defers to the base filter-based check.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Checks by key. DBNull returns False without a query. Any other value is converted with CInt,
    ''' placed in a cleared filter as Id, and passed to the filter-based overload.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Makes a throwaway instance only to get an empty row from its DataTable, whose columns carry
    ''' the mDataTableInit defaults. That row and the FieldNames list go to the base InitDataRow to
    ''' set up targetRow.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef targetRow As DataRow)
        Dim templateRow As DataRow = New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction).mDataTable.NewRow()
        InitDataRow(targetRow, templateRow, PaymentPoolSupplierPaymentLine.FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Typed wrapper that asks the base lookup for an Integer key matching a code value.
    ''' </summary>
    Public Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Same ordered list as FieldNames.ToArray, built fresh on each call.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return PaymentPoolSupplierPaymentLine.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Rejects a key of 0 with a Failed result instead of querying. CInt(Nothing) is also 0 in VB,
    ''' so Nothing is rejected the same way. Any other key is opened through a cleared filter
    ''' holding only that Id.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        If CInt(value) = 0 Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return OpenRecordByFilterArguments(filterArgs)
        End If
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Saves the row. The action passed to audit and broadcast is Add or Edit, chosen from mbIsNew
    ''' before anything changes. For WCF and Web API clients the whole object goes to
    ''' DalvaVanProvider.SaveRecordData, which fills the error text; no local validation runs on
    ''' that path. Every other client validates, checks the stamp and writes directly.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim softAction As IObjectEvents.zalbeRexAction
        Dim result As IMethodResult = New MethodResult()
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Add
        Else
            softAction = IObjectEvents.zalbeRexAction.Edit
        End If
        Dim errors As List(Of IValidateRecordResult)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Dim providerResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, providerResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(softAction, ID)
                    End If
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return providerResult
            Case Else
                ' Cleared at the start so a true value left by an earlier concurrency failure does
                ' not outlast a later save; it is set again only when the write touches no row.
                ReOpenRequired = False
                ' Field checks run first and the stamp check adds to the same list, so one call
                ' can report both a missing field and a concurrency conflict. Both run even for
                ' new records.
                errors = ValidateRecord()
                ValidateRecordUsingDatabase(errors)
                If errors.Count > 0 Then
                    Return New MethodResult(errors)
                ElseIf Not HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                Else
                    Try
                        Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                        ' The UPDATE matches on the held stamp, so zero affected rows means the
                        ' stored row changed or disappeared after it was read. ReOpenRequired
                        ' tells the caller to reload before trying again.
                        If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                            ReOpenRequired = True
                            Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        End If
                        ' On insert the identity comes back through the ReturnId output parameter
                        ' filled by SCOPE_IDENTITY. The key must be in the row before Broadcast
                        ' and OldId below read ID.
                        If mbIsNew Then
                            mDataRow("PaymentPoolSupplierPaymentLineId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                        End If
                        ' The new stamp replaces the old one so the next UPDATE's WHERE can match.
                        ' Without it, a second save of the same instance would touch zero rows and
                        ' report a conflict.
                        If FieldNames.ConcurTimeStamp.Length > 0 Then
                            mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                        End If
                        ' SaveRecordAudit runs while the row still holds its pending edits;
                        ' AcceptChanges then commits those edits in the DataRow.
                        SaveRecordAudit(softAction)
                        mDataRow.AcceptChanges()
                        If broadCastEvents Then
                            Broadcast(softAction, ID)
                        End If
                        ' OldId becomes the saved key because CreateUpdateDbCommand targets
                        ' @WhereId from OldId, and mbIsNew False makes the next save an UPDATE.
                        OldId = ID
                        mbIsNew = False
                        result.Result = IMethodResult.MethodResultStatus.Success
                    Catch ex As Exception
                        ' Any exception thrown while building or running the command comes back as
                        ' a failed result with a fixed caption instead of being raised.
                        result = New MethodResult("Error Saving Payment Pool Supplier Payment Line", ex)
                    End Try
                    Return result
                End If
        End Select
    End Function

    ''' <summary>
    ''' Applies a checked-list selection. Remote clients forward all arguments to DalvaVanProvider.
    ''' Locally, each checked key with no existing record gets a fresh AddNew record saved without
    ''' broadcast, and each unchecked key that exists is deleted. The first failing save or delete
    ''' is returned at once, and changes made before it stay in place. With two empty arrays the
    ''' method just returns Success.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, ByVal parentObjectTypeName As String, ByVal parentId As Object, ByVal checkedValues As Object(), ByVal unCheckedValues As Object(), ByVal optionalArgument As Object) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Dim providerResult As New MethodResult()
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, providerResult.ErrorMessage) Then
                    providerResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    providerResult.Result = IMethodResult.MethodResultStatus.DataProviderError
                End If
                Return providerResult
            Case Else
                Dim parentKey As Integer = CInt(parentId)
                filterArgs = New PaymentPoolSupplierPaymentLine.FilterArguments()
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim childKey As Integer = CInt(checkedValues(i))
                        ' The same filter object serves every key, so it is cleared before each
                        ' new Id is set.
                        .ClearFilterParameters()
                        .Id = childKey
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            Dim saveResult As IMethodResult = SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return saveResult
                            End If
                        End If
                    Next
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim childKey As Integer = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = childKey
                        If RecordExists(filterArgs) Then
                            ' EnforceDelete is set on this instance and is not reset here;
                            ' DeleteRecord and GetDeleteFilterArguments both read it.
                            EnforceDelete = True
                            Dim deleteResult As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Return deleteResult
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End Select
    End Function

    ''' <summary>
    ''' Defers to the base change test that SaveRecord uses to skip unchanged records.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Chooses INSERT or UPDATE from mbIsNew, while the parameter step is told bIsInsert.
    ''' SaveRecord passes mbIsNew for both, which keeps the stamp parameter's direction in line with
    ''' the SQL chosen.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As DbCommand
        Dim cmd As DbCommand
        If mbIsNew Then
            cmd = CreateInsertDbCommand(myDb)
        Else
            cmd = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, cmd, bIsInsert)
        Return cmd
    End Function

    ''' <summary>
    ''' Builds the INSERT for the sixteen editable columns; the key, CreatedDateTime and
    ''' ConcurTimeStamp are not listed. The trailing SELECT reads the new identity through
    ''' SCOPE_IDENTITY, which is limited to the current scope, and the row's stamp into the output
    ''' parameters in the same round trip. Parameter names must match those added in
    ''' SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder()
        sql.Append("INSERT INTO [dbo].[PaymentPoolSupplierPaymentLine](")
        sql.Append("PaymentPoolId")
        sql.Append(", VarietyId")
        sql.Append(", SupplierId")
        sql.Append(", GradeId")
        sql.Append(", HandlingUnitId")
        sql.Append(", FruitPerPack")
        sql.Append(", Rate")
        sql.Append(", Quantity")
        sql.Append(", Total")
        sql.Append(", ProductId")
        sql.Append(", DeletedDate")
        sql.Append(", PackrunId")
        sql.Append(", PlantingId")
        sql.Append(", PackrunPaymentTypeId")
        sql.Append(", Level")
        sql.Append(", PalletTypeId")
        sql.Append(") VALUES(")
        sql.Append(" @PaymentPoolId")
        sql.Append(", @VarietyId")
        sql.Append(", @SupplierId")
        sql.Append(", @GradeId")
        sql.Append(", @HandlingUnitId")
        sql.Append(", @FruitPerPack")
        sql.Append(", @Rate")
        sql.Append(", @Quantity")
        sql.Append(", @Total")
        sql.Append(", @ProductId")
        sql.Append(", @DeletedDate")
        sql.Append(", @PackrunId")
        sql.Append(", @PlantingId")
        sql.Append(", @PackrunPaymentTypeId")
        sql.Append(", @Level")
        sql.Append(", @PalletTypeId")
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolSupplierPaymentLine] WHERE PaymentPoolSupplierPaymentLineId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString())
    End Function

    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. Matching on the key in OldId and on
    ''' the held stamp makes the UPDATE touch zero rows if the row was saved by someone else in
    ''' between, which SaveRecord reports as ConcurrencyError. The follow-up SELECT returns the key
    ''' and the new stamp through the same output parameters the insert uses.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As DbCommand
        Dim sql As New StringBuilder()
        sql.Append("UPDATE [dbo].[PaymentPoolSupplierPaymentLine] SET ")
        sql.Append(SaveRecordUpdateSQLGet())
        sql.Append(" WHERE PaymentPoolSupplierPaymentLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentPoolSupplierPaymentLine] WHERE PaymentPoolSupplierPaymentLineId=@WhereId")
        Dim cmd As DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' WhereId comes from OldId rather than ID, so the row updated is the one last loaded or
        ' saved, even if the key column in mDataRow was changed.
        myDb.AddInParameter(cmd, "WhereId", DbType.Int32, OldId)
        Return cmd
    End Function

    ''' <summary>
    ''' Adds one input parameter per INSERT column, read through the typed properties, so their
    ''' CInt, CDec, CDate and CStr conversions run here and any DBNull among them raises before the
    ''' command is sent.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, "PaymentPoolId", DbType.Int32, PaymentPoolId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, VarietyId)
        myDb.AddInParameter(myDbCommand, "SupplierId", DbType.Int32, SupplierId)
        myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, GradeId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "FruitPerPack", DbType.Int32, FruitPerPack)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Rate)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Quantity)
        myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Total)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        myDb.AddInParameter(myDbCommand, "PackrunId", DbType.Int32, PackrunId)
        myDb.AddInParameter(myDbCommand, "PlantingId", DbType.Int32, PlantingId)
        myDb.AddInParameter(myDbCommand, "PackrunPaymentTypeId", DbType.Int32, PackrunPaymentTypeId)
        myDb.AddInParameter(myDbCommand, "Level", DbType.String, Level)
        myDb.AddInParameter(myDbCommand, "PalletTypeId", DbType.Int32, PalletTypeId)
        ' DirectCast requires the command to be a SqlCommand; the stamp is added on the SQL Server
        ' type directly with SqlDbType.Binary and a fixed size.
        Dim timeStampParameter As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no earlier stamp, so the parameter is output-only. On update the held
        ' stamp is sent for the WHERE match and the new stamp comes back in the same parameter.
        If bIsInsert Then
            timeStampParameter.Direction = ParameterDirection.Output
        Else
            timeStampParameter.Direction = ParameterDirection.InputOutput
            timeStampParameter.Value = ConcurTimeStamp
        End If
        ' Receives the key from whichever trailing SELECT runs; SaveRecord reads it only after an
        ' insert.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Collects every problem instead of stopping at the first, each tagged with its column name. A
    ''' zero in any of the nine foreign keys, in FruitPerPack or in Quantity is an error, while Rate
    ''' and Total are not checked. Level is required only when the application registry's
    ''' PayByPackrun flag is on, so with the flag off an empty Level passes.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As New List(Of IValidateRecordResult)
        If PaymentPoolId = 0 Then
            errors.Add(New ValidateRecordResult("PaymentPoolId", "Payment Pool must be specified."))
        End If
        If VarietyId = 0 Then
            errors.Add(New ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If
        If SupplierId = 0 Then
            errors.Add(New ValidateRecordResult("SupplierId", "Supplier must be specified."))
        End If
        If GradeId = 0 Then
            errors.Add(New ValidateRecordResult("GradeId", "Grade must be specified."))
        End If
        If HandlingUnitId = 0 Then
            errors.Add(New ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
        End If
        If FruitPerPack = 0 Then
            errors.Add(New ValidateRecordResult("FruitPerPack", "Fruit Per Pack must be specified."))
        End If
        If Quantity = 0 Then
            errors.Add(New ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If
        If ProductId = 0 Then
            errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If
        If PackrunId = 0 Then
            errors.Add(New ValidateRecordResult("PackrunId", "Packrun must be specified."))
        End If
        If PlantingId = 0 Then
            errors.Add(New ValidateRecordResult("PlantingId", "Planting must be specified."))
        End If
        If PackrunPaymentTypeId = 0 Then
            errors.Add(New ValidateRecordResult("PackrunPaymentTypeId", "Packrun Payment Type must be specified."))
        End If
        ' String.IsNullOrEmpty treats "" and Nothing alike, and the Level setter has already
        ' trimmed spaces, so a value of only spaces also counts as empty.
        If Registry.AppReg(mSysArgs).PayByPackrun AndAlso String.IsNullOrEmpty(Level) Then
            errors.Add(New ValidateRecordResult("Level", "Level must be specified."))
        End If
        If PalletTypeId = 0 Then
            errors.Add(New ValidateRecordResult("PalletTypeId", "Pallet Type must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Overridable hook for checks that need the database. Here it adds the concurrency message
    ''' when IsTimeStampCurrent returns False.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Looks up the stored row by OldId together with the held stamp through the filter overload.
    ''' When the FieldNames.ConcurTimeStamp name is empty, it returns True without a query.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        If FieldNames.ConcurTimeStamp.Length = 0 Then
            Return True
        Else
            Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Deletes one row by key; a boxed 0 fails at once. Remote clients forward the call, with
    ''' EnforceDelete, to DalvaVanProvider. Locally the record is opened, checked by DeleteRecordOK
    ''' and DeleteChildren, removed through CreateDeleteDbCommand, audited and broadcast; each
    ''' failing step returns its result and stops the rest.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PaymentPoolSupplierPaymentLineId has not been specified.")
        Else
            Dim result As IMethodResult
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                    result = New MethodResult()
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, result.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        result.Result = IMethodResult.MethodResultStatus.Success
                    Else
                        result.Result = IMethodResult.MethodResultStatus.DataProviderError
                    End If
                    Return result
                Case Else
                    Try
                        result = OpenRecord(value)
                        ' If the opened record's DeletedDate is earlier than the server date and
                        ' EnforceDelete is off, the call reports Success without running the
                        ' delete command, so that row is left as it is. EnforceDelete skips this
                        ' early return.
                        If result.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                        End If
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' DeleteRecordOK is called with ignoreWarnings True whatever the caller
                        ' passed, so only an error from it stops the delete here.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            Return result
                        End If
                        ' The delete filter holds only the key, set after ClearFilterParameters.
                        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
                        With filterArgs
                            .ClearFilterParameters()
                            .Id = CInt(value)
                        End With
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                        ' RecordIsDeleted, the audit entry and the broadcast follow only once the
                        ' delete command has run without throwing.
                        RecordIsDeleted = True
                        DeleteRecordAudit()
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                        End If
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    Catch ex As Exception
                        ' SQL Server error 547 is a constraint conflict, such as another table
                        ' still referencing this row. It is turned into the readable message from
                        ' CreateForeignKeyConstraintErrorMessage; any other exception becomes a
                        ' general failure carrying ex.Message.
                        If TypeOf ex Is SqlException AndAlso DirectCast(ex, SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        Return New MethodResult("Error Deleting 'Payment Pool Supplier Payment Line' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
    End Function

    ''' <summary>
    ''' Remote clients ask DalvaVanProvider, which fills the error and warning text. Locally the
    ''' tests run in order: error text, then ignoreWarnings, then warning text. An error therefore
    ''' always wins over ignoreWarnings, and a warning blocks only when warnings are not ignored.
    ''' The result starts as Failed, so returning it at an error or warning keeps that status.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return result
            Case Else
                Dim classDescription As String = ClassNameAsWords
                If Len(result.ErrorMessage) > 0 Then
                    Return result
                ElseIf ignoreWarnings Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                ElseIf Len(result.WarningMessage) > 0 Then
                    Return result
                Else
                    result.Result = IMethodResult.MethodResultStatus.Success
                    Return result
                End If
        End Select
    End Function

    Public Overrides Function DeleteRecordsByIds(ByVal ids As Object(), ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' Forwards to the base batch delete with a new instance of this class as the working
        ' object.
        Return DeleteRecordsByIds(New PaymentPoolSupplierPaymentLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' The new filter carries only the constructor's default DeletedDate condition. No events are
    ''' broadcast and warnings are not ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' The Try block only builds a Success result, so the child-delete step in DeleteRecord always
    ''' passes for this class.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Payment Pool Supplier Payment Line", ex)
        End Try
    End Function

    ''' <summary>
    ''' Shared starting filter for the DeleteRecordsBy helpers. With EnforceDelete on, the
    ''' parameters the constructor set up, including its default DeletedDate condition, are cleared
    ''' before the caller adds its key.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentPoolSupplierPaymentLine.FilterArguments
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        If EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes the lines of one payment pool through the base filter delete, passing the broadcast
    ''' and warning flags through unchanged.
    ''' </summary>
    Public Function DeleteRecordsByPaymentPoolId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PaymentPoolId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same as DeleteRecordsByPaymentPoolId, matched on VarietyId.
    ''' </summary>
    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.VarietyId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on SupplierId; with EnforceDelete on, the default DeletedDate
    ''' condition is cleared first.
    ''' </summary>
    Public Function DeleteRecordsBySupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.SupplierId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on GradeId.
    ''' </summary>
    Public Function DeleteRecordsByGradeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.GradeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on HandlingUnitId.
    ''' </summary>
    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.HandlingUnitId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on ProductId.
    ''' </summary>
    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.ProductId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on PackrunId.
    ''' </summary>
    Public Function DeleteRecordsByPackrunId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on PlantingId.
    ''' </summary>
    Public Function DeleteRecordsByPlantingId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PlantingId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on PackrunPaymentTypeId.
    ''' </summary>
    Public Function DeleteRecordsByPackrunPaymentTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackrunPaymentTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Same pattern, matched on PalletTypeId.
    ''' </summary>
    Public Function DeleteRecordsByPalletTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As PaymentPoolSupplierPaymentLine.FilterArguments = GetDeleteFilterArguments()
        filterArgs.PalletTypeId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes by key through a separate instance, so this object's row is left alone. A failed
    ''' open or save throws InvalidOperationException with the result's message. The deleted date
    ''' minus one minute goes to ReActivateChildRecords, so for a row deleted at 10:30 the children
    ''' receive 10:29. When the FieldNames.DeletedDate name is empty, nothing runs.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        If FieldNames.DeletedDate.Length <> 0 Then
            Dim record As New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            Dim result As IMethodResult = record.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            ' Read before DeletedDate is reset, because the reset replaces the value with
            ' EmptyDateValue.
            Dim originalDeletedDate As Date = record.DeletedDate.AddMinutes(-1)
            record.DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            ' The parameterless SaveRecord runs the usual validation and stamp check, so a row
            ' that fails either makes reactivation throw.
            result = record.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    ''' <summary>
    ''' This class has no child records to reactivate, so the body is empty.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
    End Sub

    ''' <summary>
    ''' Runs FieldNames.OpenRecordSelect with the filter and loads each returned row into a new
    ''' instance through OpenRecordByDataRow, sharing this object's transaction. whereSql starts
    ''' empty, and CreateCommand also receives filterArgs. There is no client-type switch, so this
    ''' always queries the database directly.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolSupplierPaymentLine)
        Dim items As New List(Of PaymentPoolSupplierPaymentLine)
        Dim datTable As DataTable
        Dim record As PaymentPoolSupplierPaymentLine
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In datTable.Rows
            record = New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            items.Add(record)
        Next
        Return items
    End Function

    ''' <summary>
    ''' Lists through the private overload with a new filter holding only the default DeletedDate
    ''' condition.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLines() As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Return PaymentPoolSupplierPaymentLines(New PaymentPoolSupplierPaymentLine.FilterArguments())
    End Function

    ''' <summary>
    ''' Same loading loop as ListByFilterArguments. The list is copied to an array and wrapped by
    ''' AsQueryable, so queries on the result run in memory over the loaded objects, not in SQL.
    ''' </summary>
    Private Function PaymentPoolSupplierPaymentLines(ByVal filterArgs As IFilterArguments) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim items As New List(Of PaymentPoolSupplierPaymentLine)
        Dim datTable As DataTable
        Dim record As PaymentPoolSupplierPaymentLine
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In datTable.Rows
            record = New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            items.Add(record)
        Next
        Return items.ToArray().AsQueryable()
    End Function

    ''' <summary>
    ''' Passes a fresh filter, so only the default DeletedDate condition applies.
    ''' </summary>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentPoolSupplierPaymentLine.FilterArguments())
    End Function

    ''' <summary>
    ''' Remote clients get the table from DalvaVanProvider. Locally only an empty
    ''' OptionalStringArgument is accepted; any other value, such as "Summary", throws
    ''' NotImplementedException. The WHERE text from CreateWhereFromArrayList sits between LIST_SQL
    ''' and its ORDER BY PaymentPoolId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim datTable As DataTable
        Dim sql, orderBySql, optionalSql, whereSql As String
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                datTable = mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
            Case Else
                Select Case filterArgs.OptionalStringArgument
                    Case ""
                        sql = LIST_SQL
                        orderBySql = LIST_SQL_ORDER_BY
                        optionalSql = ""
                    Case Else
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
                End Select
                whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
                Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql, orderBySql, optionalSql)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
                End Using
        End Select
        Return datTable
    End Function

    ''' <summary>
    ''' Passes a fresh filter, so only the default DeletedDate condition applies.
    ''' </summary>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New PaymentPoolSupplierPaymentLine.FilterArguments())
    End Function

    ''' <summary>
    ''' Combo lists show the key as [ID] and the pool description as the caption. The LEFT OUTER
    ''' JOIN keeps lines whose pool row is missing, with a null caption, and rows sort by that
    ''' description. Only an empty OptionalStringArgument is supported, and unlike ListAsDataTable
    ''' there is no remote-client branch.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sql, orderBySql, optionalSql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                optionalSql = ""
                orderBySql = ""
                sql = "SELECT  [dbo].[PaymentPoolSupplierPaymentLine].PaymentPoolSupplierPaymentLineId As [ID], [dbo].[PaymentPool].PaymentPoolDescription AS [Payment Pool] FROM [dbo].[PaymentPoolSupplierPaymentLine]  LEFT OUTER JOIN [dbo].[PaymentPool] ON [dbo].[PaymentPoolSupplierPaymentLine].PaymentPoolId = [dbo].[PaymentPool].PaymentPoolId"
                orderBySql = " ORDER BY dbo.PaymentPool.PaymentPoolDescription ASC"
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sql, whereSql, orderBySql, optionalSql)
    End Function

    ''' <summary>
    ''' Starts from an empty field list and maps it through GetMappedFieldNames before testing the
    ''' row against the table; no fields are added here, so the test uses only what that mapping
    ''' returns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFields As String() = New String() {}
        uniqueFields = GetMappedFieldNames(uniqueFields)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFields)
    End Function

    ''' <summary>
    ''' Passes an empty ORDER BY to the main overload.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' A missing filter is replaced with a new one. The query INNER JOINs all ten related tables,
    ''' so a line whose Variety, Product or other referenced row is missing is left out. Product is
    ''' matched on DowngradeProductId and PalletType on PalletTypeID, and Packrun and Planting show
    ''' their Comments column as the caption.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then
            filterArgs = New PaymentPoolSupplierPaymentLine.FilterArguments()
        End If
        Dim sql, optionalSql, whereSql As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sql = "SELECT [dbo].[PaymentPoolSupplierPaymentLine].PaymentPoolSupplierPaymentLineId AS [ID], dbo.PaymentPool.PaymentPoolId, dbo.PaymentPool.PaymentPoolDescription AS [Payment Pool], dbo.Variety.VarietyId, dbo.Variety.VarietyDescription AS [Variety], dbo.Supplier.SupplierId, dbo.Supplier.SupplierDescription AS [Supplier], dbo.Grade.GradeId, dbo.Grade.GradeDescription AS [Grade], dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], [dbo].[PaymentPoolSupplierPaymentLine].FruitPerPack AS [Fruit Per Pack], [dbo].[PaymentPoolSupplierPaymentLine].Rate AS [Rate], [dbo].[PaymentPoolSupplierPaymentLine].Quantity AS [Quantity], [dbo].[PaymentPoolSupplierPaymentLine].Total AS [Total], dbo.Product.DowngradeProductId, dbo.Product.ProductDescription AS [Product], [dbo].[PaymentPoolSupplierPaymentLine].DeletedDate AS [Deleted Date], [dbo].[PaymentPoolSupplierPaymentLine].ConcurTimeStamp AS [Concur Time Stamp], dbo.Packrun.PackrunId, dbo.Packrun.Comments AS [Packrun], dbo.Planting.PlantingId, dbo.Planting.Comments AS [Planting], dbo.PackrunPaymentType.PackrunPaymentTypeId, dbo.PackrunPaymentType.PackrunPaymentTypeDescription AS [Packrun Payment Type], [dbo].[PaymentPoolSupplierPaymentLine].Level AS [Level], dbo.PalletType.PalletTypeID, dbo.PalletType.PalletTypeDescription AS [Pallet Type] FROM [dbo].[PaymentPoolSupplierPaymentLine]  INNER JOIN dbo.PaymentPool ON [dbo].[PaymentPoolSupplierPaymentLine].[PaymentPoolId] = dbo.PaymentPool.[PaymentPoolId] INNER JOIN dbo.Variety ON [dbo].[PaymentPoolSupplierPaymentLine].[VarietyId] = dbo.Variety.[VarietyId] INNER JOIN dbo.Supplier ON [dbo].[PaymentPoolSupplierPaymentLine].[SupplierId] = dbo.Supplier.[SupplierId] INNER JOIN dbo.Grade ON [dbo].[PaymentPoolSupplierPaymentLine].[GradeId] = dbo.Grade.[GradeId] INNER JOIN dbo.HandlingUnit ON [dbo].[PaymentPoolSupplierPaymentLine].[HandlingUnitId] = dbo.HandlingUnit.[HandlingUnitId] INNER JOIN dbo.Product ON [dbo].[PaymentPoolSupplierPaymentLine].[ProductId] = dbo.Product.[DowngradeProductId] INNER JOIN dbo.Packrun ON [dbo].[PaymentPoolSupplierPaymentLine].[PackrunId] = dbo.Packrun.[PackrunId] INNER JOIN dbo.Planting ON [dbo].[PaymentPoolSupplierPaymentLine].[PlantingId] = dbo.Planting.[PlantingId] INNER JOIN dbo.PackrunPaymentType ON [dbo].[PaymentPoolSupplierPaymentLine].[PackrunPaymentTypeId] = dbo.PackrunPaymentType.[PackrunPaymentTypeId] INNER JOIN dbo.PalletType ON [dbo].[PaymentPoolSupplierPaymentLine].[PalletTypeId] = dbo.PalletType.[PalletTypeID]"
                optionalSql = ""
            Case Else
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereSql = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sql, whereSql, orderBySql, optionalSql)
    End Function

    ''' <summary>
    ''' Remote clients forward by name. Locally no fetch names are defined, so every call throws
    ''' NotImplementedException naming the fetch and the type.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name)
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Locally no operation names are handled, so the method fills errmsg and returns False; only
    ''' remote clients reach a provider.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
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
    ''' The DataSet form behaves the same: a provider call for remote clients, otherwise an error
    ''' message and False.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WcfClient, ISystemArguments.ClientTypeIndex.WebApiClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType().Name
                        Return False
                End Select
        End Select
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLines() As List(Of PaymentPoolSupplierPaymentLine)
        ' The typed Nothing makes the call bind to the IFilterArguments overload, and
        ' CreateCommand then receives Nothing as the filter.
        Return ListAsPaymentPoolSupplierPaymentLines(CType(Nothing, IFilterArguments))
    End Function

    ''' <summary>
    ''' Same loading loop as ListByFilterArguments, kept private so outside callers use the
    ''' parameterless form or the By helpers.
    ''' </summary>
    Private Function ListAsPaymentPoolSupplierPaymentLines(ByVal filterArgs As IFilterArguments) As List(Of PaymentPoolSupplierPaymentLine)
        Dim items As New List(Of PaymentPoolSupplierPaymentLine)
        Dim datTable As DataTable
        Dim record As PaymentPoolSupplierPaymentLine
        Dim sql As String = FieldNames.OpenRecordSelect
        Dim whereSql As String = String.Empty
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereSql)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        For Each row As DataRow In datTable.Rows
            record = New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            items.Add(record)
        Next
        Return items
    End Function

    ''' <summary>
    ''' Fetches only the listed properties through the base FetchListWithProperties and loads each
    ''' returned row into a new instance through OpenRecordByDataRow, as the full lists do.
    ''' </summary>
    Public Function ListAsPaymentPoolSupplierPaymentLinesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PaymentPoolSupplierPaymentLine)
        Dim items As New List(Of PaymentPoolSupplierPaymentLine)
        Dim datTable As DataTable = CType(MyBase.FetchListWithProperties(filterArgs, propertyList), DataTable)
        Dim record As PaymentPoolSupplierPaymentLine
        For Each row As DataRow In datTable.Rows
            record = New PaymentPoolSupplierPaymentLine(mSysArgs, mDbTransaction)
            record.OpenRecordByDataRow(row)
            items.Add(record)
        Next
        Return items
    End Function

    ''' <summary>
    ''' The helpers from here on pair one column condition with DeletedDate on or after a given
    ''' cutoff, so a cutoff D keeps rows whose DeletedDate is D or later. Each foreign key gets four
    ''' forms: an in-memory IQueryable, a DataTable from ListAsDataTable, a List, and a combo table.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    ''' <summary>
    ''' DataTable form, so for remote clients the query goes through DalvaVanProvider via
    ''' ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId = value
        Return ListAsDataTable(filterArgs)
    End Function

    ''' <summary>
    ''' List form, loaded with OpenRecordSelect and always run against the database.
    ''' </summary>
    Public Function ListAsPaymentPoolSupplierPaymentLinesByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    ''' <summary>
    ''' Combo form, keyed and captioned as in FetchListForComboControl.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' VarietyId forms follow, with the same cutoff rule on DeletedDate.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' SupplierId forms, same shape as the PaymentPoolId ones.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' GradeId forms, same shape.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' HandlingUnitId forms, same shape.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' ProductId forms, same shape.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' DeletedDate forms use only the cutoff, with no key condition.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByDeletedDate(ByVal value As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByDeletedDate(ByVal value As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' PackrunId forms, same shape.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' PlantingId forms, same shape.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' PackrunPaymentTypeId forms, same shape.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunPaymentTypeId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunPaymentTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunPaymentTypeId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunPaymentTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' PalletTypeId forms, same shape.
    ''' </summary>
    Public Function PaymentPoolSupplierPaymentLinesByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return PaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function ListAsDataTableByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPaymentPoolSupplierPaymentLinesByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PaymentPoolSupplierPaymentLine)
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return ListAsPaymentPoolSupplierPaymentLines(filterArgs)
    End Function

    Public Function FetchListForComboControlByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return FetchListForComboControl(filterArgs)
    End Function

    ''' <summary>
    ''' Counts through the base RecordCount with the same pairing of key and DeletedDate cutoff as
    ''' the list helpers; the counts below follow the same shape.
    ''' </summary>
    Public Function RecordCountByPaymentPoolId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByVarietyId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SupplierId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByGradeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByHandlingUnitId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by the DeletedDate cutoff alone.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackrunId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPlantingId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PlantingId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPackrunPaymentTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackrunPaymentTypeId = value
        Return RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPalletTypeId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New PaymentPoolSupplierPaymentLine.FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PalletTypeId = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Constructors forward to the base; the overloads differ in whether system arguments and a
    ''' transaction are supplied. Related records and list helpers reuse mSysArgs and mDbTransaction
    ''' from here.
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
    ''' Adds this class's caption for messages and sets UsesDeletedDate to True on top of the base
    ''' setup.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Opening a record uses the same column list as the list helpers.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

    ''' <summary>
    ''' Getter converts mDataRow to a dictionary. The setter creates a row through NewData if none
    ''' exists, copies the values in, then rebuilds OldId, mbIsNew and RecordIsDeleted from the
    ''' copied data, so an object filled this way saves as an insert when the key is 0 and as an
    ''' update otherwise.
    ''' </summary>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                NewData()
            End If
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("PaymentPoolSupplierPaymentLineId")) = 0)
            RecordIsDeleted = (DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory row and its meaning of unset: key 0 marks a new record, each foreign
    ''' key is -1, which the related-record properties treat as none, numbers are 0, Level is "" and
    ''' DeletedDate is EmptyDateValue. CreatedDateTime has no default and is read through a DBNull
    ''' check. Column order matches FieldNames.ToArray and OpenRecordSelect.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable()
        With mDataTable
            Dim column As New DataColumn("PaymentPoolSupplierPaymentLineId", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("PaymentPoolId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("VarietyId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("SupplierId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("GradeId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("HandlingUnitId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("FruitPerPack", GetType(Integer))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Rate", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Quantity", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("Total", GetType(Decimal))
            column.DefaultValue = 0
            .Columns.Add(column)
            column = New DataColumn("ProductId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("DeletedDate", GetType(Date))
            column.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(column)
            column = New DataColumn("CreatedDateTime", GetType(Date))
            .Columns.Add(column)
            column = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            column.DefaultValue = Nothing
            .Columns.Add(column)
            column = New DataColumn("PackrunId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("PlantingId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("PackrunPaymentTypeId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
            column = New DataColumn("Level", GetType(String))
            column.DefaultValue = ""
            .Columns.Add(column)
            column = New DataColumn("PalletTypeId", GetType(Integer))
            column.DefaultValue = -1
            .Columns.Add(column)
        End With
    End Sub

    ''' <summary>
    ''' Filter of column conditions keyed by TABLE_NAME and column. Each property takes an optional
    ''' comparison operator, "=" by default, so Quantity("&gt;") = 10 sets a
    ''' Quantity-greater-than-10 condition. Getters return the current filter value, or a type
    ''' default (0, Decimal.Zero, Date.MinValue, "" or Nothing) when none is set.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Constructors and Members"
        Public Sub New()
            MyBase.New()
            ' Adds a filter parameter to all lists so that whenever a list is extracted from the database
            ' markedForDeletion records are excluded
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

#End Region
        ''' <summary>
        ''' Condition on the key column, which is what OpenRecord, RecordExists and DeleteRecord
        ''' set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PaymentPoolSupplierPaymentLineId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PaymentPoolSupplierPaymentLineId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as the column name, which currently names PaymentPoolId.
        ''' </summary>
        Public Property PaymentPoolId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "FruitPerPack", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Rate", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Quantity", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(TABLE_NAME, "Total", Decimal.Zero)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The By helpers set this with "&gt;=" to apply their cutoff.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from-to pair on DeletedDate in one call through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range helper for CreatedDateTime.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            MyBase.SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub
        ''' <summary>
        ''' IsTimeStampCurrent sets this with the held stamp to match the stored row as binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(TABLE_NAME, "ConcurTimeStamp", CType(Nothing, Byte()))
            End Get
            Set(value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackrunId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PlantingId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackrunPaymentTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PackrunPaymentTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackrunPaymentTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Level(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, "Level", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "Level", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

    End Class

#Region "Field Names Inner Class"
    ''' <summary>
    ''' Column-name constants, so code can name fields without string literals; Id and
    ''' PaymentPoolSupplierPaymentLineId both name the key.
    ''' </summary>
    Public Class FieldNames
        Public Const Id As String = "PaymentPoolSupplierPaymentLineId"
        Public Const PaymentPoolSupplierPaymentLineId As String = "PaymentPoolSupplierPaymentLineId"
        Public Const PaymentPoolId As String = "PaymentPoolId"
        Public Const VarietyId As String = "VarietyId"
        Public Const SupplierId As String = "SupplierId"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const Rate As String = "Rate"
        Public Const Quantity As String = "Quantity"
        Public Const Total As String = "Total"
        Public Const ProductId As String = "ProductId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const PackrunId As String = "PackrunId"
        Public Const PlantingId As String = "PlantingId"
        Public Const PackrunPaymentTypeId As String = "PackrunPaymentTypeId"
        Public Const Level As String = "Level"
        Public Const PalletTypeId As String = "PalletTypeId"
        ' open record RadSelect Fields
        Public Const OpenRecordSelect As String = "SELECT  PaymentPoolSupplierPaymentLineId, PaymentPoolId, VarietyId, SupplierId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, PlantingId, PackrunPaymentTypeId, Level, PalletTypeId FROM [dbo].[PaymentPoolSupplierPaymentLine]"

        ''' <summary>
        ''' Returns the nineteen column names in mDataTableInit's column order, with Id left out
        ''' since it repeats the key name. InitDataRow and GetFieldNames use this list, and a new
        ''' array is built on each call.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Dim names As String() = {PaymentPoolSupplierPaymentLineId, PaymentPoolId, VarietyId, SupplierId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, ProductId, DeletedDate, CreatedDateTime, ConcurTimeStamp, PackrunId, PlantingId, PackrunPaymentTypeId, Level, PalletTypeId}
            Return names
        End Function

    End Class
#End Region

End Class
