' Adds typed, column-backed properties to Product, each reading and writing one column of the
' shared mDataRow. Attributes name the [dbo].[Product] column and give the label, required-field
' message and UI hint for each value. Each foreign-key Id property has a read-only companion that
' loads the related business object on first use and caches it in a private field. That object is
' built with this product's mSysArgs and mDbTransaction, so it reads through the same transaction.
' The row must already be loaded, because the typed getters convert the raw column value directly.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports Dapper
Imports DorleZa.InterfacesPolypackProduction
Imports DorleZa.FreshPlatformApiCommunication
Imports DorleZa.Interfaces
Imports Newtonsoft.Json
Imports DorleZa.BusinessObjects.MultiProduceApi.FreshTradeApi

Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct
    Implements IFileImportObjectValidator

#Region " Constructors & Class Factory "

#End Region

#Region " Public Properties & Functions "

    ''' <summary>
    ''' Holds the key of another Product row used as the downgrade target. The setter only writes
    ''' the column; DowngradeProduct sees the change on its next read, because it compares this
    ''' value with its cached object's ID.
    ''' </summary>
    <DisplayName("Downgrade")>
    <RadPropertyKey("[dbo].[Product]", "DowngradeProductId")>
    <Required(ErrorMessage:="Downgrade is required")>
    <UIHint("DDLProducts")>
    <RadListFilter(True, 0)>
    Public Property DowngradeProductId As Integer
        Get
            ' CInt cannot convert DBNull and throws InvalidCastException, so the column must hold
            ' a value before this is read.
            Return CInt(mDataRow("DowngradeProductId"))
        End Get
        Set(value As Integer)
            ' The cached _downgradeProduct is not cleared here. A later read of DowngradeProduct
            ' finds the ID mismatch and reloads the same instance.
            mDataRow("DowngradeProductId") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the related Product for DowngradeProductId and loads it only when needed. For
    ''' example, if the cached object has ID 42 and the key is 42, no database call is made. If the
    ''' key changes to 57, the getter calls OpenRecord(57) on the same cached instance. If the key
    ''' is -1, it resets that instance to a blank record.
    ''' </summary>
    Public ReadOnly Property DowngradeProduct As Product
        Get
            ' On first access there is nothing to compare, so an object is created with the shared
            ' system arguments and transaction. AddNew then gives it a blank record, which makes
            ' .ID readable in the check that follows.
            If _downgradeProduct Is Nothing Then
                _downgradeProduct = New Product(mSysArgs, mDbTransaction)
                _downgradeProduct.AddNew()
            End If
            With _downgradeProduct
                ' This is the only path that touches the database. A matching ID means the cached
                ' object already holds the right record.
                If CInt(.ID) <> DowngradeProductId Then
                    ' A key of -1 means no related record is set, so the object is reset to a
                    ' blank record instead of being looked up.
                    If DowngradeProductId = -1 Then
                        .AddNew()
                    Else
                        ' OpenRecord reports failure through an IMethodResult instead of throwing,
                        ' so the status is checked explicitly.
                        Dim openResult As IMethodResult = .OpenRecord(DowngradeProductId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared so the next read starts with a new object
                            ' rather than reusing one whose open failed. The With block evaluated
                            ' _downgradeProduct once on entry, so .ClassNameAsWords on the next
                            ' line still refers to that object, not to Nothing.
                            _downgradeProduct = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            ' The same instance is returned across calls and reloaded in place. A caller holding
            ' an earlier reference therefore sees its contents change after the key changes and
            ' this property is read again.
            Return _downgradeProduct
        End Get
    End Property

    ''' <summary>
    ''' An optional binary column. It is the only property here that checks for DBNull, so a product
    ''' without an image reads as Nothing instead of throwing.
    ''' </summary>
    <DisplayName("Image")>
    <RadPropertyKey("[dbo].[Product]", "ProductImage")>
    Public Property ProductImage As Byte()
        Get
            Dim image As Byte()
            ' IsDBNull must be checked first, because CType of DBNull to Byte() would throw.
            If IsDBNull(mDataRow("ProductImage")) Then
                image = Nothing
            Else
                ' Any non-null value must be a byte array, or CType throws InvalidCastException.
                image = CType(mDataRow("ProductImage"), Byte())
            End If
            Return image
        End Get
        Set(value As Byte())
            mDataRow("ProductImage") = value
        End Set
    End Property

    ''' <summary>
    ''' A required decimal price. CDec converts whatever numeric type the column holds, but a DBNull
    ''' value throws.
    ''' </summary>
    <DisplayName("Default Sales Price")>
    <RadPropertyKey("[dbo].[Product]", "DefaultSalesPrice")>
    <StringLength(12)>
    <Required(ErrorMessage:="Default Sales Price is required")>
    Public Property DefaultSalesPrice As Decimal
        Get
            Return CDec(mDataRow("DefaultSalesPrice"))
        End Get
        Set(value As Decimal)
            mDataRow("DefaultSalesPrice") = value
        End Set
    End Property

    ''' <summary>
    ''' A checkbox flag. CBool throws on DBNull, so new rows need a default before this is read.
    ''' </summary>
    <DisplayName("GSTApplicable")>
    <RadPropertyKey("[dbo].[Product]", "GSTApplicable")>
    <UIHint("CheckBox")>
    Public Property GstApplicable As Boolean
        Get
            Return CBool(mDataRow("GSTApplicable"))
        End Get
        Set(value As Boolean)
            mDataRow("GSTApplicable") = value
        End Set
    End Property

    ''' <summary>
    ''' A required whole number of days. Like the other Integer getters, it converts with CInt and
    ''' does no range check, so negative values pass through unchanged.
    ''' </summary>
    <DisplayName("Display Until Days")>
    <RadPropertyKey("[dbo].[Product]", "DisplayUntilDays")>
    <Required(ErrorMessage:="Display Until Days is required")>
    Public Property DisplayUntilDays As Integer
        Get
            Return CInt(mDataRow("DisplayUntilDays"))
        End Get
        Set(value As Integer)
            mDataRow("DisplayUntilDays") = value
        End Set
    End Property

    ''' <summary>
    ''' A key into AccountingBranch records. AccountingSubBranchId uses the same UIHint list, but
    ''' this property has its own cached object.
    ''' </summary>
    <DisplayName("Accounting Branch")>
    <RadPropertyKey("[dbo].[Product]", "AccountingBranchId")>
    <Required(ErrorMessage:="Accounting Branch is required")>
    <UIHint("DDLAccountingBranchs")>
    <RadListFilter(True, 0)>
    Public Property AccountingBranchId As Integer
        Get
            Return CInt(mDataRow("AccountingBranchId"))
        End Get
        Set(value As Integer)
            mDataRow("AccountingBranchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the branch for AccountingBranchId in the same way as DowngradeProduct. It uses
    ''' _accountingBranch, which is separate from _accountingSubBranch, so both branch records can
    ''' stay loaded together without reopening each other.
    ''' </summary>
    Public ReadOnly Property AccountingBranch As AccountingBranch
        Get
            If _accountingBranch Is Nothing Then
                _accountingBranch = New AccountingBranch(mSysArgs, mDbTransaction)
                _accountingBranch.AddNew()
            End If
            With _accountingBranch
                If CInt(.ID) <> AccountingBranchId Then
                    If AccountingBranchId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(AccountingBranchId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _accountingBranch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _accountingBranch
        End Get
    End Property

    ''' <summary>
    ''' Resolves OrderVarietyId to an OrderVariety object with the same compare-then-open logic. A
    ''' failed open throws an ApplicationException whose message joins ClassNameAsWords with the
    ''' error text from OpenRecord.
    ''' </summary>
    Public ReadOnly Property OrderVariety As OrderVariety
        Get
            If _orderVariety Is Nothing Then
                _orderVariety = New OrderVariety(mSysArgs, mDbTransaction)
                _orderVariety.AddNew()
            End If
            With _orderVariety
                If CInt(.ID) <> OrderVarietyId Then
                    If OrderVarietyId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(OrderVarietyId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _orderVariety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _orderVariety
        End Get
    End Property

    ''' <summary>
    ''' A checkbox flag read with CBool. Like the other Boolean columns, it throws if the row holds
    ''' DBNull.
    ''' </summary>
    <DisplayName("Send To GardeLin As Kg")>
    <RadPropertyKey("[dbo].[Product]", "SendToGardeLinAsKg")>
    <UIHint("CheckBox")>
    Public Property SendToGardeLinAsKg As Boolean
        Get
            Return CBool(mDataRow("SendToGardeLinAsKg"))
        End Get
        Set(value As Boolean)
            mDataRow("SendToGardeLinAsKg") = value
        End Set
    End Property

    ''' <summary>
    ''' A required key into GrowingMethod records, read and written as a plain Integer in mDataRow.
    ''' </summary>
    <DisplayName("Growing Method")>
    <RadPropertyKey("[dbo].[Product]", "GrowingMethodId")>
    <Required(ErrorMessage:="Growing Method is required")>
    <UIHint("DDLGrowingMethods")>
    <RadListFilter(True, 0)>
    Public Property GrowingMethodId As Integer
        Get
            Return CInt(mDataRow("GrowingMethodId"))
        End Get
        Set(value As Integer)
            mDataRow("GrowingMethodId") = value
        End Set
    End Property

    ''' <summary>
    ''' Caches the GrowingMethod for GrowingMethodId. Reading this inside a loop costs a database
    ''' call only when the key differs from the cached ID.
    ''' </summary>
    Public ReadOnly Property GrowingMethod As GrowingMethod
        Get
            If _growingMethod Is Nothing Then
                _growingMethod = New GrowingMethod(mSysArgs, mDbTransaction)
                _growingMethod.AddNew()
            End If
            With _growingMethod
                If CInt(.ID) <> GrowingMethodId Then
                    If GrowingMethodId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(GrowingMethodId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _growingMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _growingMethod
        End Get
    End Property

    ''' <summary>
    ''' A required decimal weight stored directly in the row. No unit conversion or rounding happens
    ''' here.
    ''' </summary>
    <DisplayName("Overpack Weight")>
    <RadPropertyKey("[dbo].[Product]", "OverpackWeight")>
    <StringLength(12)>
    <Required(ErrorMessage:="Overpack Weight is required")>
    Public Property OverpackWeight As Decimal
        Get
            Return CDec(mDataRow("OverpackWeight"))
        End Get
        Set(value As Decimal)
            mDataRow("OverpackWeight") = value
        End Set
    End Property

    ''' <summary>
    ''' Points to a LabelType record through the DDLLabelTypes hint. Unlike most key properties
    ''' here, it has no RadListFilter attribute.
    ''' </summary>
    <DisplayName("Secondary Label Type")>
    <RadPropertyKey("[dbo].[Product]", "SecondaryLabelTypeId")>
    <Required(ErrorMessage:="Secondary Label Type is required")>
    <UIHint("DDLLabelTypes")>
    Public Property SecondaryLabelTypeId As Integer
        Get
            Return CInt(mDataRow("SecondaryLabelTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("SecondaryLabelTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves SecondaryLabelTypeId with the shared lazy pattern. When the key is -1, the returned
    ''' LabelType is a blank record from AddNew, not Nothing.
    ''' </summary>
    Public ReadOnly Property SecondaryLabelType As LabelType
        Get
            If _secondaryLabelType Is Nothing Then
                _secondaryLabelType = New LabelType(mSysArgs, mDbTransaction)
                _secondaryLabelType.AddNew()
            End If
            With _secondaryLabelType
                If CInt(.ID) <> SecondaryLabelTypeId Then
                    If SecondaryLabelTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(SecondaryLabelTypeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _secondaryLabelType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _secondaryLabelType
        End Get
    End Property

    ''' <summary>
    ''' A required key into PalletCardFormat records. Changing it affects PalletCardFormat only when
    ''' that property is next read.
    ''' </summary>
    <DisplayName("Pallet Card Format")>
    <RadPropertyKey("[dbo].[Product]", "PalletCardFormatId")>
    <Required(ErrorMessage:="Pallet Card Format is required")>
    <UIHint("DDLPalletCardFormats")>
    <RadListFilter(True, 0)>
    Public Property PalletCardFormatId As Integer
        Get
            Return CInt(mDataRow("PalletCardFormatId"))
        End Get
        Set(value As Integer)
            mDataRow("PalletCardFormatId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the PalletCardFormat for PalletCardFormatId inside this product's transaction. Any
    ''' open failure clears _palletCardFormat and is raised as an ApplicationException.
    ''' </summary>
    Public ReadOnly Property PalletCardFormat As PalletCardFormat
        Get
            If _palletCardFormat Is Nothing Then
                _palletCardFormat = New PalletCardFormat(mSysArgs, mDbTransaction)
                _palletCardFormat.AddNew()
            End If
            With _palletCardFormat
                If CInt(.ID) <> PalletCardFormatId Then
                    If PalletCardFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(PalletCardFormatId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _palletCardFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _palletCardFormat
        End Get
    End Property

    ''' <summary>
    ''' A required key into ProductRelationType records. The setter stores any integer without
    ''' checking that such a record exists; an invalid key shows up only as a failed open when
    ''' ProductRelationType is read.
    ''' </summary>
    <DisplayName("Relation Type")>
    <RadPropertyKey("[dbo].[Product]", "ProductRelationTypeId")>
    <Required(ErrorMessage:="Relation Type is required")>
    <UIHint("DDLProductRelationTypes")>
    <RadListFilter(True, 0)>
    Public Property ProductRelationTypeId As Integer
        Get
            Return CInt(mDataRow("ProductRelationTypeId"))
        End Get
        Set(value As Integer)
            mDataRow("ProductRelationTypeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves ProductRelationTypeId with the shared cache-and-compare logic and returns the same
    ''' instance on repeated reads while the key is unchanged.
    ''' </summary>
    Public ReadOnly Property ProductRelationType As ProductRelationType
        Get
            If _productRelationType Is Nothing Then
                _productRelationType = New ProductRelationType(mSysArgs, mDbTransaction)
                _productRelationType.AddNew()
            End If
            With _productRelationType
                If CInt(.ID) <> ProductRelationTypeId Then
                    If ProductRelationTypeId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ProductRelationTypeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productRelationType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productRelationType
        End Get
    End Property

    ''' <summary>
    ''' A second AccountingBranch key that shares the DDLAccountingBranchs list with
    ''' AccountingBranchId. Nothing here forces the two keys to differ or to match.
    ''' </summary>
    <DisplayName("Accounting Sub Branch")>
    <RadPropertyKey("[dbo].[Product]", "AccountingSubBranchId")>
    <Required(ErrorMessage:="Accounting Sub Branch is required")>
    <UIHint("DDLAccountingBranchs")>
    Public Property AccountingSubBranchId As Integer
        Get
            Return CInt(mDataRow("AccountingSubBranchId"))
        End Get
        Set(value As Integer)
            mDataRow("AccountingSubBranchId") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an AccountingBranch for AccountingSubBranchId from its own cache field. If both keys
    ''' hold the same number, two separate objects load the same record.
    ''' </summary>
    Public ReadOnly Property AccountingSubBranch As AccountingBranch
        Get
            If _accountingSubBranch Is Nothing Then
                _accountingSubBranch = New AccountingBranch(mSysArgs, mDbTransaction)
                _accountingSubBranch.AddNew()
            End If
            With _accountingSubBranch
                If CInt(.ID) <> AccountingSubBranchId Then
                    If AccountingSubBranchId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(AccountingSubBranchId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _accountingSubBranch = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _accountingSubBranch
        End Get
    End Property

    ''' <summary>
    ''' A required key into EdiReportingUnit records, converted with CInt on every read.
    ''' </summary>
    <DisplayName("Edi Reporting Unit")>
    <RadPropertyKey("[dbo].[Product]", "EdiReportingUnitId")>
    <Required(ErrorMessage:="Edi Reporting Unit is required")>
    <UIHint("DDLEdiReportingUnits")>
    <RadListFilter(True, 0)>
    Public Property EdiReportingUnitId As Integer
        Get
            Return CInt(mDataRow("EdiReportingUnitId"))
        End Get
        Set(value As Integer)
            mDataRow("EdiReportingUnitId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the EdiReportingUnit for EdiReportingUnitId. A failed open leaves _ediReportingUnit
    ''' empty, so a retry builds a fresh object and tries again.
    ''' </summary>
    Public ReadOnly Property EdiReportingUnit As EdiReportingUnit
        Get
            If _ediReportingUnit Is Nothing Then
                _ediReportingUnit = New EdiReportingUnit(mSysArgs, mDbTransaction)
                _ediReportingUnit.AddNew()
            End If
            With _ediReportingUnit
                If CInt(.ID) <> EdiReportingUnitId Then
                    If EdiReportingUnitId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(EdiReportingUnitId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _ediReportingUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _ediReportingUnit
        End Get
    End Property

    ''' <summary>
    ''' A required key into Programme records, picked through the DDLProgrammes hint.
    ''' </summary>
    <DisplayName("Programme")>
    <RadPropertyKey("[dbo].[Product]", "ProgrammeId")>
    <Required(ErrorMessage:="Programme is required")>
    <UIHint("DDLProgrammes")>
    <RadListFilter(True, 0)>
    Public Property ProgrammeId As Integer
        Get
            Return CInt(mDataRow("ProgrammeId"))
        End Get
        Set(value As Integer)
            mDataRow("ProgrammeId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves ProgrammeId to a Programme object that shares mSysArgs and mDbTransaction with this
    ''' product, so the lookup runs inside any open transaction.
    ''' </summary>
    Public ReadOnly Property Programme As Programme
        Get
            If _programme Is Nothing Then
                _programme = New Programme(mSysArgs, mDbTransaction)
                _programme.AddNew()
            End If
            With _programme
                If CInt(.ID) <> ProgrammeId Then
                    If ProgrammeId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ProgrammeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _programme = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _programme
        End Get
    End Property

    ''' <summary>
    ''' A checkbox flag stored in the ExcludeFromPnL column. The display label is taken from the
    ''' attribute as it stands.
    ''' </summary>
    <DisplayName("Exclude From Pn L")>
    <RadPropertyKey("[dbo].[Product]", "ExcludeFromPnL")>
    <UIHint("CheckBox")>
    Public Property ExcludeFromPnL As Boolean
        Get
            Return CBool(mDataRow("ExcludeFromPnL"))
        End Get
        Set(value As Boolean)
            mDataRow("ExcludeFromPnL") = value
        End Set
    End Property

    ''' <summary>
    ''' A required decimal price stored directly in the row, with no conversion beyond CDec.
    ''' </summary>
    <DisplayName("Default Purchase Price")>
    <RadPropertyKey("[dbo].[Product]", "DefaultPurchasePrice")>
    <StringLength(12)>
    <Required(ErrorMessage:="Default Purchase Price is required")>
    Public Property DefaultPurchasePrice As Decimal
        Get
            Return CDec(mDataRow("DefaultPurchasePrice"))
        End Get
        Set(value As Decimal)
            mDataRow("DefaultPurchasePrice") = value
        End Set
    End Property

    ''' <summary>
    ''' This key has no Required attribute, so validation does not demand it. Even so, the getter
    ''' still needs a non-null column value, and -1 is the value that FruitLabel treats as no label.
    ''' </summary>
    <DisplayName("Fruit Label")>
    <RadPropertyKey("[dbo].[Product]", "FruitLabelId")>
    <UIHint("DDLFruitLabels")>
    <RadListFilter(True, 0)>
    Public Property FruitLabelId As Integer
        Get
            Return CInt(mDataRow("FruitLabelId"))
        End Get
        Set(value As Integer)
            mDataRow("FruitLabelId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves FruitLabelId. Because the key is optional, -1 is the usual case, and the getter
    ''' then returns a blank FruitLabel rather than Nothing.
    ''' </summary>
    Public ReadOnly Property FruitLabel As FruitLabel
        Get
            If _fruitLabel Is Nothing Then
                _fruitLabel = New FruitLabel(mSysArgs, mDbTransaction)
                _fruitLabel.AddNew()
            End If
            With _fruitLabel
                If CInt(.ID) <> FruitLabelId Then
                    If FruitLabelId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(FruitLabelId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _fruitLabel = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _fruitLabel
        End Get
    End Property

    ''' <summary>
    ''' An optional key into ItemBrand records, with no Required attribute. As with FruitLabelId, an
    ''' absent brand must be stored as a number, such as -1, not DBNull.
    ''' </summary>
    <DisplayName("Item Brand")>
    <RadPropertyKey("[dbo].[Product]", "ItemBrandId")>
    <UIHint("DDLItemBrands")>
    <RadListFilter(True, 0)>
    Public Property ItemBrandId As Integer
        Get
            Return CInt(mDataRow("ItemBrandId"))
        End Get
        Set(value As Integer)
            mDataRow("ItemBrandId") = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the ItemBrand for ItemBrandId with the shared compare-then-open logic. Callers can
    ''' test the returned object's ID rather than checking for Nothing.
    ''' </summary>
    Public ReadOnly Property ItemBrand As ItemBrand
        Get
            If _itemBrand Is Nothing Then
                _itemBrand = New ItemBrand(mSysArgs, mDbTransaction)
                _itemBrand.AddNew()
            End If
            With _itemBrand
                If CInt(.ID) <> ItemBrandId Then
                    If ItemBrandId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ItemBrandId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _itemBrand = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _itemBrand
        End Get
    End Property

    ''' <summary>
    ''' A required key into CountryOfOrigin records, chosen from the DDLCountryOfOrigins list.
    ''' </summary>
    <DisplayName("Country Of Origin")>
    <RadPropertyKey("[dbo].[Product]", "CountryOfOriginId")>
    <Required(ErrorMessage:="Country Of Origin is required")>
    <UIHint("DDLCountryOfOrigins")>
    <RadListFilter(True, 0)>
    Public Property CountryOfOriginId As Integer
        Get
            Return CInt(mDataRow("CountryOfOriginId"))
        End Get
        Set(value As Integer)
            mDataRow("CountryOfOriginId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves CountryOfOriginId. Repeated reads with an unchanged key reuse the cached object
    ''' without another database call.
    ''' </summary>
    Public ReadOnly Property CountryOfOrigin As CountryOfOrigin
        Get
            If _countryOfOrigin Is Nothing Then
                _countryOfOrigin = New CountryOfOrigin(mSysArgs, mDbTransaction)
                _countryOfOrigin.AddNew()
            End If
            With _countryOfOrigin
                If CInt(.ID) <> CountryOfOriginId Then
                    If CountryOfOriginId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(CountryOfOriginId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _countryOfOrigin = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _countryOfOrigin
        End Get
    End Property

    ''' <summary>
    ''' An optional decimal cost with no Required attribute, although CDec still throws if the
    ''' column is DBNull.
    ''' </summary>
    <DisplayName("Packing Cost")>
    <RadPropertyKey("[dbo].[Product]", "PackingCost")>
    <StringLength(12)>
    Public Property PackingCost As Decimal
        Get
            Return CDec(mDataRow("PackingCost"))
        End Get
        Set(value As Decimal)
            mDataRow("PackingCost") = value
        End Set
    End Property

    ''' <summary>
    ''' A checkbox flag held in the row. Nothing in this file acts on it; it is only read and
    ''' written.
    ''' </summary>
    <DisplayName("No Receivals Allowed")>
    <RadPropertyKey("[dbo].[Product]", "NoReceivalsAllowed")>
    <UIHint("CheckBox")>
    Public Property NoReceivalsAllowed As Boolean
        Get
            Return CBool(mDataRow("NoReceivalsAllowed"))
        End Get
        Set(value As Boolean)
            mDataRow("NoReceivalsAllowed") = value
        End Set
    End Property

    ''' <summary>
    ''' A checkbox flag converted with CBool. It throws on DBNull like the other flags.
    ''' </summary>
    <DisplayName("No Orders Allowed")>
    <RadPropertyKey("[dbo].[Product]", "NoOrdersAllowed")>
    <UIHint("CheckBox")>
    Public Property NoOrdersAllowed As Boolean
        Get
            Return CBool(mDataRow("NoOrdersAllowed"))
        End Get
        Set(value As Boolean)
            mDataRow("NoOrdersAllowed") = value
        End Set
    End Property

    ''' <summary>
    ''' A required decimal stored as-is. Validation comes only from the attributes, not from the
    ''' setter.
    ''' </summary>
    <DisplayName("Default Value")>
    <RadPropertyKey("[dbo].[Product]", "DefaultValue")>
    <StringLength(12)>
    <Required(ErrorMessage:="Default Value is required")>
    Public Property DefaultValue As Decimal
        Get
            Return CDec(mDataRow("DefaultValue"))
        End Get
        Set(value As Decimal)
            mDataRow("DefaultValue") = value
        End Set
    End Property

    ''' <summary>
    ''' A required key into Facility records. It has no RadListFilter attribute, unlike most of the
    ''' other keys.
    ''' </summary>
    <DisplayName("Default Order Facility")>
    <RadPropertyKey("[dbo].[Product]", "DefaultOrderFacilityId")>
    <Required(ErrorMessage:="Default Order Facility is required")>
    <UIHint("DDLFacilitys")>
    Public Property DefaultOrderFacilityId As Integer
        Get
            Return CInt(mDataRow("DefaultOrderFacilityId"))
        End Get
        Set(value As Integer)
            mDataRow("DefaultOrderFacilityId") = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the Facility for DefaultOrderFacilityId. It uses the shared pattern, so a -1 key
    ''' yields a blank Facility and any other key that fails to open throws.
    ''' </summary>
    Public ReadOnly Property DefaultOrderFacility As Facility
        Get
            If _defaultOrderFacility Is Nothing Then
                _defaultOrderFacility = New Facility(mSysArgs, mDbTransaction)
                _defaultOrderFacility.AddNew()
            End If
            With _defaultOrderFacility
                If CInt(.ID) <> DefaultOrderFacilityId Then
                    If DefaultOrderFacilityId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(DefaultOrderFacilityId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _defaultOrderFacility = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _defaultOrderFacility
        End Get
    End Property

    ''' <summary>
    ''' A required key into ProductGeneration records, read and written as a raw Integer.
    ''' </summary>
    <DisplayName("Generation")>
    <RadPropertyKey("[dbo].[Product]", "ProductGenerationId")>
    <Required(ErrorMessage:="Generation is required")>
    <UIHint("DDLProductGenerations")>
    <RadListFilter(True, 0)>
    Public Property ProductGenerationId As Integer
        Get
            Return CInt(mDataRow("ProductGenerationId"))
        End Get
        Set(value As Integer)
            mDataRow("ProductGenerationId") = value
        End Set
    End Property

    ''' <summary>
    ''' Resolves ProductGenerationId to a cached ProductGeneration and reopens the same instance
    ''' whenever the key no longer matches its ID.
    ''' </summary>
    Public ReadOnly Property ProductGeneration As ProductGeneration
        Get
            If _productGeneration Is Nothing Then
                _productGeneration = New ProductGeneration(mSysArgs, mDbTransaction)
                _productGeneration.AddNew()
            End If
            With _productGeneration
                If CInt(.ID) <> ProductGenerationId Then
                    If ProductGenerationId = -1 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(ProductGenerationId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            _productGeneration = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _productGeneration
        End Get
    End Property

    ''' <summary>
    ''' A required key for the default unit of measure, read with CInt. There is no lazy-loaded
    ''' companion object in this file, so callers get only the Integer key.
    ''' </summary>
    <DisplayName("Default Unit Of Measure")>
    <RadPropertyKey("[dbo].[Product]", "DefaultUnitOfMeasureId")>
    <Required(ErrorMessage:="Default Unit Of Measure is required")>
    <UIHint("DDLUnitOfMeasures")>
    Public Property DefaultUnitOfMeasureId As Integer
        Get
            Return CInt(mDataRow("DefaultUnitOfMeasureId"))
        End Get
        Set(value As Integer)
            mDataRow("DefaultUnitOfMeasureId") = value
        End Set
    End Property

#End Region

End Class
