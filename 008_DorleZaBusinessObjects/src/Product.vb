' Product is a data-row-backed business object for the [dbo].[Product] table, built on
' BaseBusinessClass. It translates property names into column names for filter expressions, and it
' gives the base class the key, display and lookup column names it needs. Related Variety, Grade
' and HandlingUnitType objects are loaded lazily. Each one is created with the same mSysArgs and
' mDbTransaction as this product, so it reads inside the same connection context. Column values
' such as ProduceId are read and written directly through mDataRow.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports DorleZa.DapperObjects.BusinessObjects
Imports DorleZa.Interfaces
Imports DorleZa.Interfaces.APIs.FreshPlatform
Imports DorleZa.Models
Imports Torvovia.Utilities
Imports DorleZa.Models.ProductionRun

<DataContract>
Partial Public Class Product
    Inherits BaseBusinessClass
    Implements IAllocationProduct
    Implements IFileImportObjectValidator

    ''' <summary>
    ''' Serves both as the DisplayMember and as a case label in GetPropertysFieldName, so renaming
    ''' it changes both the display column and the filterable name at once.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "ProductDescription"
    Public Const ClassNameToText As String = "Product"
    Public Const TABLE_NAME As String = "[dbo].[Product]"
    Public Const ProductCodeMaxLength As Integer = 50
    Public Const ProductDescriptionMaxLenght As Integer = 50

    Public SkipDbUniquesness As Boolean

    ''' <summary>
    ''' Translates a property's member name into the Product column that a filter expression must
    ''' use. Most names map to themselves, but some change: "ID" becomes the key column, and several
    ''' differ only in casing. For example, m.Name "Tce" returns "TCE" and "GstApplicable" returns
    ''' "GSTApplicable". A new property becomes filterable only once a case is added here.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        Dim propertysFieldName As String

        Select Case m.Name
            ' The generic ID member maps to ProductId, the same column that PrimaryKeyFieldName
            ' and ValueMember return.
            Case "ID"
                propertysFieldName = "ProductId"
            Case "VarietyId"
                propertysFieldName = "VarietyId"
            Case "GradeId"
                propertysFieldName = "GradeId"
            Case "ProduceId"
                propertysFieldName = "ProduceId"
            Case "HandlingUnitId"
                propertysFieldName = "HandlingUnitId"
            Case "PackTypeId"
                propertysFieldName = "PackTypeId"
            Case "ProductSizeId"
                propertysFieldName = "ProductSizeId"
            Case "PickingMethodId"
                propertysFieldName = "PickingMethodId"
            Case "ProductColourId"
                propertysFieldName = "ProductColourId"
            Case "ProductCode"
                propertysFieldName = "ProductCode"
            ' Matching on the constant keeps this case tied to the value of DISPLAY_FIELDNAME,
            ' which is "ProductDescription".
            Case DISPLAY_FIELDNAME
                propertysFieldName = DISPLAY_FIELDNAME
            Case "FruitPerPack"
                propertysFieldName = "FruitPerPack"
            Case "Weight"
                propertysFieldName = "Weight"
            Case "InwardsProduct"
                propertysFieldName = "InwardsProduct"
            Case "DeletedDate"
                propertysFieldName = "DeletedDate"
            Case "CreatedDateTime"
                propertysFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                propertysFieldName = "ConcurTimeStamp"
            Case "LogisticsProductMapping"
                propertysFieldName = "LogisticsProductMapping"
            ' Returned names keep the column's own casing, so LabelTypeId yields LabelTypeID and
            ' BrandId yields BrandID, not the property spelling.
            Case "LabelTypeId"
                propertysFieldName = "LabelTypeID"
            Case "BestBeforeDays"
                propertysFieldName = "BestBeforeDays"
            Case "ExternalProductCode"
                propertysFieldName = "ExternalProductCode"
            Case "ExternalProductBarCode"
                propertysFieldName = "ExternalProductBarCode"
            Case "LabelProductText"
                propertysFieldName = "LabelProductText"
            Case "BrandId"
                propertysFieldName = "BrandID"
            Case "OrderUnitTypeId"
                propertysFieldName = "OrderUnitTypeID"
            Case "ShowBrand"
                propertysFieldName = "ShowBrand"
            Case "ShowPackType"
                propertysFieldName = "ShowPackType"
            Case "ShowGrower"
                propertysFieldName = "ShowGrower"
            Case "ShowSize"
                propertysFieldName = "ShowSize"
            Case "ShowGrade"
                propertysFieldName = "ShowGrade"
            Case "CustomLabelText"
                propertysFieldName = "CustomLabelText"
            Case "ShowColour"
                propertysFieldName = "ShowColour"
            Case "ProductGroupId"
                propertysFieldName = "ProductGroupID"
            Case "ReportingUnitId"
                propertysFieldName = "ReportingUnitID"
            Case "OrderSizeId"
                propertysFieldName = "OrderSizeID"
            Case "LargeText"
                propertysFieldName = "LargeText"
            Case "VegFedLevy"
                propertysFieldName = "VegFedLevy"
            Case "VegFedPayable"
                propertysFieldName = "VegFedPayable"
            Case "ExportLabelCode"
                propertysFieldName = "ExportLabelCode"
            Case "ShowInStockTake"
                propertysFieldName = "ShowInStockTake"
            Case "StockTakeGroupId"
                propertysFieldName = "StockTakeGroupID"
            Case "ProductOf"
                propertysFieldName = "ProductOf"
            Case "ProductFreightCodeId"
                propertysFieldName = "ProductFreightCodeID"
            Case "NoPackingAllowed"
                propertysFieldName = "NoPackingAllowed"
            Case "OrderProduct"
                propertysFieldName = "OrderProduct"
            Case "Tce"
                propertysFieldName = "TCE"
            Case "DowngradeProductId"
                propertysFieldName = "DowngradeProductId"
            Case "ProductImage"
                propertysFieldName = "ProductImage"
            Case "DefaultSalesPrice"
                propertysFieldName = "DefaultSalesPrice"
            Case "GstApplicable"
                propertysFieldName = "GSTApplicable"
            Case "DisplayUntilDays"
                propertysFieldName = "DisplayUntilDays"
            Case "AccountingBranchId"
                propertysFieldName = "AccountingBranchId"
            Case "OrderVarietyId"
                propertysFieldName = "OrderVarietyId"
            Case "SendToGardeLinAsKg"
                propertysFieldName = "SendToGardeLinAsKg"
            Case "GrowingMethodId"
                propertysFieldName = "GrowingMethodId"
            Case "OverpackWeight"
                propertysFieldName = "OverpackWeight"
            Case "SecondaryLabelTypeId"
                propertysFieldName = "SecondaryLabelTypeId"
            Case "PalletCardFormatId"
                propertysFieldName = "PalletCardFormatId"
            Case "ProductRelationTypeId"
                propertysFieldName = "ProductRelationTypeId"
            Case "AccountingSubBranchId"
                propertysFieldName = "AccountingSubBranchId"
            Case "EdiReportingUnitId"
                propertysFieldName = "EdiReportingUnitId"
            Case "ProgrammeId"
                propertysFieldName = "ProgrammeId"
            Case "ExcludeFromPnL"
                propertysFieldName = "ExcludeFromPnL"
            Case "DefaultPurchasePrice"
                propertysFieldName = "DefaultPurchasePrice"
            Case "FruitLabelId"
                propertysFieldName = "FruitLabelId"
            Case "ItemBrandId"
                propertysFieldName = "ItemBrandId"
            Case "CountryOfOriginId"
                propertysFieldName = "CountryOfOriginId"
            Case "UnitEquivilant"
                propertysFieldName = "UnitEquivilant"
            Case "PackingCost"
                propertysFieldName = "PackingCost"
            Case "NoReceivalsAllowed"
                propertysFieldName = "NoReceivalsAllowed"
            Case "NoOrdersAllowed"
                propertysFieldName = "NoOrdersAllowed"
            Case "DefaultValue"
                propertysFieldName = "DefaultValue"
            Case "DefaultOrderFacilityId"
                propertysFieldName = "DefaultOrderFacilityId"
            Case "ProductGenerationId"
                propertysFieldName = "ProductGenerationId"
            Case "DefaultUnitOfMeasureId"
                propertysFieldName = "DefaultUnitOfMeasureId"

            ' Any unlisted name throws instead of returning Nothing, so the caller fails at once
            ' rather than building a filter on an unknown column. This includes navigation
            ' properties such as Variety or Grade.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return propertysFieldName

    End Function

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' The leading space lets this be appended straight onto LIST_SQL without extra spacing.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY ProductDescription"

    ''' <summary>
    ''' Returns the key plus three display columns; the last joins code and description. For
    ''' example, code "A1" and description "Apple" give [Product] = "A1 - Apple". Caption-style
    ''' aliases with spaces need the square brackets.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT ProductId, ProductCode As [Product Code], ProductDescription As [Product Description], ProductCode + ' - ' + ProductDescription AS [Product] FROM [dbo].[Product]"

    ''' <summary>
    ''' Loaded on first read by looking up the HandlingUnitType whose code equals the value from
    ''' GetHandlingUnitType. After that, the cached instance is returned unchanged on every later
    ''' read.
    ''' </summary>
    Public ReadOnly Property HandlingUnitType As HandlingUnitType
        Get
            If _handlingUnitType Is Nothing Then
                Dim handlingUnitTypeCode = GetHandlingUnitType()

                ' Passing this product's mSysArgs and mDbTransaction makes the lookup run in the
                ' same transaction as the product itself.
                _handlingUnitType = New HandlingUnitType(mSysArgs, mDbTransaction)

                With _handlingUnitType
                    Dim filterArgs = New HandlingUnitType.FilterArguments
                    ' The indexer argument "=" sets the comparison operator, so this is an
                    ' equality match on HandlingUnitTypeCode. The same name is passed as the
                    ' property list to OpenRecordWithProperties.
                    filterArgs.HandlingUnitTypeCode("=") = handlingUnitTypeCode
                    .OpenRecordWithProperties(filterArgs, New String() {"HandlingUnitTypeCode"})
                End With
            End If
            Return _handlingUnitType
        End Get
    End Property


    ''' <summary>
    ''' Stays Nothing until HandlingUnitType is first read.
    ''' </summary>
    Private _handlingUnitType As HandlingUnitType

#Region "Overrides"

    ''' <summary>
    ''' Gives the base class the Product-specific filter argument type, so generic filtering builds
    ''' Product.FilterArguments.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New Product.FilterArguments
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The text form is UniqueDescription, so anything that formats a Product as a string shows
    ''' that value instead of the type name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Lookups by find are keyed on ProductCode, not on the numeric ProductId.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember As String
        Get
            Return "ProductCode"
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "ProductId"
        End Get
    End Property

    ''' <summary>
    ''' The value column equals the primary key column, so a bound selection yields a ProductId.
    ''' </summary>
    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "ProductId"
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
    ''' Defers entirely to the base implementation; the override adds no behaviour of its own.
    ''' </summary>
    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

#End Region

#Region "Generated Properties"

    ''' <summary>
    ''' On first read, creates a blank Variety through AddNew. On each read, it compares the cached
    ''' ID with VarietyId and reloads only when they differ. A VarietyId of -1 gives a blank new
    ''' record instead of a database read. For example, cached ID 5 and VarietyId 7 trigger
    ''' OpenRecord(7), and a second read with VarietyId 7 reuses the cached object.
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
                        ' Any status other than SuccessfulCompletion counts as failure, and the
                        ' result's ErrorMessage is carried into the exception text.
                        Dim myResult As IMethodResult = .OpenRecord(VarietyId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.SuccessfulCompletion Then
                            ' Clearing the cache before throwing makes the next read start over
                            ' with a fresh object instead of reusing one whose open failed.
                            _variety = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _variety
        End Get
    End Property

    ''' <summary>
    ''' Follows the same pattern as Variety, keyed on GradeId. It reloads only on an ID mismatch,
    ''' gives a blank record for -1, and clears the cache and throws when the open fails.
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
                        Dim myResult As IMethodResult = .OpenRecord(GradeId)
                        If myResult.Result <> IMethodResult.MethodResultStatus.SuccessfulCompletion Then
                            _grade = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & myResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _grade
        End Get
    End Property

    ''' <summary>
    ''' The value is read and written straight through the ProduceId column of mDataRow with no
    ''' caching. A DBNull in that column makes CInt throw InvalidCastException. The attributes label
    ''' the field, mark it as required with its message, tie it to the [dbo].[Product] ProduceId
    ''' column, and name the UI hint and list-filter settings.
    ''' </summary>
    <DisplayName("Produce")>
    <RadPropertyKey("[dbo].[Product]", "ProduceId")>
    <Required(ErrorMessage:="Produce is required")>
    <UIHint("DDLProduces")>
    <RadListFilter(True, 0)>
    Public Property ProduceId As Integer
        Get
            Return CInt(mDataRow("ProduceId"))
        End Get
        Set(value As Integer)
            mDataRow("ProduceId") = value
        End Set
    End Property

    ''' <summary>
    ''' _variety and _grade hold the objects returned by Variety and Grade. Each is reused while its
    ''' ID matches the row's key column.
    ''' </summary>
    Private _variety As Variety

    Private _grade As Grade

    Private _produce As Produce

    Private _handlingUnit As HandlingUnit

    Private _packType As PackType

    Private _productSize As ProductSize

    Private _pickingMethod As PickingMethod

    Private _productColour As ProductColour

    Private _labelType As LabelType

    Private _brand As DorleZa.DapperObjects.BusinessObjects.Brand

    Private _orderUnitType As OrderUnitType

    Private _productGroup As ProductGroup

    Private _orderSize As OrderSize

    Private _stockTakeGroup As StockTakeGroup

    Private _productFreightCode As ProductFreightCode

    ''' <summary>
    ''' The field type is Product itself, so a product can refer to another product of the same
    ''' type.
    ''' </summary>
    Private _downgradeProduct As Product

    Private _accountingBranch As AccountingBranch

    Private _orderVariety As OrderVariety

    Private _growingMethod As GrowingMethod

    ''' <summary>
    ''' Uses the same LabelType type as _labelType but is a separate field, so the two label types
    ''' are held apart. Likewise, _accountingSubBranch reuses AccountingBranch alongside
    ''' _accountingBranch.
    ''' </summary>
    Private _secondaryLabelType As LabelType

    Private _palletCardFormat As PalletCardFormat

    Private _productRelationType As ProductRelationType

    Private _accountingSubBranch As AccountingBranch

    Private _ediReportingUnit As EdiReportingUnit

    Private _programme As Programme

    Private _fruitLabel As FruitLabel

    Private _itemBrand As ItemBrand

    Private _countryOfOrigin As CountryOfOrigin

    Private _defaultOrderFacility As Facility

    Private _productGeneration As ProductGeneration

    Private _defaultUnitOfMeasure As UnitOfMeasure

#End Region

End Class
