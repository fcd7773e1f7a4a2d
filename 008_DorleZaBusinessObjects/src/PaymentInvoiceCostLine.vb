' Represents one row of [dbo].[PaymentInvoiceCostLine] as a business object whose state lives in a
' single DataRow, mDataRow, which every typed property reads and writes directly. Local clients
' run parameterised SQL inside the object's transaction, while WebService and SmartClient client
' types pass saves, deletes, lists and generic operations to mSysArgs.DalvaVanProvider.
' ConcurTimeStamp gives optimistic concurrency: it is sent with each update, tested in the WHERE
' clause and read back after every write. A row must exist, through AddNew, OpenRecord or
' RecordData, before properties are read, and the nested FilterArguments and FieldNames classes
' supply the shared filters and column names.
Imports DorleZa.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Core
Imports System.Text
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization

<System.Runtime.Serialization.DataContractAttribute()> _
Partial Public Class PaymentInvoiceCostLine
    Inherits Torvovia.Core.BaseBusinessClass

#Region " Constructors "

    ''' <summary>
    ''' Doubles as the PaymentInvoiceId column name: the PaymentInvoiceId property, the INSERT
    ''' column list, DisplayMember, FindMember and the FilterArguments invoice properties all index
    ''' by it, so changing it renames that column for all of them at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "PaymentInvoiceId"

    ''' <summary>
    ''' NewCommon copies this into ClassNameAsWords, and SaveRecord and DeleteChildren put it into
    ''' their error results, so it is the wording that appears in messages such as "Error Saving
    ''' ...".
    ''' </summary>
    Public Const ClassNameToText As String = "Payment Invoice Cost Line"
    ''' <summary>
    ''' Constant containing the table name associated with the class.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[PaymentInvoiceCostLine]"

    ''' <summary>
    ''' Cache fields for the lazily loaded related objects. Each is created on the first read of its
    ''' property and reopened whenever its ID no longer matches the corresponding Id property, so
    ''' changing an Id never requires clearing a cache by hand.
    ''' </summary>
    Private _paymentInvoice As PaymentInvoice
    Private _costType As CostType
    Private _variety As Variety
    Private _grade As Grade
    Private _handlingUnit As HandlingUnit
    Private _paymentPoolCost As PaymentPoolCost
    Private _paymentPoolHandlingUnitCost As PaymentPoolHandlingUnitCost
    Private _product As Product
    Private _paymentPoolSundryCostType As PaymentPoolSundryCostType
    Private _sundryCostType As SundryCostType

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Added against the ConcurTimeStamp field by ValidateRecordUsingDatabase when
    ''' IsTimeStampCurrent reports that the stored row no longer carries the timestamp this object
    ''' loaded.
    ''' </summary>
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Base SELECT for the local branch of ListAsDataTable; it returns only the key and the raw
    ''' PaymentInvoiceId aliased as [Payment Invoice], and the filter's WHERE text and
    ''' LIST_SQL_ORDER_BY are appended to it.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT PaymentInvoiceCostLineId, PaymentInvoiceId As [Payment Invoice] FROM [dbo].[PaymentInvoiceCostLine]"
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY PaymentInvoiceId"

    ''' <summary>
    ''' Lets base-class code create a filter of this class's own FilterArguments type, which already
    ''' carries the default DeletedDate parameter added by its constructor.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New PaymentInvoiceCostLine.FilterArguments
    End Function

    'Used for strongly typed filter objects
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Maps the MemberInfo of a property used in a strongly typed filter expression to its
        ' database column. Being Shared and Shadows, it is reached only when called through this
        ' class. Every listed property returns its own column, and any other name, including
        ' RecordData or the lazily loaded related objects, throws NotSupportedException rather
        ' than falling back to the property name.
        Dim sPropertyName As String

        sPropertyName = m.Name

        Select Case sPropertyName
            ' The ID property has no column of that name, so a filter on ID becomes a condition on
            ' the primary key column PaymentInvoiceCostLineId.
            Case "ID"
                Return "PaymentInvoiceCostLineId"

            Case "PaymentInvoiceId"
                Return DISPLAY_FIELDNAME

            Case "CostTypeId"
                Return "CostTypeId"

            Case "VarietyId"
                Return "VarietyId"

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

            Case "DeletedDate"
                Return "DeletedDate"

            Case "CreatedDateTime"
                Return "CreatedDateTime"

            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"

            Case "PaymentPoolCostId"
                Return "PaymentPoolCostId"

            Case "PaymentPoolHandlingUnitCostId"
                Return "PaymentPoolHandlingUnitCostId"

            Case "ProductId"
                Return "ProductId"

            Case "PaymentPoolSundryCostTypeId"
                Return "PaymentPoolSundryCostTypeId"

            Case "SundryCostTypeId"
                Return "SundryCostTypeId"

            Case "GstApplicable"
                Return "GstApplicable"

        End Select

        ' Reached for any property name not listed above; a column added to the table also needs a
        ' Case here, otherwise filter expressions that use its property throw.
        Throw New NotSupportedException("Using the property '" & sPropertyName & "' in filter expressions is not supported.")

    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region
#Region " Public Overridable Properties "

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' ToString returns this as well, and it resolves to just the PaymentInvoiceId number as text,
    ''' so lines of the same invoice share one description; two lines of invoice 42 both read "42".
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim result As New StringBuilder

            If result.Length > 0 Then
                result.Append(", ")
            End If
            result.Append(PaymentInvoiceId.ToString)
            Return result.ToString

        End Get
    End Property

    ''' <summary>
    ''' Returns the fieldname that can be used to locate the UI control within the Edit Form.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember name the line's key column while DisplayMember and
    ''' FindMember use DISPLAY_FIELDNAME, so bound lists carry the line key as their value and show
    ''' the invoice id.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "PaymentInvoiceCostLineId"
        End Get
    End Property


    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "PaymentInvoiceCostLineId"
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


#End Region
#Region " Properties "

    ''Primary Key.
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key is reported as 0, the same value a new row receives from its column
            ' default, so OpenRecord, DeleteRecord and RecordData treat both cases as a record
            ' that has not been saved.
            If IsDBNull(mDataRow(FieldNames.PaymentInvoiceCostLineId)) Then
                Return 0
            Else
                Return mDataRow(FieldNames.PaymentInvoiceCostLineId)
            End If
        End Get
        Set(ByVal value As Object)
            ' Nothing and DBNull are both stored as DBNull, which the getter turns back into 0;
            ' any other value is written into the Int32 column, and the DataRow throws if it
            ' cannot be converted.
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PaymentInvoiceCostLineId") = DBNull.Value
            Else
                mDataRow("PaymentInvoiceCostLineId") = value
            End If
        End Set
    End Property
    <RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME)> _
     <DisplayName("Payment Invoice")> _
     <DataAnnotations.Required(errormessage:="Payment Invoice is required")> _
     <DataAnnotations.UIHint("DDLPaymentInvoices")> _
     <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property PaymentInvoiceId() As Integer
        Get
            ' The column value is converted to Integer implicitly, so a DBNull here throws instead
            ' of giving 0 as the ID getter does; the column default of 0 keeps new rows from
            ' meeting that case.
            Return mDataRow(Me.DISPLAY_FIELDNAME)
        End Get
        Set(ByVal value As Integer)
            mDataRow(Me.DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' On first read a blank PaymentInvoice is created with this object's mSysArgs and
    ''' mDbTransaction; afterwards the cached object is reopened whenever its ID differs from
    ''' PaymentInvoiceId. A key of -1 resets it to a blank new record without reading the database,
    ''' and any other key is opened; with PaymentInvoiceId 42 and a cached ID of 17, record 42 is
    ''' opened.
    ''' </summary>
    Public ReadOnly Property PaymentInvoice() As PaymentInvoice
        Get

            If _paymentInvoice Is Nothing Then
                _paymentInvoice = New PaymentInvoice(mSysArgs, mDbTransaction)
                _paymentInvoice.AddNew()
            End If
            With _paymentInvoice
                If CInt(.ID) <> Me.PaymentInvoiceId Then
                    If Me.PaymentInvoiceId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PaymentInvoiceId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read starts with a
                            ' fresh object instead of reusing one whose open failed;
                            ' .ClassNameAsWords in the message still resolves because the With
                            ' block keeps its own reference to that object.
                            _paymentInvoice = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentInvoice
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, "CostTypeId")> _
     <DisplayName("Cost Type")> _
     <DataAnnotations.Required(errormessage:="Cost Type is required")> _
     <DataAnnotations.UIHint("DDLCostTypes")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property CostTypeId() As Integer
        Get
            Return mDataRow("CostTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("CostTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy pattern as PaymentInvoice. The CostTypeId column defaults to -1 on a new row, so
    ''' reading CostType before a cost type is chosen either returns the cached blank object or
    ''' calls AddNew on it, and in neither case queries the database.
    ''' </summary>
    Public ReadOnly Property CostType() As CostType
        Get

            If _costType Is Nothing Then
                _costType = New CostType(mSysArgs, mDbTransaction)
                _costType.AddNew()
            End If
            With _costType
                If CInt(.ID) <> Me.CostTypeId Then
                    If Me.CostTypeId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.CostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _costType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _costType
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, "VarietyId")> _
     <DisplayName("Variety")> _
     <DataAnnotations.Required(errormessage:="Variety is required")> _
     <DataAnnotations.UIHint("DDLVarietys")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property VarietyId() As Integer
        Get
            Return mDataRow("VarietyId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("VarietyId") = value
        End Set
    End Property

    ''' <summary>
    ''' The -1 test runs only after the cached ID has been found to differ, so setting VarietyId
    ''' from 5 to -1 turns the cached variety 5 into a blank new record instead of keeping it.
    ''' </summary>
    Public ReadOnly Property Variety() As Variety
        Get

            If _variety Is Nothing Then
                _variety = New Variety(mSysArgs, mDbTransaction)
                _variety.AddNew()
            End If
            With _variety
                If CInt(.ID) <> Me.VarietyId Then
                    If Me.VarietyId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.VarietyId)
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
    <RadPropertyKey(TABLE_NAME, "GradeId")> _
     <DisplayName("Grade")> _
     <DataAnnotations.Required(errormessage:="Grade is required")> _
     <DataAnnotations.UIHint("DDLGrades")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property GradeId() As Integer
        Get
            Return mDataRow("GradeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("GradeId") = value
        End Set
    End Property

    ''' <summary>
    ''' A failed open, for example a GradeId that has no Grade record, reaches the caller as an
    ''' ApplicationException carrying the Grade class's name and its error text, not as an
    ''' IMethodResult, so callers of this property must handle exceptions.
    ''' </summary>
    Public ReadOnly Property Grade() As Grade
        Get

            If _grade Is Nothing Then
                _grade = New Grade(mSysArgs, mDbTransaction)
                _grade.AddNew()
            End If
            With _grade
                If CInt(.ID) <> Me.GradeId Then
                    If Me.GradeId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.GradeId)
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
    <RadPropertyKey(TABLE_NAME, "HandlingUnitId")> _
     <DisplayName("Handling Unit")> _
     <DataAnnotations.Required(errormessage:="Handling Unit is required")> _
     <DataAnnotations.UIHint("DDLHandlingUnits")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property HandlingUnitId() As Integer
        Get
            Return mDataRow("HandlingUnitId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("HandlingUnitId") = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other related-object properties, the HandlingUnit is constructed with this object's
    ''' mSysArgs and mDbTransaction, so its OpenRecord is issued under the same transaction as this
    ''' line's own commands.
    ''' </summary>
    Public ReadOnly Property HandlingUnit() As HandlingUnit
        Get

            If _handlingUnit Is Nothing Then
                _handlingUnit = New HandlingUnit(mSysArgs, mDbTransaction)
                _handlingUnit.AddNew()
            End If
            With _handlingUnit
                If CInt(.ID) <> Me.HandlingUnitId Then
                    If Me.HandlingUnitId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.HandlingUnitId)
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
    ''' Zero means unspecified: ValidateRecord rejects a FruitPerPack of 0, and 0 is also the column
    ''' default, so a new line fails validation until this is set to a non-zero count.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "FruitPerPack")> _
     <DisplayName("Fruit Per Pack")> _
     <DataAnnotations.Required(errormessage:="Fruit Per Pack is required")> _
     Public Property FruitPerPack() As Integer
        Get
            Return mDataRow("FruitPerPack")
        End Get
        Set(ByVal value As Integer)
            mDataRow("FruitPerPack") = value
        End Set
    End Property

    ''' <summary>
    ''' Rate is neither validated nor combined with anything in this class; Total is not derived
    ''' from Rate and Quantity here, so callers set all three values themselves.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "Rate")> _
     <DisplayName("Rate")> _
     <DataAnnotations.StringLength(12)> _
     Public Property Rate() As Decimal
        Get
            Return mDataRow("Rate")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Rate") = value
        End Set
    End Property

    ''' <summary>
    ''' ValidateRecord compares this with Nothing, which for a Decimal means 0, so a Quantity of
    ''' exactly 0 is rejected while a fractional quantity such as 0.5 passes.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "Quantity")> _
     <DisplayName("Quantity")> _
     <DataAnnotations.StringLength(12)> _
     <DataAnnotations.Required(errormessage:="Quantity is required")> _
     Public Property Quantity() As Decimal
        Get
            Return mDataRow("Quantity")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Quantity") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "Total")> _
     <DisplayName("Total")> _
     <DataAnnotations.StringLength(12)> _
     Public Property Total() As Decimal
        Get
            Return mDataRow("Total")
        End Get
        Set(ByVal value As Decimal)
            mDataRow("Total") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
     <DisplayName("Deleted Date")> _
     <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
     Public Property DeletedDate() As Date
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal value As Date)
            ' Nothing, the default Date, is replaced by EmptyDateValue before storing, and
            ' RecordIsDeleted comes from the same comparison, so the flag and the column always
            ' agree: any other date marks the object deleted, while Nothing or EmptyDateValue
            ' marks it active.
            If value = Nothing Then value = Torvovia.Interfaces.Constants.EmptyDateValue
            RecordIsDeleted = (value <> Torvovia.Interfaces.Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
     <DisplayName("Created Date Time")> _
     <DataAnnotations.DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
     Public ReadOnly Property CreatedDateTime() As Date
        Get
            ' DBNull is reported as Nothing, the default Date. The column has no default in the
            ' table schema; AddNew stamps it and loaded rows supply it, and it is read-only here
            ' and absent from the INSERT command.
            If IsDBNull(mDataRow(FieldNames.CreatedDateTime)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.CreatedDateTime)
            End If
        End Get

    End Property

    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
     <DisplayName("Concur Time Stamp")> _
     <DataAnnotations.UIHint("HiddenInput")> _
     Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' The timestamp stays DBNull until the row is loaded or saved; after each successful
            ' insert or update SaveRecord writes back the value returned by the database, which
            ' the next update then sends in its WHERE clause.
            If IsDBNull(mDataRow(FieldNames.ConcurTimeStamp)) Then
                Return Nothing
            Else
                Return mDataRow(FieldNames.ConcurTimeStamp)
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow("ConcurTimeStamp") = value
        End Set
    End Property

    <RadPropertyKey(TABLE_NAME, "PaymentPoolCostId")> _
     <DisplayName("Payment Pool Cost")> _
     <DataAnnotations.Required(errormessage:="Payment Pool Cost is required")> _
     <DataAnnotations.UIHint("DDLPaymentPoolCosts")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property PaymentPoolCostId() As Integer
        Get
            Return mDataRow("PaymentPoolCostId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentPoolCostId") = value
        End Set
    End Property

    ''' <summary>
    ''' Each related object has its own cache field and its own key comparison, so reading
    ''' PaymentPoolCost neither reopens nor disturbs any other cached related object.
    ''' </summary>
    Public ReadOnly Property PaymentPoolCost() As PaymentPoolCost
        Get

            If _paymentPoolCost Is Nothing Then
                _paymentPoolCost = New PaymentPoolCost(mSysArgs, mDbTransaction)
                _paymentPoolCost.AddNew()
            End If
            With _paymentPoolCost
                If CInt(.ID) <> Me.PaymentPoolCostId Then
                    If Me.PaymentPoolCostId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PaymentPoolCostId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentPoolCost = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPoolCost
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, "PaymentPoolHandlingUnitCostId")> _
     <DisplayName("Payment Pool Handling Unit Cost")> _
     <DataAnnotations.Required(errormessage:="Payment Pool Handling Unit Cost is required")> _
     <DataAnnotations.UIHint("DDLPaymentPoolHandlingUnitCosts")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property PaymentPoolHandlingUnitCostId() As Integer
        Get
            Return mDataRow("PaymentPoolHandlingUnitCostId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentPoolHandlingUnitCostId") = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same pattern; like every related key except PaymentInvoiceId, whose default is
    ''' 0, PaymentPoolHandlingUnitCostId starts at -1 in a new row.
    ''' </summary>
    Public ReadOnly Property PaymentPoolHandlingUnitCost() As PaymentPoolHandlingUnitCost
        Get

            If _paymentPoolHandlingUnitCost Is Nothing Then
                _paymentPoolHandlingUnitCost = New PaymentPoolHandlingUnitCost(mSysArgs, mDbTransaction)
                _paymentPoolHandlingUnitCost.AddNew()
            End If
            With _paymentPoolHandlingUnitCost
                If CInt(.ID) <> Me.PaymentPoolHandlingUnitCostId Then
                    If Me.PaymentPoolHandlingUnitCostId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PaymentPoolHandlingUnitCostId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentPoolHandlingUnitCost = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPoolHandlingUnitCost
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, "ProductId")> _
     <DisplayName("Product")> _
     <DataAnnotations.Required(errormessage:="Product is required")> _
     <DataAnnotations.UIHint("DDLProducts")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property ProductId() As Integer
        Get
            Return mDataRow("ProductId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("ProductId") = value
        End Set
    End Property

    ''' <summary>
    ''' The cached object is compared through CInt(.ID), so the related class's ID must be
    ''' convertible to Integer for the comparison to succeed.
    ''' </summary>
    Public ReadOnly Property Product() As Product
        Get

            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> Me.ProductId Then
                    If Me.ProductId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.ProductId)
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
    <RadPropertyKey(TABLE_NAME, "PaymentPoolSundryCostTypeId")> _
     <DisplayName("Payment Pool Sundry Cost Type")> _
     <DataAnnotations.Required(errormessage:="Payment Pool Sundry Cost Type is required")> _
     <DataAnnotations.UIHint("DDLPaymentPoolSundryCostTypes")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property PaymentPoolSundryCostTypeId() As Integer
        Get
            Return mDataRow("PaymentPoolSundryCostTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("PaymentPoolSundryCostTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' A failed open leaves _paymentPoolSundryCostType empty, so a later read constructs and opens
    ''' a new PaymentPoolSundryCostType from scratch rather than retrying on the old instance.
    ''' </summary>
    Public ReadOnly Property PaymentPoolSundryCostType() As PaymentPoolSundryCostType
        Get

            If _paymentPoolSundryCostType Is Nothing Then
                _paymentPoolSundryCostType = New PaymentPoolSundryCostType(mSysArgs, mDbTransaction)
                _paymentPoolSundryCostType.AddNew()
            End If
            With _paymentPoolSundryCostType
                If CInt(.ID) <> Me.PaymentPoolSundryCostTypeId Then
                    If Me.PaymentPoolSundryCostTypeId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.PaymentPoolSundryCostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _paymentPoolSundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _paymentPoolSundryCostType
        End Get
    End Property
    <RadPropertyKey(TABLE_NAME, "SundryCostTypeId")> _
     <DisplayName("Sundry Cost Type")> _
     <DataAnnotations.Required(errormessage:="Sundry Cost Type is required")> _
     <DataAnnotations.UIHint("DDLSundryCostTypes")> _
    <Torvovia.Interfaces.RadListFilter(True, 0)> _
     Public Property SundryCostTypeId() As Integer
        Get
            Return mDataRow("SundryCostTypeId")
        End Get
        Set(ByVal value As Integer)
            mDataRow("SundryCostTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Reads this line's SundryCostTypeId on each access, so the returned object always reflects
    ''' the key at the moment of the read, not the key when the cache was first filled.
    ''' </summary>
    Public ReadOnly Property SundryCostType() As SundryCostType
        Get

            If _sundryCostType Is Nothing Then
                _sundryCostType = New SundryCostType(mSysArgs, mDbTransaction)
                _sundryCostType.AddNew()
            End If
            With _sundryCostType
                If CInt(.ID) <> Me.SundryCostTypeId Then
                    If Me.SundryCostTypeId = System.Convert.ToInt32(-1) Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.SundryCostTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            _sundryCostType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _sundryCostType
        End Get
    End Property
    ''' <summary>
    ''' Stored as a plain flag with a default of False; ValidateRecord does not check it and nothing
    ''' in this class calculates tax from it.
    ''' </summary>
    <RadPropertyKey(TABLE_NAME, "GstApplicable")> _
     <DisplayName("Gst Applicable")> _
     <DataAnnotations.UIHint("CheckBox")> _
     Public Property GstApplicable() As Boolean
        Get
            Return mDataRow("GstApplicable")
        End Get
        Set(ByVal value As Boolean)
            mDataRow("GstApplicable") = value
        End Set
    End Property

#End Region

#Region " AddNew "
    'Adds a new record to this object.
    'Instantiates various properties, sets the system date/time record was created and sets DeletedDate to 
    'Either sets the DeletedDate to either a date or nothing, setting it to nothing is the default. Setting to a value is generally only done 
    'when setting default data or test data and should represent the date setup
    Public Overrides Sub AddNew()
        ' AddNew replaces mDataRow with a fresh row, discarding any unsaved values in the previous
        ' one, and sets OldId 0 and mbIsNew True so the next SaveRecord builds an INSERT. The
        ' fresh row carries the column defaults, for example CostTypeId -1 and PaymentInvoiceId 0.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False ' DeletedDate = EmptyDateValue 'Initialise object as being not deleted.
        mDataRow = CreateDataRow()
        ' Stamped from the local clock, whereas DeleteRecord compares against
        ' mSysArgs.GetServerDate; the INSERT command does not send this column.
        mDataRow(FieldNames.CreatedDateTime) = Date.Now
        mDataRow(FieldNames.DeletedDate) = Torvovia.Interfaces.Constants.EmptyDateValue 'Initialise object as being not deleted.

    End Sub



#End Region


#Region " Clone "

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: every field value is kept, but the key becomes
    ''' 0 and mbIsNew True, so the next save inserts a new row. The old ConcurTimeStamp stays in the
    ''' row, but an insert treats the timestamp parameter as output only and ignores it.
    ''' </summary>
    Public Overrides Sub Clone()
        mbIsNew = True
        OldId = 0

        mDataRow(FieldNames.PaymentInvoiceCostLineId) = 0

    End Sub


#End Region

#Region " RecordExists "

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function


    ''' <summary>
    ''' DBNull returns False without a query; other values pass through CInt, so Nothing becomes 0
    ''' and a non-numeric string throws. The filter keeps the DeletedDate parameter added by the
    ''' FilterArguments constructor, so the answer depends on that condition as well as on the key.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        If IsDBNull(value) Then Return False

        filterArgs = New PaymentInvoiceCostLine.FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .Id = CInt(value)

            Return RecordExists(filterArgs)

        End With
    End Function

#End Region

#Region " InitDataRow "

    ''' <summary>
    ''' Builds a blank row from a new instance's table, so it holds this class's column defaults,
    ''' then passes the row to fill, that blank row and the full field list to the base overload.
    ''' The extra instance shares this object's system arguments and transaction.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        Dim newrow As System.Data.DataRow

        newrow = New PaymentInvoiceCostLine(mSysArgs, mDbTransaction).mDataTable.NewRow

        Me.InitDataRow(dataRow, newrow, FieldNames.ToArray)

    End Sub
#End Region

#Region " GetIdByXXX Methods "

    ''' <summary>
    ''' Forwards to the base generic lookup with Integer as the key type, matching the Int32 primary
    ''' key.
    ''' </summary>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function


#End Region


#Region " GetFieldNames "
    ''' <summary>
    ''' Returns FieldNames.ToArray, so the names come in the same order as OpenRecordSelect and the
    ''' columns created in mDataTableInit.
    ''' </summary>
    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray
    End Function

#End Region

#Region " OpenRecord "
    Public Overrides Function OpenRecord(ByVal value As Object) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        ' CInt maps Nothing and "0" onto this failure as well as 0; a value CInt cannot convert
        ' throws InvalidCastException instead of returning a failure result.
        If CInt(value) = 0 Then
            'Filter on primary key will bring back zero records
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, _
                                    "Unable to open record where Id has not been specified.")
        End If

        ' The new filter starts with the constructor's default DeletedDate parameter,
        ' ClearFilterParameters runs before the key is set, and the base
        ' OpenRecordByFilterArguments then loads the matching row into this object.
        filterArgs = New PaymentInvoiceCostLine.FilterArguments

        With filterArgs
            .ClearFilterParameters()

            .Id = CInt(value)

            Return OpenRecordByFilterArguments(filterArgs)


        End With

    End Function
    Public Overloads Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

#End Region

#Region " SaveRecord "
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord
    End Function
    ''' <summary>
    ''' Saves this object and returns a MethodResult. Remote client types hand the whole object to
    ''' the provider and map its True or False to Success or BrokenRule, broadcasting only on
    ''' success. Locally the order is validate, check the timestamp, stop if nothing changed, run
    ''' the INSERT or UPDATE, read back key and timestamp, audit, accept changes, broadcast, then
    ''' move OldId and mbIsNew to the saved state.
    ''' </summary>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult
        Dim myCommand As DbCommand
        Dim result As IMethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        Dim errorList As List(Of IValidateRecordResult)
        Dim remoteResult As MethodResult

        result = New MethodResult()

        'Set the update type for constant checks
        If mbIsNew Then
            eAction = IObjectEvents.zalbeRexAction.insert
        Else
            eAction = IObjectEvents.zalbeRexAction.update
        End If
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient

                remoteResult = New MethodResult
                ' errmsg starts as the new result's ErrorMessage and is passed to the provider; on
                ' both outcomes its value is copied into the returned result.
                Dim errmsg = remoteResult.ErrorMessage
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, errmsg) Then
                    remoteResult.ErrorMessage = errmsg
                    If broadCastEvents Then
                        Me.Broadcast(eAction, Me.ID)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.ErrorMessage = errmsg
                    remoteResult.Result = IMethodResult.MethodResultStatus.BrokenRule
                End If

                Return remoteResult

            Case Else

                ' ReOpenRequired is reset at the start of every local save so a flag left by an
                ' earlier failed update does not carry over into this attempt.
                ReOpenRequired = False
                ' Field checks and the database timestamp check feed one list; any entry stops the
                ' save and becomes the result, so no command runs for an invalid or outdated
                ' record.
                errorList = ValidateRecord()
                Me.ValidateRecordUsingDatabase(errorList)
                If errorList.Count > 0 Then
                    Return New MethodResult(errorList)
                End If

                ' With no pending changes the call returns Success without touching the database,
                ' audit or broadcast, and without changing OldId or mbIsNew.
                If Not MyBase.HasChanges Then
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                End If

                Try
                    myCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)

                    Dim rows = Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                    ' Zero affected rows means the UPDATE found no row with both the old key and
                    ' the loaded timestamp, for example when another user saved the same line in
                    ' between; the caller is told to reopen and no other state is changed.
                    If rows = 0 Then
                        ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ReOpenRequired)
                    End If
                    ' On insert the generated key arrives through the ReturnId output parameter,
                    ' filled from SCOPE_IDENTITY in the INSERT batch; a new row given identity
                    ' 1503 stores 1503 in its key column here.
                    If mbIsNew Then
                        mDataRow(FieldNames.PaymentInvoiceCostLineId) = CInt(mDb.GetParameterValue(myCommand, "ReturnId"))
                    End If

                    ' The constant is non-empty, so the fresh timestamp is always copied back;
                    ' without this the next update would send the previous timestamp, match no row
                    ' and return ReOpenRequired.
                    If FieldNames.ConcurTimeStamp.Length > 0 Then
                        mDataRow(FieldNames.ConcurTimeStamp) = mDb.GetParameterValue(myCommand, FieldNames.ConcurTimeStamp)
                    End If

                    ' The audit entry is written before AcceptChanges clears the row's
                    ' pending-change state and before the broadcast goes out.
                    Me.SaveRecordAudit(eAction)

                    mDataRow.AcceptChanges()
                    If broadCastEvents Then
                        Me.Broadcast(eAction, Me.ID)
                    End If

                    ' OldId takes the saved key only after a successful write, because
                    ' CreateUpdateDbCommand sends OldId as @WhereId; after an insert this makes
                    ' the next save update the row that was just created.
                    OldId = Me.ID
                    mbIsNew = False

                    result.Result = IMethodResult.MethodResultStatus.Success


                Catch ex As Exception
                    ' Any exception from building or running the command, reading its parameters
                    ' or auditing becomes a failure result with the exception attached, so
                    ' SaveRecord does not throw for database errors; mbIsNew and OldId keep their
                    ' previous values.
                    result = New MethodResult("Error Saving " & Me.ClassNameToText, ex)

                End Try

                Return result

        End Select


    End Function

    ''' <summary>
    ''' Brings stored lines into line with a checklist. Remote client types send the whole call to
    ''' the provider. Locally the checked values are handled first and the unchecked values second,
    ''' and the first failing save or delete is returned at once, leaving changes already made by
    ''' earlier iterations in place.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As Torvovia.Interfaces.IMethodResult
        Dim result As Torvovia.Interfaces.IMethodResult


        Dim filterargs As PaymentInvoiceCostLine.FilterArguments
        Dim parentIdAsInteger As Integer

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient
                Dim remoteResult As New MethodResult
                Dim errmsg = remoteResult.ErrorMessage
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, errmsg) Then
                    remoteResult.ErrorMessage = errmsg
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.ErrorMessage = errmsg
                    remoteResult.Result = IMethodResult.MethodResultStatus.BrokenRule
                End If

                Return remoteResult
            Case Else

                parentIdAsInteger = CInt(parentId)
                'Need to update records in database so they are consistent with the checklist.
                filterargs = New PaymentInvoiceCostLine.FilterArguments
                With filterargs
                    For i = 0 To checkedValues.Length - 1
                        Dim newId As Integer

                        newId = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        'Check database for existing record 

                        If Not Me.RecordExists(filterargs) Then
                            Me.AddNew()
                            Dim saveResult = Me.SaveRecord(False)
                            If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                result = saveResult
                                Return result
                            End If
                        End If
                    Next

                    For i = 0 To unCheckedValues.Length - 1
                        Dim newId As Integer
                        newId = CInt(unCheckedValues(i))
                        .ClearFilterParameters()
                        .Id = newId
                        'Check database for existing record 
                        If Me.RecordExists(filterargs) Then
                            'Delete this record.
                            Me.EnforceDelete = True
                            ' EnforceDelete is set to True just before this call and stays True on
                            ' this object after the method returns, which also affects later
                            ' DeleteRecord calls and the filters built by
                            ' GetDeleteFilterArguments.
                            Dim deleteResult = Me.DeleteRecordsByFilterArguments(filterargs, False, True)
                            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                result = deleteResult
                                Return result
                            End If
                        End If

                    Next
                End With

                result = New MethodResult(IMethodResult.MethodResultStatus.Success)
                Return result
        End Select

    End Function

#End Region

#Region " SaveRecordDbCommandCreate / CreateInsert / CreateUpdate "

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    Protected Overrides Function SaveRecordDbCommandCreate( _
    ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, _
    ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand

        Dim result As System.Data.Common.DbCommand

        'Determine whether to create an insert statement or an update statement.
        If mbIsNew Then
            result = CreateInsertDbCommand(myDb)
        Else
            'Its an update
            result = CreateUpdateDbCommand(myDb)
        End If

        SaveRecordDbCommandCreateAddParameters(myDb, result, bIsInsert)

        Return result

    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As System.Text.StringBuilder
        Dim myCommand As DbCommand


        sSql = New System.Text.StringBuilder
        sSql.Append("INSERT INTO [dbo].[PaymentInvoiceCostLine](")
        sSql.Append(Me.DISPLAY_FIELDNAME)
        sSql.Append(", CostTypeId")
        sSql.Append(", VarietyId")
        sSql.Append(", GradeId")
        sSql.Append(", HandlingUnitId")
        sSql.Append(", FruitPerPack")
        sSql.Append(", Rate")
        sSql.Append(", Quantity")
        sSql.Append(", Total")
        sSql.Append(", DeletedDate")
        sSql.Append(", PaymentPoolCostId")
        sSql.Append(", PaymentPoolHandlingUnitCostId")
        sSql.Append(", ProductId")
        sSql.Append(", PaymentPoolSundryCostTypeId")
        sSql.Append(", SundryCostTypeId")
        sSql.Append(", GstApplicable")
        sSql.Append(") VALUES(")
        sSql.Append(" @PaymentInvoiceId")
        sSql.Append(", @CostTypeId")
        sSql.Append(", @VarietyId")
        sSql.Append(", @GradeId")
        sSql.Append(", @HandlingUnitId")
        sSql.Append(", @FruitPerPack")
        sSql.Append(", @Rate")
        sSql.Append(", @Quantity")
        sSql.Append(", @Total")
        sSql.Append(", @DeletedDate")
        sSql.Append(", @PaymentPoolCostId")
        sSql.Append(", @PaymentPoolHandlingUnitCostId")
        sSql.Append(", @ProductId")
        sSql.Append(", @PaymentPoolSundryCostTypeId")
        sSql.Append(", @SundryCostTypeId")
        sSql.Append(", @GstApplicable")

        ' SCOPE_IDENTITY returns the identity produced within this batch's scope, so the follow-up
        ' SELECT reads back the row just inserted even when other sessions insert into the table
        ' at the same time.
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp ")
        sSql.Append("FROM [dbo].[PaymentInvoiceCostLine] WHERE PaymentInvoiceCostLineId= SCOPE_IDENTITY()")

        myCommand = myDb.GetSqlStringCommand(sSql.ToString)

        Return myCommand

    End Function


    ''' <summary>
    ''' The SET list comes from the base SaveRecordUpdateSQLGet. The WHERE requires both the key
    ''' held in OldId and the timestamp this object last saw, so a row changed elsewhere since then
    ''' is left untouched and ExecuteNonQuery reports zero rows.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sSql As System.Text.StringBuilder
        Dim myCommand As DbCommand

        sSql = New System.Text.StringBuilder
        sSql.Append("UPDATE [dbo].[PaymentInvoiceCostLine] SET ")
        sSql.Append(Me.SaveRecordUpdateSQLGet())
        'Concurrency Where Clause
        sSql.Append(" WHERE PaymentInvoiceCostLineId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")

        ' The second statement reads the row's timestamp by key alone, as it stands after the
        ' update, and echoes the key into @ReturnId, so inserts and updates expose the same output
        ' parameters.
        sSql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PaymentInvoiceCostLine] ")
        sSql.Append("WHERE PaymentInvoiceCostLineId=@WhereId")

        ' @WhereId is added after the command is created and takes OldId rather than ID, so the
        ' WHERE clause targets the row as it was loaded or last saved.
        myCommand = myDb.GetSqlStringCommand(sSql.ToString)
        'Specific where clause conditions - varying tests for record uniqueness(particularly building applications).
        myDb.AddInParameter(myCommand, "WhereId", DbType.Int32, OldId)

        Return myCommand

    End Function


    ''' <summary>
    ''' Adds one input parameter per writable column through the typed property getters, so their
    ''' conversions apply; a DBNull in one of the Int32 columns throws here.
    ''' </summary>
    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, myDbCommand As System.Data.Common.DbCommand, bIsInsert As Boolean)
        Dim colTimestamp As System.Data.SqlClient.SqlParameter


        myDb.AddInParameter(myDbCommand, "PaymentInvoiceId", DbType.Int32, Me.PaymentInvoiceId)
        myDb.AddInParameter(myDbCommand, "CostTypeId", DbType.Int32, Me.CostTypeId)
        myDb.AddInParameter(myDbCommand, "VarietyId", DbType.Int32, Me.VarietyId)
        myDb.AddInParameter(myDbCommand, "GradeId", DbType.Int32, Me.GradeId)
        myDb.AddInParameter(myDbCommand, "HandlingUnitId", DbType.Int32, Me.HandlingUnitId)
        myDb.AddInParameter(myDbCommand, "FruitPerPack", DbType.Int32, Me.FruitPerPack)
        myDb.AddInParameter(myDbCommand, "Rate", DbType.Decimal, Me.Rate)
        myDb.AddInParameter(myDbCommand, "Quantity", DbType.Decimal, Me.Quantity)
        myDb.AddInParameter(myDbCommand, "Total", DbType.Decimal, Me.Total)

        ' DeletedDate goes through its typed getter, so it is sent as a date, EmptyDateValue for
        ' an active line, rather than as DBNull.
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, Me.DeletedDate)

        myDb.AddInParameter(myDbCommand, "PaymentPoolCostId", DbType.Int32, Me.PaymentPoolCostId)
        myDb.AddInParameter(myDbCommand, "PaymentPoolHandlingUnitCostId", DbType.Int32, Me.PaymentPoolHandlingUnitCostId)
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, Me.ProductId)
        myDb.AddInParameter(myDbCommand, "PaymentPoolSundryCostTypeId", DbType.Int32, Me.PaymentPoolSundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "SundryCostTypeId", DbType.Int32, Me.SundryCostTypeId)
        myDb.AddInParameter(myDbCommand, "GstApplicable", DbType.Boolean, Me.GstApplicable)

        ' Added directly on the SqlCommand, so the command must be a SQL Server command or
        ' DirectCast throws. On insert it is output only; on update it carries the loaded
        ' timestamp in and the new one out.
        colTimestamp = DirectCast(myDbCommand, System.Data.SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            colTimestamp.Direction = ParameterDirection.Output
        Else
            colTimestamp.Direction = ParameterDirection.InputOutput
            colTimestamp.Value = Me.ConcurTimeStamp
        End If


        ' Output in both cases: the insert batch fills it from SCOPE_IDENTITY and the update batch
        ' copies @WhereId into it.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

#End Region


#Region " ValidateRecord (Function) "

    ''' <summary>
    ''' Checks only that required keys and counts are non-zero, since comparing an Integer or
    ''' Decimal with Nothing compares it with 0; Rate, Total, DeletedDate and GstApplicable are not
    ''' checked. Each failure is a separate entry keyed by its field name. A new row with
    ''' PaymentInvoiceId, FruitPerPack and Quantity still 0 yields three entries, and the -1
    ''' defaults of the other keys add none.
    ''' </summary>
    Public Overrides Function ValidateRecord() As System.Collections.Generic.List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim results As New System.Collections.Generic.List(Of IValidateRecordResult)

        If Me.PaymentInvoiceId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("PaymentInvoiceId", "Payment Invoice must be specified."))
        End If

        If Me.CostTypeId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("CostTypeId", "Cost Type must be specified."))
        End If

        If Me.VarietyId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If

        If Me.GradeId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("GradeId", "Grade must be specified."))
        End If

        If Me.HandlingUnitId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
        End If

        If Me.FruitPerPack = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("FruitPerPack", "Fruit Per Pack must be specified."))
        End If


        If Me.Quantity = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("Quantity", "Quantity must be specified."))
        End If

        If Me.PaymentPoolCostId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("PaymentPoolCostId", "Payment Pool Cost must be specified."))
        End If

        If Me.PaymentPoolHandlingUnitCostId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("PaymentPoolHandlingUnitCostId", "Payment Pool Handling Unit Cost must be specified."))
        End If

        If Me.ProductId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("ProductId", "Product must be specified."))
        End If

        If Me.PaymentPoolSundryCostTypeId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("PaymentPoolSundryCostTypeId", "Payment Pool Sundry Cost Type must be specified."))
        End If

        If Me.SundryCostTypeId = Nothing Then
            results.Add(New Torvovia.Core.ValidateRecordResult("SundryCostTypeId", "Sundry Cost Type must be specified."))
        End If


        Return results

    End Function

    ''' <summary>
    ''' Being Overridable, a derived class can add further database checks to the same list. Here
    ''' the only check is the timestamp query, and SaveRecord calls this even when ValidateRecord
    ''' has already reported field errors.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))

        If Not Me.IsTimeStampCurrent Then
            errors.Add(New Torvovia.Core.ValidateRecordResult(FieldNames.ConcurTimeStamp, ConcurrencyErrorMessage))
        End If

    End Sub

#End Region

#Region " TimeStamp Methods "

    ''' <summary>
    ''' Checks the row stored under OldId, not ID, against the timestamp this object holds; the
    ''' constant is non-empty, so the early True return never applies here and the base overload
    ''' always decides from the filter built below.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        If FieldNames.ConcurTimeStamp.Length = 0 Then Return True

        filterArgs = New PaymentInvoiceCostLine.FilterArguments

        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(OldId)
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

        Return Me.IsTimeStampCurrent(filterArgs)

    End Function

#End Region

#Region " DeleteRecord "

    'Generic delete method of child records. We always test for a value of zero. Real child delete procedures use objects such as CityId.
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        ' Deletes the line whose key is value and returns a result. value must not be Nothing,
        ' because Equals is called on it, and the zero test only matches a boxed Integer 0; a Long
        ' 0 or the string "0" passes it and is later rejected by OpenRecord, whose CInt turns both
        ' into 0.
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments
        Dim result As IMethodResult


        If value.Equals(0) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Unable to delete " & Me.ClassNameAsWords & " & record where PaymentInvoiceCostLineId has not been specified.")
        End If


        Dim remoteResult As MethodResult

        ' Remote client types never reach the open, DeleteRecordOK or DeleteChildren steps below;
        ' the provider performs the whole delete.
        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient


                remoteResult = New MethodResult

                Dim errmsg = remoteResult.ErrorMessage
                ' The provider receives ignoreWarnings and this object's EnforceDelete, and the
                ' delete broadcast is sent only after the provider reports success.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, Me.EnforceDelete, errmsg) Then
                    remoteResult.ErrorMessage = errmsg
                    If broadCastEvents Then
                        Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                    End If
                    remoteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    remoteResult.ErrorMessage = errmsg
                    remoteResult.Result = IMethodResult.MethodResultStatus.BrokenRule
                End If

                Return remoteResult

            Case Else


                Try

                    '1. Open Record 
                    result = OpenRecord(value)

                    ' Once the record opens, a DeletedDate earlier than the server's current date
                    ' ends the call with Success and nothing deleted, unless EnforceDelete is set;
                    ' the date comes from mSysArgs.GetServerDate under this transaction, not from
                    ' the local clock.
                    If result.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not Me.EnforceDelete Then
                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
                    End If

                    '2. Check that the record was opened. 
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    '3. DeleteRecordOK
                    result = Me.DeleteRecordOK(value, True)
                    ' DeleteRecordOK is called with ignoreWarnings True rather than with the
                    ' caller's argument, so on this path a warning message never stops the delete;
                    ' only an error message does.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result

                    '3A: DeleteChildren - Behaviour here depends on situation
                    'As we are calling this method explicity the default is to delete all children... However we may call with bDeleteChildren = False when we perform the soft delete etc.
                    result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                    ' DeleteChildren receives the key through CInt and runs before the line's own
                    ' delete command, so any child removal it performs happens first.
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result


                    'Get the filter to use 
                    filterArgs = New PaymentInvoiceCostLine.FilterArguments
                    With filterArgs
                        'Set filter information in filter args



                        .ClearFilterParameters()
                        .Id = CInt(value)

                        'Get a command set as delete and add where on object
                        Using myCommand As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ' The delete command comes from the base CreateDeleteDbCommand with a
                            ' filter on the key alone; the affected row count is not examined, so
                            ' the result is Success once the command runs without an exception.
                            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, myCommand)
                        End Using


                        'Insert entries into the audit table
                        Me.RecordIsDeleted = True
                        ' RecordIsDeleted is set before the audit entry is written and before the
                        ' broadcast goes out, and the broadcast carries the original value, not
                        ' ID.
                        Me.DeleteRecordAudit()
                        If broadCastEvents Then
                            Me.Broadcast(IObjectEvents.zalbeRexAction.delete, value)
                        End If

                        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                    End With


                Catch ex As Exception
                    If TypeOf ex Is System.Data.SqlClient.SqlException Then
                        ' Only a SqlException with this exact Number gets the foreign-key
                        ' wording from CoreApplication. Every other exception returns the generic
                        ' message with the exception attached.
                        If DirectCast(ex, System.Data.SqlClient.SqlException).Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                    End If
                    result = New MethodResult("Error Deleting 'Payment Invoice Cost Line' Record: " & ex.Message, ex)
                End Try

                Return result

        End Select

    End Function

    ''' <summary>
    ''' Decides whether a delete may go ahead. The result starts as Failure; remote client types let
    ''' the provider fill its error and warning messages and map True or False to Success or
    ''' Failure.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ignoreWarnings As Boolean) As IMethodResult
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.Failure)

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient

                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Success
                Else
                    result.Result = IMethodResult.MethodResultStatus.Failure
                End If
                Return result

            Case Else
                'Test for situation where it is not valid to do a deletion - i.e. situation with no error message but still can't delete
                Dim objectName = Me.ClassNameAsWords

                ' Locally the checks run in a fixed order: an error message returns the Failure
                ' result, ignoreWarnings returns Success, a warning message returns the Failure
                ' result, and otherwise the result is switched to Success. No code in this branch
                ' writes either message.
                If Len(result.ErrorMessage) > 0 Then
                    'This deals with situations where we have done a check for a record already deleted and need to generate an error message
                    Return result

                ElseIf ignoreWarnings Then
                    'No need to do warning tests
                    Return New MethodResult(IMethodResult.MethodResultStatus.Success)

                ElseIf Len(result.WarningMessage) > 0 Then
                    'Abort as warning message is there and we are not ignoring warnings
                    Return result
                End If

                'OK to delete 
                result.Result = IMethodResult.MethodResultStatus.Success
                Return result

        End Select

    End Function


    ''' <summary>
    ''' Forwards to the base helper with a new instance built from mSysArgs alone; that instance is
    ''' not given this object's mDbTransaction.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As Torvovia.Interfaces.IMethodResult
        Return DeleteRecordsByIds(New PaymentInvoiceCostLine(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes through a filter holding only the constructor's default DeletedDate parameter,
    ''' without broadcasting and without ignoring warnings; EnforceDelete is left as it is.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As Torvovia.Interfaces.IMethodResult
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments

        Return DeleteRecordsByFilterArguments(filterArgs, False, False)

    End Function


    'Used in DeleteRecord
    'You would use this function to delete all the children records. Before calling this delete routine
    Protected Overrides Function DeleteChildren(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult
        '3. DeleteChildren (script based),  May need to tailor this to you circumstance.
        Try

            ' This class has no child records to remove, so Success is returned and DeleteRecord
            ' goes on to delete the line itself.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)


        Catch ex As Exception
            Return New MethodResult("Error deleting child records for " & Me.ClassNameToText, ex)
        End Try

    End Function

    ''' <summary>
    ''' Shared by the DeleteRecordsByXxx methods. Without EnforceDelete the filter keeps the default
    ''' DeletedDate parameter from its constructor; with EnforceDelete, ClearFilterParameters runs
    ''' first. Each caller then adds one column condition to the result.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As PaymentInvoiceCostLine.FilterArguments
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        If Me.EnforceDelete Then
            filterArgs.ClearFilterParameters()
        End If

        Return filterArgs

    End Function

    'Used in DeleteRecord
    Public Function DeleteRecordsByPaymentInvoiceId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' DeleteRecordsByPaymentInvoiceId(42, False, False) hands the base
        ' DeleteRecordsByFilterArguments a filter on invoice 42, so every line of that invoice
        ' matched by the filter is deleted without broadcasting.
        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.PaymentInvoiceId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        ' Each sibling method below differs only in the column it sets; the remaining conditions
        ' and the EnforceDelete handling come from GetDeleteFilterArguments.
        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.CostTypeId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByVarietyId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.VarietyId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByGradeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.GradeId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByHandlingUnitId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.HandlingUnitId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByPaymentPoolCostId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.PaymentPoolCostId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByPaymentPoolHandlingUnitCostId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.PaymentPoolHandlingUnitCostId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.ProductId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsByPaymentPoolSundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.PaymentPoolSundryCostTypeId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


    Public Function DeleteRecordsBySundryCostTypeId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, bIgnoreWarnings As Boolean) As Torvovia.Interfaces.IMethodResult

        Dim filterArgs = GetDeleteFilterArguments()

        'Set filter information in filter args
        filterArgs.SundryCostTypeId = value

        'Get the filter to use 
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)

    End Function


#Region " ReActivate Record Methods "

#Region " ReActivateRecord (overridable)"

    ''' <summary>
    ''' Restores a deleted line on a separate instance that shares this object's transaction, so
    ''' this object's own row is not modified. The DeletedDate field name is non-empty, so the early
    ''' exit never fires here, and a failed open or save throws InvalidOperationException rather
    ''' than returning a result.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        Dim obj As PaymentInvoiceCostLine
        Dim result As IMethodResult
        Dim originalUpdatedDeletedDate As Date

        ' Exits quietly when the class has no DeletedDate column, leaving nothing to reactivate.
        If FieldNames.DeletedDate.Length = 0 Then Exit Sub

        obj = New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
        result = obj.OpenRecord(value)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            Throw New InvalidOperationException(result.ErrorMessage)
        End If

        'store original updated deleted date
        originalUpdatedDeletedDate = obj.DeletedDate.AddMinutes(-1)

        ' The marker saved above is the stored deletion time minus one minute, so a line deleted
        ' at 10:30 passes 10:29 to ReActivateChildRecords. Setting EmptyDateValue also clears
        ' RecordIsDeleted through the DeletedDate setter before SaveRecord writes the change.
        With obj
            .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
            result = .SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New InvalidOperationException(result.ErrorMessage)
            End If
        End With

        ' Child reactivation runs only after the line itself has been saved successfully; a failed
        ' save throws before reaching it.
        ReActivateChildRecords(value, originalUpdatedDeletedDate)

    End Sub

#End Region


    ''' <summary>
    ''' This class has no child records to reactivate, so the override does nothing with the key or
    ''' the date.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, originalDeletedDate As Date)

    End Sub

#End Region

#End Region

#Region " ListAsxxxx Methods "

    ''' <summary>
    ''' Runs the full-column SELECT with the caller's filter and turns each returned row into its
    ''' own PaymentInvoiceCostLine through OpenRecordByDataRow, each sharing this object's system
    ''' arguments and transaction. A query with no matching rows returns an empty list.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of PaymentInvoiceCostLine)
        Dim result As New List(Of PaymentInvoiceCostLine)
        Dim objClass As PaymentInvoiceCostLine
        Dim datTable As DataTable
        Dim earliestNotDeletedRowSQL As String =
            "SELECT  PaymentInvoiceCostLineId, PaymentInvoiceId, CostTypeId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, " &
                    "CreatedDateTime, ConcurTimeStamp, PaymentPoolCostId, PaymentPoolHandlingUnitCostId, ProductId, PaymentPoolSundryCostTypeId, SundryCostTypeId, " &
                    "GstApplicable FROM [dbo].[PaymentInvoiceCostLine]"

        Using dbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, earliestNotDeletedRowSQL, String.Empty)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            objClass = New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            objClass.OpenRecordByDataRow(datRow)
            result.Add(objClass)
        Next
        Return result
    End Function


#Region " ListAlls "

#Region "  ListAllTestUnique "

    ''' <summary>
    ''' The public overload passes a fresh FilterArguments, so its only condition is the default
    ''' DeletedDate parameter added by that constructor.
    ''' </summary>
    Public Function PaymentInvoiceCostLines() As IQueryable(Of PaymentInvoiceCostLine)
        Return PaymentInvoiceCostLines(New PaymentInvoiceCostLine.FilterArguments())
    End Function

    ''' <summary>
    ''' Loads objects in the same way as ListByFilterArguments, but copies them into an array
    ''' wrapped with AsQueryable, so LINQ operators applied by callers run in memory over the loaded
    ''' objects instead of being translated to SQL.
    ''' </summary>
    Private Function PaymentInvoiceCostLines(filterArgs As Global.Torvovia.Interfaces.IFilterArguments) As IQueryable(Of PaymentInvoiceCostLine)
        Dim result As New List(Of PaymentInvoiceCostLine)
        Dim objClass As PaymentInvoiceCostLine
        Dim datTable As DataTable
        Dim earliestNotDeletedRowSQL As String =
            "SELECT  PaymentInvoiceCostLineId, PaymentInvoiceId, CostTypeId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, " &
                    "CreatedDateTime, ConcurTimeStamp, PaymentPoolCostId, PaymentPoolHandlingUnitCostId, ProductId, PaymentPoolSundryCostTypeId, SundryCostTypeId, " &
                    "GstApplicable FROM [dbo].[PaymentInvoiceCostLine]"

        Using dbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, earliestNotDeletedRowSQL, String.Empty)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            objClass = New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            objClass.OpenRecordByDataRow(datRow)
            result.Add(objClass)
        Next
        Return result.ToArray.AsQueryable
    End Function


#End Region

#End Region

#Region " ListAsDataTable Methods "


#Region " ListAsDataTable "

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New PaymentInvoiceCostLine.FilterArguments)
    End Function

    ''' <summary>
    ''' Returns the short key-plus-invoice list built on LIST_SQL. Remote client types receive the
    ''' table from the provider. Locally the WHERE text is built from the filter's parameters and
    ''' the rows are sorted by PaymentInvoiceId.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSqlSelect As String
        Dim sSqlFrom As String
        Dim sSqlWhere As String
        Dim sSqlOrderBy As String
        Dim datTable As DataTable
        Dim sOptionalArgument As String

        Select Case mSysArgs.ClientType

            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient

                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)

            Case Else

                ' Only an empty OptionalStringArgument is handled; any other value throws
                ' NotImplementedException before a command is built.
                sOptionalArgument = filterArgs.OptionalStringArgument

                Select Case sOptionalArgument
                    Case ""
                        sSqlSelect = Me.LIST_SQL
                        sSqlOrderBy = LIST_SQL_ORDER_BY
                        sSqlFrom = ""

                    Case Else
                        'OK we are wrong here.. this has not been implemented yet
                        Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")

                End Select

                ' The WHERE text and the filter object are both passed to CreateCommand, which
                ' receives the select, where, order-by and extra FROM text as separate strings.
                sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

                Using dbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sSqlSelect, sSqlWhere, sSqlOrderBy, sSqlFrom)
                    datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
                End Using

                Return datTable


        End Select

    End Function
    
#End Region

#region "FetchListForComboControl "
	Public Overrides Function FetchListForComboControl() As DataTable
		Return FetchListForComboControl(New PaymentInvoiceCostLine.FilterArguments) 
	End Function
	
	''' <summary>
	''' Has no client-type check, so it builds the query locally for every client type. The LEFT
	''' OUTER JOIN keeps a line whose invoice row is missing, showing its [Payment Invoice] as NULL;
	''' rows return as [ID] plus invoice number, sorted by invoice number. Any non-empty
	''' OptionalStringArgument throws NotImplementedException.
	''' </summary>
	Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sSqlSelect As String
        Dim sSqlFrom As String
        Dim sSqlWhere As String
        Dim sSqlOrderBy As String
        Dim sOptionalSelectSq1 As String
		
		Select Case filterArgs.OptionalStringArgument
			Case "" 
                sOptionalSelectSq1 = ""
                sSqlFrom = ""
				sSqlSelect = "SELECT " & _
								" [dbo].[PaymentInvoiceCostLine].PaymentInvoiceCostLineId As [ID], [dbo].[PaymentInvoice].InvoiceNumber AS [Payment Invoice]" & _
								" FROM [dbo].[PaymentInvoiceCostLine] " & _
								" LEFT OUTER JOIN [dbo].[PaymentInvoice] ON [dbo].[PaymentInvoiceCostLine].PaymentInvoiceId = [dbo].[PaymentInvoice].PaymentInvoiceId"
				sSqlOrderBy = " ORDER BY dbo.PaymentInvoice.InvoiceNumber ASC"
			
			Case Else
                'OK - not yet implemented
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
		End Select
		
		
		' The WHERE text comes from the filter's parameters, and the base FetchListForComboControl
		' combines it with the joined SELECT and the invoice-number ORDER BY.
		sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
		
		Return FetchListForComboControl(filterArgs, sSqlSelect, sSqlWhere, sSqlOrderBy, sSqlFrom)

    End Function
    
#End Region

#Region " CreateInstanceOfDataTable "

    ''' <summary>
    ''' Passes an empty name array to GetMappedFieldNames and tests whether row is unique within
    ''' datTable on whatever column names that returns.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim uniqueFieldNames(-1) As String

        uniqueFieldNames = GetMappedFieldNames(uniqueFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, uniqueFieldNames)
    End Function


#End Region


#End Region
#End Region

#Region " FetchList "

    ''' <summary>
    ''' Passes an empty ORDER BY, so row order is whatever the base FetchList produces without one.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim sOrderBySql As String = String.Empty
        Return FetchList(filterArgs, sOrderBySql)
    End Function

    ''' <summary>
    ''' Builds the full display query used for grids: every column, with readable labels taken from
    ''' the related tables. A Nothing filter is replaced with a fresh one, and only an empty
    ''' OptionalStringArgument is supported; the caller's orderBySql is passed through unchanged.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        Dim sOptionalSelectSql As String
        Dim sSqlFrom As String
        Dim sSqlWhere As String

        'Fetch Standard List
        If filterArgs Is Nothing Then
            filterArgs = New PaymentInvoiceCostLine.FilterArguments
        End If

        Select Case filterArgs.OptionalStringArgument
            Case "" 'Standard option
                ' All ten related tables are joined with INNER JOIN, so a line appears only when
                ' every one of its keys matches an existing row; a line whose SundryCostTypeId has
                ' no SundryCostType row is left out here, although ListAsDataTable still returns
                ' it. The three pool-related columns are labelled with the related table's
                ' PaymentPoolId rather than a description.
                sOptionalSelectSql = "SELECT [dbo].[PaymentInvoiceCostLine].PaymentInvoiceCostLineId AS [ID], dbo.PaymentInvoice.PaymentInvoiceId, dbo.PaymentInvoice.InvoiceNumber AS [Payment Invoice], " &
                    "dbo.CostType.CostTypeId, dbo.CostType.CostTypeDescription AS [Cost Type], dbo.Variety.VarietyId, dbo.Variety.VarietyDescription AS [Variety], " &
                    "dbo.Grade.GradeId, dbo.Grade.GradeDescription AS [Grade], dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitDescription AS [Handling Unit], " &
                    "[dbo].[PaymentInvoiceCostLine].FruitPerPack AS [Fruit Per Pack], [dbo].[PaymentInvoiceCostLine].Rate AS [Rate], [dbo].[PaymentInvoiceCostLine].Quantity AS [Quantity], " &
                    "[dbo].[PaymentInvoiceCostLine].Total AS [Total], [dbo].[PaymentInvoiceCostLine].DeletedDate AS [Deleted Date], [dbo].[PaymentInvoiceCostLine].ConcurTimeStamp AS [Concur Time Stamp], " &
                    "dbo.PaymentPoolCost.PaymentPoolCostId, dbo.PaymentPoolCost.PaymentPoolId AS [Payment Pool Cost], " &
                    "dbo.PaymentPoolHandlingUnitCost.PaymentPoolHandlingUnitCostId, dbo.PaymentPoolHandlingUnitCost.PaymentPoolId AS [Payment Pool Handling Unit Cost], " &
                    "dbo.Product.ProductId, dbo.Product.ProductDescription AS [Product], " &
                    "dbo.PaymentPoolSundryCostType.PaymentPoolSundryCostTypeId, dbo.PaymentPoolSundryCostType.PaymentPoolId AS [Payment Pool Sundry Cost Type], " &
                    "dbo.SundryCostType.SundryCostTypeId, dbo.SundryCostType.SundryCostTypeDescription AS [Sundry Cost Type], [dbo].[PaymentInvoiceCostLine].GstApplicable AS [Gst Applicable] " &
                    "FROM [dbo].[PaymentInvoiceCostLine] " &
                    " INNER JOIN dbo.PaymentInvoice ON [dbo].[PaymentInvoiceCostLine].[PaymentInvoiceId] = dbo.PaymentInvoice.[PaymentInvoiceId]" &
                    " INNER JOIN dbo.CostType ON [dbo].[PaymentInvoiceCostLine].[CostTypeId] = dbo.CostType.[CostTypeId]" &
                    " INNER JOIN dbo.Variety ON [dbo].[PaymentInvoiceCostLine].[VarietyId] = dbo.Variety.[VarietyId]" &
                    " INNER JOIN dbo.Grade ON [dbo].[PaymentInvoiceCostLine].[GradeId] = dbo.Grade.[GradeId]" &
                    " INNER JOIN dbo.HandlingUnit ON [dbo].[PaymentInvoiceCostLine].[HandlingUnitId] = dbo.HandlingUnit.[HandlingUnitId]" &
                    " INNER JOIN dbo.PaymentPoolCost ON [dbo].[PaymentInvoiceCostLine].[PaymentPoolCostId] = dbo.PaymentPoolCost.[PaymentPoolCostId]" &
                    " INNER JOIN dbo.PaymentPoolHandlingUnitCost ON [dbo].[PaymentInvoiceCostLine].[PaymentPoolHandlingUnitCostId] = dbo.PaymentPoolHandlingUnitCost.[PaymentPoolHandlingUnitCostId]" &
                    " INNER JOIN dbo.Product ON [dbo].[PaymentInvoiceCostLine].[ProductId] = dbo.Product.[ProductId]" &
                    " INNER JOIN dbo.PaymentPoolSundryCostType ON [dbo].[PaymentInvoiceCostLine].[PaymentPoolSundryCostTypeId] = dbo.PaymentPoolSundryCostType.[PaymentPoolSundryCostTypeId]" &
                    " INNER JOIN dbo.SundryCostType ON [dbo].[PaymentInvoiceCostLine].[SundryCostTypeId] = dbo.SundryCostType.[SundryCostTypeId]"
                sSqlFrom = ""
            Case Else
                'OK - OK we need to change this when we get a new class type in
                Throw New NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select

        ' The WHERE text is generated from the filter's parameters; columns in it are qualified by
        ' TABLE_NAME, which keeps them unambiguous across the joined tables.
        sSqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sOptionalSelectSql, sSqlWhere, orderBySql, sSqlFrom)

    End Function

#End Region

#Region " FetchDataSet "

    ''' <summary>
    ''' Remote client types ask the provider for the named data set. Locally no fetch name is
    ''' defined, so every call throws NotImplementedException naming the requested fetch and this
    ''' class.
    ''' </summary>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet


        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient

                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)

            Case Else
                Select Case fetchName
                    Case Else
                        Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name)
                End Select

        End Select


    End Function

#End Region

#Region " PerformGenericOperation "

    ''' <summary>
    ''' Locally no method name is handled: errmsg is set and False returned, so callers must check
    ''' the return value rather than wait for an exception.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient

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
    ''' Same as the string overload: locally the data set is ignored, errMsg names the unsupported
    ''' fetch and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebService, _
                 ISystemArguments.ClientTypeIndex.SmartClient
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName
                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & MyBase.GetType.Name
                        Return False
                End Select
        End Select


    End Function

#End Region

#Region " ListAsPaymentInvoiceCostLines Method "

    ''' <summary>
    ''' Passes Nothing as the filter rather than a fresh FilterArguments, so the query carries none
    ''' of the constructor's default DeletedDate parameter that PaymentInvoiceCostLines() includes;
    ''' the rows depend on how CreateCommand treats a missing filter.
    ''' </summary>
    Public Function ListAsPaymentInvoiceCostLines() As List(Of PaymentInvoiceCostLine)
        Return ListAsPaymentInvoiceCostLines(Nothing)
    End Function

    Private Function ListAsPaymentInvoiceCostLines(filterArgs As Global.Torvovia.Interfaces.IFilterArguments) As List(Of PaymentInvoiceCostLine)
        Dim result As New List(Of PaymentInvoiceCostLine)
        Dim objClass As PaymentInvoiceCostLine
        Dim datTable As DataTable
        Dim earliestNotDeletedRowSQL As String =
            "SELECT  PaymentInvoiceCostLineId, PaymentInvoiceId, CostTypeId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, Rate, Quantity, Total, DeletedDate, " &
                    "CreatedDateTime, ConcurTimeStamp, PaymentPoolCostId, PaymentPoolHandlingUnitCostId, ProductId, PaymentPoolSundryCostTypeId, SundryCostTypeId, " &
                    "GstApplicable FROM [dbo].[PaymentInvoiceCostLine]"

        Using dbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, earliestNotDeletedRowSQL, String.Empty)
            datTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using

        For Each datRow As DataRow In datTable.Rows
            objClass = New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            objClass.OpenRecordByDataRow(datRow)
            result.Add(objClass)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The base FetchListWithProperties builds the table from the filter and the requested property
    ''' names, and each returned row is turned into an object through OpenRecordByDataRow.
    ''' </summary>
    Public Function ListAsPaymentInvoiceCostLinesWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of PaymentInvoiceCostLine)
        Dim result As New List(Of PaymentInvoiceCostLine)
        Dim objClass As PaymentInvoiceCostLine
        Dim datTable As DataTable

        datTable = MyBase.FetchListWithProperties(filterArgs, propertyList)

        For Each datRow As DataRow In datTable.Rows
            objClass = New PaymentInvoiceCostLine(mSysArgs, mDbTransaction)
            objClass.OpenRecordByDataRow(datRow)
            result.Add(objClass)
        Next
        Return result
    End Function

#End Region

#Region " Shared LIST BY Functions "

#Region " PaymentInvoiceCostLinesByxxxx "

#Region " PaymentInvoiceCostLinesByPaymentInvoiceId "
    ''' <summary>
    ''' Every by-key helper builds the same two conditions, the key column equal to value and
    ''' DeletedDate on or after deletedDate, then hands them to one of four readers: objects as
    ''' IQueryable, a DataTable, an object list or combo rows. For invoice 42 and a date D, only
    ''' lines of invoice 42 whose DeletedDate is D or later are returned.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByPaymentInvoiceId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        ' The ">=" index selects the comparison stored with this condition; the default "=" would
        ' instead look for lines deleted exactly at that date.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    ''' <summary>
    ''' Goes through ListAsDataTable, so WebService and SmartClient clients get the rows from the
    ''' provider and the local branch returns only the key and invoice columns.
    ''' </summary>
    Public Function ListAsDataTableByPaymentInvoiceId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    ''' <summary>
    ''' Returns full objects through the private list method, which runs the full-column SELECT with
    ''' no client-type check.
    ''' </summary>
    Public Function ListAsPaymentInvoiceCostLinesByPaymentInvoiceId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    ''' <summary>
    ''' Returns combo rows of [ID] and invoice number, sorted by invoice number, limited to this
    ''' invoice and the deleted-date condition.
    ''' </summary>
    Public Function FetchListForComboControlByPaymentInvoiceId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByCostTypeId "
    ''' <summary>
    ''' The cost-type helpers mirror the invoice helpers, with the CostTypeId condition in place of
    ''' PaymentInvoiceId.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByCostTypeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByCostTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByCostTypeId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByCostTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByVarietyId "
    ''' <summary>
    ''' Each helper creates its own FilterArguments, so conditions set by one call never leak into
    ''' another.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByVarietyId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByVarietyId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByVarietyId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByVarietyId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByGradeId "
    ''' <summary>
    ''' The value is set after the DeletedDate condition, but both are stored as separate conditions
    ''' in the same filter, so their order does not change the query.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByGradeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByGradeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByGradeId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByGradeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByHandlingUnitId "
    ''' <summary>
    ''' The IQueryable helpers load every matching line before returning, so any further LINQ
    ''' filtering by the caller happens in memory.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByHandlingUnitId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByHandlingUnitId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByHandlingUnitId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByHandlingUnitId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByDeletedDate "
    ''' <summary>
    ''' These helpers take a single date and set only the DeletedDate "&gt;=" condition, with no key
    ''' column, so they span lines of every invoice.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByDeletedDate(value As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByDeletedDate(value As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByDeletedDate(value As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByDeletedDate(value As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByPaymentPoolCostId "
    ''' <summary>
    ''' Pool-cost helpers follow the same shape; their DataTable variant returns the short LIST_SQL
    ''' columns, not the joined labels that FetchList produces.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByPaymentPoolCostId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolCostId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByPaymentPoolCostId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolCostId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByPaymentPoolCostId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolCostId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByPaymentPoolCostId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolCostId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByPaymentPoolHandlingUnitCostId "
    ''' <summary>
    ''' As with the other key helpers, passing 0 as value still adds a condition on key 0 rather
    ''' than leaving the column unfiltered.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByPaymentPoolHandlingUnitCostId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolHandlingUnitCostId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByPaymentPoolHandlingUnitCostId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolHandlingUnitCostId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByPaymentPoolHandlingUnitCostId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolHandlingUnitCostId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByPaymentPoolHandlingUnitCostId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolHandlingUnitCostId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByProductId "
    ''' <summary>
    ''' Product helpers share the same filter shape; the combo variant still lists invoice numbers,
    ''' since FetchListForComboControl always shows the invoice, whatever key is filtered.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByProductId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByProductId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByProductId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByProductId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesByPaymentPoolSundryCostTypeId "
    ''' <summary>
    ''' The four readers differ only in shape and in client handling: the DataTable variant consults
    ''' the provider for remote clients, while the object and combo variants always query locally.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesByPaymentPoolSundryCostTypeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolSundryCostTypeId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableByPaymentPoolSundryCostTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolSundryCostTypeId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesByPaymentPoolSundryCostTypeId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolSundryCostTypeId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlByPaymentPoolSundryCostTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolSundryCostTypeId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region


#Region " PaymentInvoiceCostLinesBySundryCostTypeId "
    ''' <summary>
    ''' Sundry-cost-type helpers complete the set; every related key from the table has a matching
    ''' group of four readers.
    ''' </summary>
    Public Function PaymentInvoiceCostLinesBySundryCostTypeId(value As Integer, deletedDate As Date) As IQueryable(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return Me.PaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function ListAsDataTableBySundryCostTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return Me.ListAsDataTable(filterArgs)

    End Function

    Public Function ListAsPaymentInvoiceCostLinesBySundryCostTypeId(value As Integer, deletedDate As Date) As list(Of PaymentInvoiceCostLine)

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return Me.ListAsPaymentInvoiceCostLines(filterArgs)

    End Function

    Public Function FetchListForComboControlBySundryCostTypeId(value As Integer, deletedDate As Date) As DataTable

        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return Me.FetchListForComboControl(filterArgs)

    End Function

#End Region

#End Region


#Region " RecordCountByxxxx "

    ''' <summary>
    ''' Counts through the base RecordCount with the same two conditions the matching list helpers
    ''' use: the key equal to value and DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function RecordCountByPaymentInvoiceId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentInvoiceId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByCostTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CostTypeId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByVarietyId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.VarietyId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByGradeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.GradeId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByHandlingUnitId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.HandlingUnitId = value
        Return Me.RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts by the DeletedDate condition alone, across every invoice and key.
    ''' </summary>
    Public Function RecordCountByDeletedDate(value As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPaymentPoolCostId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolCostId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPaymentPoolHandlingUnitCostId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolHandlingUnitCostId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByProductId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.ProductId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountByPaymentPoolSundryCostTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PaymentPoolSundryCostTypeId = value
        Return Me.RecordCount(filterArgs)
    End Function

    Public Function RecordCountBySundryCostTypeId(value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As PaymentInvoiceCostLine.FilterArguments

        filterArgs = New PaymentInvoiceCostLine.FilterArguments
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.SundryCostTypeId = value
        Return Me.RecordCount(filterArgs)
    End Function

#End Region

#End Region

#Region " Constructors "
    ''' <summary>
    ''' All four constructors forward to the matching base constructor; class-specific setup lives
    ''' in NewCommon below.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        MyBase.New(sysArgs)
    End Sub


    Public Sub New(transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub

    ''' <summary>
    ''' Runs the base setup first, then sets ClassNameAsWords, which the delete messages use, and
    ''' UsesDeletedDate, matching the DeletedDate column that AddNew and the DeletedDate setter
    ''' maintain.
    ''' </summary>
    Protected Overrides Sub NewCommon(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True

    End Sub

    ''' <summary>
    ''' Supplies the column list used to open a single record, in the same order as
    ''' FieldNames.ToArray.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return FieldNames.OpenRecordSelect
    End Function

#End Region

#Region " Filter Arguments Class "
    ''' <summary>
    ''' Each property records or reads one condition keyed by TABLE_NAME and column name; the
    ''' optional arithOperator chooses the comparison, so filterArgs.Rate("&gt;") = 1.5D records a
    ''' Rate condition with operator "&gt;" and value 1.5. Getters pass Nothing as the fallback,
    ''' giving 0, False or Nothing when no value is stored.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        Public Sub New()
            MyBase.New()
            ' Every new filter starts with the default DeletedDate parameter for this table;
            ' GetDeleteFilterArguments calls ClearFilterParameters first when EnforceDelete is
            ' set.
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub


        ''' <summary>
        ''' Holds a list of invoice ids as one condition on the PaymentInvoiceId column, using the
        ''' same operator argument as the single-value properties; the getter falls back to a new
        ''' empty list.
        ''' </summary>
        Public Property PaymentInvoiceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Get
                Return GetFilterValue(Of List(Of Integer))(TABLE_NAME, DISPLAY_FIELDNAME, New List(Of Integer))
            End Get
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property
#Region " Property Get / Set "


#Region " FilterArguments "

        ''' <summary>
        ''' Id maps to the key column; OpenRecord, RecordExists, IsTimeStampCurrent, DeleteRecord
        ''' and SaveCheckedListData all filter through it.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentInvoiceCostLineId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentInvoiceCostLineId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Uses DISPLAY_FIELDNAME as its column, so it always targets the same column as the
        ''' PaymentInvoiceId property of the outer class.
        ''' </summary>
        Public Property PaymentInvoiceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property CostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CostTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CostTypeId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property Rate(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Rate", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Rate", DbType.Decimal, value, arithOperator)

            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)

            End Set
        End Property

        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)

            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)

            End Set
        End Property

        ''' <summary>
        ''' Sets both ends of a DeletedDate range in one call through SetDateRange, instead of two
        ''' operator-indexed assignments.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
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

        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' IsTimeStampCurrent pairs this condition with Id to test whether the stored row still
        ''' carries the timestamp this object loaded.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)

            End Set
        End Property

        Public Property PaymentPoolCostId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolCostId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentPoolCostId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property PaymentPoolHandlingUnitCostId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolHandlingUnitCostId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentPoolHandlingUnitCostId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property PaymentPoolSundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PaymentPoolSundryCostTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PaymentPoolSundryCostTypeId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property SundryCostTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SundryCostTypeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SundryCostTypeId", DbType.Int32, value, arithOperator)

            End Set
        End Property

        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "GstApplicable", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)

            End Set
        End Property

#End Region


#End Region

    End Class
#End Region
#Region " FieldNames Inner Class "
    ''' <summary>
    ''' Central column names. Id and PaymentInvoiceCostLineId name the same column, and ToArray
    ''' lists the key once. ToArray, OpenRecordSelect and mDataTableInit list the columns in the
    ''' same order, so a new column must be added to each of them, to the INSERT and parameter code,
    ''' and to GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        Public Const Id = "PaymentInvoiceCostLineId"
        Public Const PaymentInvoiceCostLineId = "PaymentInvoiceCostLineId"
        Public Const PaymentInvoiceId = "PaymentInvoiceId"
        Public Const CostTypeId = "CostTypeId"
        Public Const VarietyId = "VarietyId"
        Public Const GradeId = "GradeId"
        Public Const HandlingUnitId = "HandlingUnitId"
        Public Const FruitPerPack = "FruitPerPack"
        Public Const Rate = "Rate"
        Public Const Quantity = "Quantity"
        Public Const Total = "Total"
        Public Const DeletedDate = "DeletedDate"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const ConcurTimeStamp = "ConcurTimeStamp"
        Public Const PaymentPoolCostId = "PaymentPoolCostId"
        Public Const PaymentPoolHandlingUnitCostId = "PaymentPoolHandlingUnitCostId"
        Public Const ProductId = "ProductId"
        Public Const PaymentPoolSundryCostTypeId = "PaymentPoolSundryCostTypeId"
        Public Const SundryCostTypeId = "SundryCostTypeId"
        Public Const GstApplicable = "GstApplicable"

        ''' <summary>
        ''' Selects every column, including CreatedDateTime and ConcurTimeStamp, which the INSERT
        ''' does not write, so a reopened record shows the values the database holds for them.
        ''' </summary>
        Public Const OpenRecordSelect = "SELECT  PaymentInvoiceCostLineId, PaymentInvoiceId, CostTypeId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, " & _
                    "Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentPoolCostId, PaymentPoolHandlingUnitCostId, ProductId, " & _
                    "PaymentPoolSundryCostTypeId, SundryCostTypeId, GstApplicable FROM [dbo].[PaymentInvoiceCostLine]"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change the returned array without
        ''' affecting other callers.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.PaymentInvoiceCostLineId, FieldNames.PaymentInvoiceId, CostTypeId, VarietyId, GradeId, HandlingUnitId, FruitPerPack, _
                    Rate, Quantity, Total, DeletedDate, CreatedDateTime, ConcurTimeStamp, PaymentPoolCostId, PaymentPoolHandlingUnitCostId, ProductId, _
                    PaymentPoolSundryCostTypeId, SundryCostTypeId, GstApplicable}
        End Function
    End Class

#End Region

#Region " RecordData "

    ''' <summary>
    ''' The getter converts the current row into a dictionary. The setter creates a row first if
    ''' none exists, copies the dictionary in, then derives the state: OldId from the key, mbIsNew
    ''' when the key is 0, RecordIsDeleted from DeletedDate. A dictionary with key 42 and an empty
    ''' DeletedDate gives OldId 42, mbIsNew False and an active record, so the next save updates row
    ''' 42.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)

        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            If mDataRow Is Nothing Then
                Me.NewData()
            End If

            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)

            OldId = Me.ID
            ' Reads the key column directly through CInt, so unlike the ID getter a DBNull key
            ' throws here; the key column must hold a number, 0 for a new line.
            mbIsNew = CInt(mDataRow(FieldNames.Id)) = 0
            RecordIsDeleted = (Me.DeletedDate <> Torvovia.Interfaces.Constants.EmptyDateValue)

        End Set
    End Property

#End Region

#Region " CreateDataTableSchema "

    ''' <summary>
    ''' Defines the schema every row of this class uses; rows from mDataTable.NewRow, as InitDataRow
    ''' uses, start with these defaults: key 0, PaymentInvoiceId 0, the other related keys -1, which
    ''' the lazy related-object getters answer with a blank record instead of a query, amounts 0,
    ''' GstApplicable False and DeletedDate EmptyDateValue.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable
        With mDataTable
            Dim objCol As DataColumn

            objCol = New DataColumn(FieldNames.PaymentInvoiceCostLineId, GetType(System.Int32))
            ' A key of 0 is what ID, OpenRecord, RecordData and DeleteRecord treat as a record
            ' that has not been saved.
            objCol.DefaultValue = 0
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.PaymentInvoiceId, GetType(System.Int32))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.CostTypeId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.VarietyId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.GradeId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.HandlingUnitId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.FruitPerPack, GetType(System.Int32))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.Rate, GetType(System.Decimal))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.Quantity, GetType(System.Decimal))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.Total, GetType(System.Decimal))
            objCol.DefaultValue = 0
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.DeletedDate, GetType(System.DateTime))
            objCol.DefaultValue = Torvovia.Interfaces.Constants.EmptyDateValue
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.CreatedDateTime, GetType(System.DateTime))
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.ConcurTimeStamp, GetType(System.Byte()))
            objCol.DefaultValue = Nothing
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.PaymentPoolCostId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.PaymentPoolHandlingUnitCostId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.ProductId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.PaymentPoolSundryCostTypeId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.SundryCostTypeId, GetType(System.Int32))
            objCol.DefaultValue = -1
            .Columns.Add(objCol)

            objCol = New DataColumn(FieldNames.GstApplicable, GetType(System.Boolean))
            objCol.DefaultValue = False
            .Columns.Add(objCol)

        End With

    End Sub

#End Region

End Class
