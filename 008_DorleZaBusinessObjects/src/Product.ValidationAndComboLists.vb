' Validates a product record and builds filtered product lists for combo boxes, grids, price-trend
' charts and mask creation. ValidateRecord runs every check in turn and collects each failure in
' one list. It does not stop at the first failure, so a caller gets every message, each tagged
' with a field key. Most list methods follow one pattern: build a Product.FilterArguments, set
' conditions for deleted date, inwards and order product, add optional id conditions, then pass
' the filter to FetchListForComboControl or FetchListForComboControlRegrade. The growing-method
' condition is added only when the ValidateGrowingMethodOnPacking setting from Registry.AppReg is
' on. The custom-SQL methods pair a fixed SELECT with a WHERE clause built from the filter and run
' it through the Torvovia.Core.Data helpers, using this instance's database objects and
' transaction.
Imports System.Data.Common
Imports DorleZa.Interfaces
Imports DorleZa.FreshplatformApiCommunication
Imports DorleZa.MYOBApiCommunication
Imports DorleZa.Models
Imports DorleZa.DapperObjects
Imports System.Text
Imports System.Linq


Partial Public Class Product
    Inherits Torvovia.Core.BaseBusinessClass
    Implements IAllocationProduct
    Implements IFileImportObjectValidator

#Region "Properties"

    ''' <summary>
    ''' Returns every broken rule as a ValidateRecordResult; an empty list means the record passed.
    ''' The checks are independent, so the list order follows the order of the checks below. The
    ''' only data read from outside this record is the linked accounting branches and one registry
    ''' setting.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of Torvovia.Interfaces.IValidateRecordResult)
        Dim oErrors As New List(Of Torvovia.Interfaces.IValidateRecordResult)

        ' 1. Produce
        If Me.VarietyId = 0 Then
            ' The first argument is the field key the message belongs to. For most ids, zero means
            ' "not chosen", so only an exact zero fails these checks and a negative id passes
            ' them.
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("VarietyId", "Variety must be specified."))
        End If
        If Me.GradeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("GradeId", "Grade must be specified."))
        End If
        If Me.ProduceId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProduceId", "Produce must be specified."))
        End If
        If Me.HandlingUnitId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("HandlingUnitId", "Handling Unit must be specified."))
        End If
        If Me.PackTypeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("PackTypeId", "Pack Type must be specified."))
        End If
        If Me.ProductSizeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProductSizeId", "Size must be specified."))
        End If
        If Me.PickingMethodId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("PickingMethodId", "Picking Method must be specified."))
        End If
        If Me.ProductColourId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProductColourId", "Colour must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ProductCode) Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProductCode", "Code must be specified."))
        End If
        If String.IsNullOrEmpty(Me.ProductDescription) Then
            ' The description error is keyed by the Product.DISPLAY_FIELDNAME constant rather than
            ' a literal field name.
            oErrors.Add(New Torvovia.Core.ValidateRecordResult(Product.DISPLAY_FIELDNAME, "Description must be specified."))
        End If
        If Me.LabelTypeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("LabelTypeID", "Label Type must be specified."))
        End If
        If Me.BrandId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("BrandID", "Brand must be specified."))
        End If
        If Me.ProductGroupId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProductGroupID", "Group must be specified."))
        End If
        ' Unlike the other ids, the reporting unit is rejected only when it is negative, so a zero
        ' ReportingUnitId passes.
        If Me.ReportingUnitId < 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ReportingUnitID", "Reporting Unit must be specified."))
        End If

        If Me.OrderSizeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("OrderSizeID", "Order Size must be specified."))
        End If

        If Me.AccountingSubBranchId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("AccountingSubBranchId", "Accounting Sub Branch must be specified."))
        End If

        ' Count and weight must be strictly positive: zero and negative values both fail, for
        ' example a FruitPerPack of 0 or a Weight of -1.
        If Me.FruitPerPack <= 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("FruitPerPack", "Count must be specified."))
        End If

        If Me.OrderUnitTypeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("OrderUnitTypeID", "Order Unit Type must be specified."))
        End If

        If Me.Weight <= 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("Weight", "Weight must be specified."))
        End If

        ' For non-inwards products, the group and order unit type checks are widened to include
        ' negative ids. A zero id fails both this check and the earlier one, so the list then
        ' holds two entries for that field.
        If Not Me.InwardsProduct Then
            If Me.ProductGroupId <= 0 Then
                oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProductGroupID", "Group must be specified."))
            End If
            If Me.OrderUnitTypeId <= 0 Then
                oErrors.Add(New Torvovia.Core.ValidateRecordResult("OrderUnitTypeID", "Order Unit Type must be specified."))
            End If
        End If

        ' 2. Marketing
        If Me.ProductFreightCodeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProductFreightCodeID", "Freight Code must be specified."))
        End If

        ' 3. Attributes
        If Me.DowngradeProductId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("DowngradeProductId", "Downgrade must be specified."))
        End If
        If Me.OrderVarietyId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("OrderVarietyId", "Order Variety must be specified."))
        End If
        If Me.GrowingMethodId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("GrowingMethodId", "Growing Method must be specified."))
        End If
        If Me.SecondaryLabelTypeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("SecondaryLabelTypeId", "Secondary Label Type must be specified."))
        End If
        If Me.PalletCardFormatId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("PalletCardFormatId", "Pallet Card Format must be specified."))
        End If

        ' The relation type decides which order unit type is allowed. A SubProduct must use
        ' MixCount, and any other relation type must not use it. When the relation type is zero,
        ' only the "must be specified" error is added and the MixCount rule is skipped. Example:
        ' relation SubProduct with any order unit type other than MixCount gives the first error.
        ' A non-sub relation with MixCount gives the second.
        If Me.ProductRelationTypeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult(NameOf(ProductRelationTypeId), "Relation Type must be specified."))
        Else
            If Me.ProductRelationTypeId = ProductRelationType.ProductRelationTypeIndex.SubProduct Then
                If Me.OrderUnitTypeId <> OrderUnitType.OrderUnitTypeIndex.MixCount Then
                    oErrors.Add(New Torvovia.Core.ValidateRecordResult(NameOf(OrderUnitTypeId), "Order Unit Type must be Mix Count for Sub Products."))
                End If
            Else
                If Me.OrderUnitTypeId = OrderUnitType.OrderUnitTypeIndex.MixCount Then
                    oErrors.Add(New Torvovia.Core.ValidateRecordResult(NameOf(OrderUnitTypeId), "Only Sub Products can have Mix Count Order Unit Type."))
                End If
            End If
        End If

        ' Loads the linked branch through the AccountingBranch property and checks that its code
        ' type is ProductAccount. The check runs only for positive ids, so an unset branch adds no
        ' error here.
        If Me.AccountingBranchId > 0 Then
            Dim acb As AccountingBranch = AccountingBranch
            If acb.AccountingCodeTypeId <> AccountingBranch.AccountingCodeTypeIndex.ProductAccount Then
                oErrors.Add(New Torvovia.Core.ValidateRecordResult(NameOf(Me.AccountingBranchId), $"Accounting Branch {acb.AccountingBranchCode} is not a product account code type."))
            End If
        End If

        ' The sub branch must have the ProductSubAccount code type. A zero sub-branch id already
        ' failed the "must be specified" check above, so it is not checked again here.
        If Me.AccountingSubBranchId > 0 Then
            Dim acb As AccountingBranch = AccountingSubBranch
            If acb.AccountingCodeTypeId <> AccountingBranch.AccountingCodeTypeIndex.ProductSubAccount Then
                oErrors.Add(New Torvovia.Core.ValidateRecordResult(NameOf(Me.AccountingSubBranchId), $"Accounting Sub Branch {acb.AccountingBranchCode} is not a product sub account code type."))
            End If
        End If

        If Me.EdiReportingUnitId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("EdiReportingUnitId", "Edi Reporting Unit must be specified."))
        End If

        If Me.ProgrammeId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ProgrammeId", "Programme must be specified."))
        End If

        ' Only a negative purchase price is rejected, so a DefaultPurchasePrice of zero is
        ' accepted.
        If Me.DefaultPurchasePrice < 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("DefaultPurchasePrice", "Default Purchase Price must be a positive decimal value."))
        End If

        If Me.FruitLabelId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("FruitLabelId", "Fruit Label must be specified."))
        End If

        If Me.ItemBrandId = 0 Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("ItemBrandId", "Item Brand must be specified."))
        End If

        ' LabelProductText is required only while the UseLabelProductTextForMasterDataSync setting
        ' is on. With the setting off, an empty or Nothing text passes.
        If Registry.AppReg(SysArgs).UseLabelProductTextForMasterDataSync AndAlso String.IsNullOrEmpty(Me.LabelProductText) Then
            oErrors.Add(New Torvovia.Core.ValidateRecordResult("LabelProductText", "Label Product Text must be specified."))
        End If

        Return oErrors
    End Function


    ''' <summary>
    ''' Calls OpenRecord for nProductId. Any result other than Successful becomes an
    ''' ArgumentException whose message carries the id and the result's error message.
    ''' </summary>
    Public Function QuantityPerPack(ByVal nProductId As Integer, ByVal nOrderTypeUnit As Integer) As Decimal
        Dim sErr As String = ""
        Dim oResult As Torvovia.Interfaces.IMethodResult
        oResult = Me.OpenRecord(nProductId)
        If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
            sErr = oResult.ErrorMessage
            Throw New ArgumentException("Unable To open product where Id = " & nProductId & ". " & sErr)
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Overrides the base property, returning Products.ProductCode and Products.ProductDescription
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            ' Produces "Code - Description". For example, code AP01 and description "Apple 18kg"
            ' give "AP01 - Apple 18kg". A Nothing part concatenates as an empty string, giving for
            ' example "AP01 - ".
            Dim strReturn As String

            Dim builder As New Text.StringBuilder

            ' The builder has just been created and is empty, so no separator is written before
            ' the code.
            If builder.Length > 0 Then builder.Append(", ")
            builder.Append(Me.ProductCode & " - " & Me.ProductDescription)

            strReturn = builder.ToString
            Return strReturn
        End Get
    End Property

#End Region

#Region "Data Access"

    ''' <summary>
    ''' Lists products whose DeletedDate is on or after the given date and whose OrderProduct flag
    ''' equals the order argument. The growing method narrows the list only when the registry
    ''' setting is on and the id is nonzero. A customerId of zero or less adds no customer
    ''' condition.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateOrder(ByVal value As Date, order As Boolean, growingMethodId As Integer, Optional customerId As Integer = 0) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            ' Starts from an empty parameter set so that only the conditions below reach the
            ' query.
            .ClearFilterParameters()
            .DeletedDate(" >= ") = value
            .OrderProduct(" = ") = order
            If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                If growingMethodId <> 0 Then .GrowingMethodId("=") = growingMethodId
            End If
            If customerId > 0 Then
                ' The customer condition is added as a raw Int32 FilterParameter named CustomerId,
                ' not through a typed filter property.
                .FilterParameters.Add(New Torvovia.Core.FilterParameter("CustomerId", DbType.Int32, customerId))
            End If
        End With
        Return Me.FetchListForComboControl(filter)
    End Function


    ''' <summary>
    ''' Lists non-order products whose inwards flag equals bInternal and whose DeletedDate is on or
    ''' after the given date. Each optional id narrows the list only when it is positive, so 0 means
    ''' "any". Example: nGradeId 5 with every other id at 0 filters on grade 5 alone.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateInternal(ByVal value As Date, ByVal bInternal As Boolean, Optional ByVal nGradeId As Integer = 0, Optional ByVal nHandlingUnitId As Integer = 0, Optional ByVal nProductSizeId As Integer = 0, Optional ByVal nProduceId As Integer = 0, Optional ByVal growingMethodId As Integer = 0, Optional ByVal customerId As Integer = 0) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .ClearFilterParameters()
            .DeletedDate(" >= ") = value
            .InwardsProduct(" = ") = bInternal
            .OrderProduct("=") = False
            If nGradeId > 0 Then .GradeId("=") = nGradeId
            If nHandlingUnitId > 0 Then .HandlingUnitId("=") = nHandlingUnitId
            If nProductSizeId > 0 Then .ProductSizeId("=") = nProductSizeId
            If nProduceId > 0 Then .ProduceId("=") = nProduceId
            If customerId > 0 Then
                .FilterParameters.Add(New Torvovia.Core.FilterParameter("CustomerId", DbType.Int32, customerId))
            End If
            ' Any nonzero growing-method id is applied, including a negative one, but only while
            ' ValidateGrowingMethodOnPacking is on.
            If growingMethodId <> 0 Then
                If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                    .GrowingMethodId("=") = growingMethodId
                End If
            End If
        End With
        Return Me.FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Same as the internal list, except that the variety condition covers every id returned by
    ''' Variety.GetLinkedVarietyIds for nVarietyId, not just nVarietyId itself.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateInternalPrimaryVarietyId(ByVal value As Date, ByVal bInternal As Boolean,
                                                                                  ByVal nVarietyId As Integer, Optional ByVal nGradeId As Integer = 0,
                                                                                  Optional ByVal nHandlingUnitId As Integer = 0, Optional ByVal nProductSizeId As Integer = 0,
                                                                                  Optional ByVal nProduceId As Integer = 0, Optional ByVal growingMethodId As Integer = 0, Optional customerId As Integer = 0) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .ClearFilterParameters()
            .DeletedDate(" >= ") = value
            .InwardsProduct(" = ") = bInternal
            .OrderProduct("=") = False
            ' A new Variety object, built with this instance's mSysArgs, resolves the linked ids.
            ' The resulting list is then set as the VarietyIds condition.
            Dim intList As List(Of Integer) = New Variety(mSysArgs).GetLinkedVarietyIds(nVarietyId)
            .VarietyIds("=") = intList
            If nGradeId > 0 Then .GradeId("=") = nGradeId
            If nHandlingUnitId > 0 Then .HandlingUnitId("=") = nHandlingUnitId
            If nProductSizeId > 0 Then .ProductSizeId("=") = nProductSizeId
            If nProduceId > 0 Then .ProduceId("=") = nProduceId
            If growingMethodId <> 0 Then
                If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                    .GrowingMethodId("=") = growingMethodId
                End If
            End If
            If customerId > 0 Then
                .FilterParameters.Add(New Torvovia.Core.FilterParameter("CustomerId", DbType.Int32, customerId))
            End If
        End With
        Return Me.FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Same as the internal list, but it always restricts to the exact nVarietyId. That condition
    ''' is set even when the id is 0.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateInternalVarietyId(ByVal value As Date, ByVal bInternal As Boolean,
                                                                      ByVal nVarietyId As Integer, Optional ByVal nGradeId As Integer = 0,
                                                                      Optional ByVal nHandlingUnitId As Integer = 0, Optional ByVal nProductSizeId As Integer = 0,
                                                                      Optional ByVal nProduceId As Integer = 0, Optional ByVal growingMethodId As Integer = 0, Optional customerId As Integer = 0) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .ClearFilterParameters()
            .DeletedDate(" >= ") = value
            .InwardsProduct(" = ") = bInternal
            .VarietyId(" = ") = nVarietyId
            .OrderProduct("=") = False
            If nGradeId > 0 Then .GradeId("=") = nGradeId
            If nHandlingUnitId > 0 Then .HandlingUnitId("=") = nHandlingUnitId
            If nProductSizeId > 0 Then .ProductSizeId("=") = nProductSizeId
            If nProduceId > 0 Then .ProduceId("=") = nProduceId
            If growingMethodId <> 0 Then
                If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                    .GrowingMethodId("=") = growingMethodId
                End If
            End If
            If customerId > 0 Then
                .FilterParameters.Add(New Torvovia.Core.FilterParameter("CustomerId", DbType.Int32, customerId))
            End If
        End With
        Return Me.FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Regrade variant in which grade, handling unit, size, produce and variety are all applied
    ''' unconditionally, so a zero id filters on zero rather than being skipped. The growing method
    ''' is applied whenever the setting is on, even when it is zero. The isRegrade flag is passed
    ''' through to FetchListForComboControlRegrade.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDateInternalVarietyIdRegrade(ByVal value As Date, ByVal bInternal As Boolean,
                                                                      ByVal nVarietyId As Integer, ByVal isRegrade As Boolean, ByVal gradeId As Integer,
                                                                      ByVal handlingUnitId As Integer, ByVal sizeId As Integer,
                                                                      ByVal produceId As Integer, ByVal growingMethodId As Integer) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .ClearFilterParameters()
            .DeletedDate(" >= ") = value
            .InwardsProduct(" = ") = bInternal
            .GradeId("=") = gradeId
            .HandlingUnitId("=") = handlingUnitId
            .ProductSizeId("=") = sizeId
            .ProduceId("=") = produceId
            .VarietyId(" = ") = nVarietyId
            .OrderProduct("=") = False
            If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                .GrowingMethodId("=") = growingMethodId
            End If
        End With
        Return Me.FetchListForComboControlRegrade(filter, isRegrade)
    End Function

    ''' <summary>
    ''' Builds a grouped price-trend query. viewAtFieldId and viewAtFieldDesc are placed by
    ''' String.Format into both the SELECT list and the GROUP BY, so the result has one row per
    ''' field value, payment run and start date, ordered by payment run number.
    ''' </summary>
    Public Function GetProductTrendDataTable(params As List(Of Torvovia.Interfaces.IFilterParameter), ByVal viewAtFieldId As String, ByVal viewAtFieldDesc As String, ByVal useOrderRates As Boolean) As DataTable

        ' AveragePrice is weighted by units. For example, 10 units at 2.00 and 30 units at 3.00
        ' give (20 + 90) / 40 = 2.75. When the group's total units is 0, the CASE falls back to a
        ' plain AVG(Rate) and avoids a division by zero. StartDate is converted with SQL Server
        ' style 5, which gives dd-mm-yy text.
        Const SQL_SELECT_STATEMENT As String = "Select {0}, PaymentRunNumber, {1}, Convert(VARCHAR(8), StartDate, 5) As StartDate, CASE SUM(TotalUnits) WHEN 0 then AVG(Rate) else Sum(TotalUnits * Rate) / SUM(TotalUnits) end  AS AveragePrice FROM {2}"
        Const SQL_GROUP_BY_AND_ORDER_BY As String = " GROUP BY {0}, PaymentRunNumber, {1}, StartDate ORDER BY PaymentRunNumber"
        Dim viewName As String = "vw_ProductTrend"
        ' useOrderRates switches the source view from vw_ProductTrend to
        ' vw_ProductTrendOrderRates. The SQL text is otherwise unchanged.
        If useOrderRates Then
            viewName = "vw_ProductTrendOrderRates"
        End If
        Dim sql As String = String.Format(SQL_SELECT_STATEMENT, viewAtFieldId, viewAtFieldDesc, viewName)
        ' The same params list is used to build the WHERE text and is also passed to CreateCommand
        ' together with it.
        Dim where As String = Torvovia.Core.Data.CreateWhereFromArrayList(params)
        Dim orderBy As String = String.Format(SQL_GROUP_BY_AND_ORDER_BY, viewAtFieldId, viewAtFieldDesc)
        ' Create a command
        Using comm As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, params, sql, where, orderBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, comm)
        End Using
    End Function

    ''' <summary>
    ''' Filters only on creation time, returning products created on or after the given value as
    ''' Product objects. No deleted-date or inwards condition is set.
    ''' </summary>
    Public Function ListAsProductsByCreatedDate(ByVal value As Date) As List(Of Product)
        Dim filter As New Product.FilterArguments
        filter.CreatedDateTime(">=") = value

        Return Me.ListAsProducts(filter)
    End Function

    ''' <summary>
    ''' Lists non-order products for one exact variety and inwards flag whose DeletedDate is on or
    ''' after the given date. The query adds count and brand columns.
    ''' </summary>
    Public Function FetchListForComboControlByInternalVarietyIdAdditionalFields(ByVal value As Date, ByVal bInternal As Boolean, ByVal nVarietyId As Integer) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .ClearFilterParameters()
            .DeletedDate(">=") = value
            .InwardsProduct("=") = bInternal
            .VarietyId("=") = nVarietyId
            .OrderProduct("=") = False
        End With
        Return FetchListForComboControlAdditionalFields(filter)
    End Function

    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws SystemException.
    ''' The SELECT returns the id, the code, the description, FruitPerPack cast to text as Count,
    ''' and the brand description. Because of the inner join with Brand, products without a matching
    ''' brand row are left out.
    ''' </summary>
    Public Shadows Function FetchListForComboControlAdditionalFields(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Dim SQL_SELECT As String
        Dim SQL_ORDER_BY As String
        Dim SQL_LIST_PREFIX As String
        Dim SQL_WHERE As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                SQL_LIST_PREFIX = ""
                SQL_ORDER_BY = ""
                SQL_SELECT = "SELECT Product.ProductId AS ID, Product.ProductCode, Product.ProductDescription AS Description, CAST(Product.FruitPerPack as varchar(10)) AS Count, Brand.BrandDescription AS Brand FROM Product INNER JOIN Brand ON Product.BrandID = Brand.BrandID"
                ' Results are sorted by product code and then by description.
                SQL_ORDER_BY = " ORDER BY dbo.[Product].ProductCode ASC, dbo.[Product].ProductDescription ASC"
                If filterArgs Is Nothing Then filterArgs = New Product.FilterArguments
                ' Adds an Id greater than -1 condition directly on the caller's filter object, so
                ' the condition is still present on that object after the call returns.
                CType(filterArgs, Product.FilterArguments).Id(">") = -1
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument Not supported.")
        End Select
        SQL_WHERE = Me.CreateWhereFromArrayList(filterArgs)

        ' Calls the FetchListForComboControl overload that takes the custom SELECT, WHERE, ORDER
        ' BY and prefix text instead of its own default query.
        Return FetchListForComboControl(filterArgs, SQL_SELECT, SQL_WHERE, SQL_ORDER_BY, SQL_LIST_PREFIX)
    End Function

    ''' <summary>
    ''' Returns whatever FetchList returns for the custom SELECT, with the caller supplying the
    ''' ORDER BY text. Because the join with ProductToPalletType is a left outer join, a product
    ''' without a pallet type appears once with PalletTypeId -1. A product with several pallet types
    ''' appears once per pallet type.
    ''' </summary>
    Public Function FetchListCustomCombo(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments, ByVal orderBySql As String) As Object

        If filterArgs Is Nothing Then filterArgs = New Product.FilterArguments
        Dim SQL_LIST_POSTFIX As String = ""

        ' DisplayMember joins code and description with a hyphen and no spaces, for example
        ' "AP01-Apple 18kg".
        Dim SQL_SELECT As String = "SELECT Product.ProductId AS ID, Product.ProductCode AS Code, Product.ProductDescription AS Description, Product.ProductCode + '-' + ProductDescription AS DisplayMember, Product.ProduceId, Product.VarietyId, Product.GradeId, Product.HandlingUnitId, Product.ProductSizeId, Product.InwardsProduct AS Inwards, ISNULL(ProductToPalletType.PalletTypeId, -1) AS PalletTypeId FROM dbo.Product LEFT OUTER JOIN ProductToPalletType ON Product.ProductId = ProductToPalletType.ProductId"
        Dim sWhere As String = Me.CreateWhereFromArrayList(filterArgs)
        Dim value As Object = Me.FetchList(filterArgs, SQL_SELECT, sWhere, orderBySql, SQL_LIST_POSTFIX)

        Return value
    End Function

    ''' <summary>
    ''' Lists the products a supplier can supply through its plantings. Plantings are matched to
    ''' products on both produce and variety. Every join is an inner join, so a product also needs a
    ''' pallet-type link, a size, a grade and a handling unit to appear.
    ''' </summary>
    Public Function FetchDetailedListCustomCombo(ByVal supplierId As Integer) As Object

        Dim filterArgs As New Product.FilterArguments
        Dim SQL_LIST_POSTFIX As String = ""
        Dim orderBySql As String = ""
        ' The supplier id is formatted into the SQL as an integer literal. This condition is
        ' appended after the fixed WHERE text with AND.
        Dim andSupplier As String = String.Format(" AND SupplierId = {0}", supplierId)
        Dim SQL_SELECT As String = "SELECT dbo.SupplierModule.SupplierId, dbo.Planting.PlantingId, dbo.Product.ProductId, dbo.Product.ProductCode, dbo.Product.ProductDescription, dbo.Product.InwardsProduct, " &
            "dbo.Product.ProductCode + '-' + dbo.Product.ProductDescription AS ProductDisplayMember, dbo.Grade.GradeId, dbo.Grade.GradeCode, " &
            "dbo.Grade.GradeDescription, dbo.HandlingUnit.HandlingUnitId, dbo.HandlingUnit.HandlingUnitCode, " &
            "dbo.HandlingUnit.HandlingUnitDescription, dbo.ProductSize.ProductSizeId, dbo.ProductSize.ProductSizeCode, " &
            "dbo.ProductSize.ProductSizeDescription, dbo.ProductToPalletType.PalletTypeId " &
            "FROM dbo.Planting INNER JOIN " &
            "dbo.Produce ON dbo.Planting.ProduceId = dbo.Produce.ProduceId AND dbo.Planting.ProduceId = dbo.Produce.ProduceId INNER JOIN " &
            "dbo.Variety ON dbo.Planting.VarietyId = dbo.Variety.VarietyId INNER JOIN " &
            "dbo.Product ON dbo.Produce.ProduceId = dbo.Product.ProduceId AND dbo.Variety.VarietyId = dbo.Product.VarietyId INNER JOIN " &
            "dbo.ProductToPalletType ON dbo.Product.ProductId = dbo.ProductToPalletType.ProductId INNER JOIN " &
            "dbo.ProductSize ON dbo.Product.ProductSizeId = dbo.ProductSize.ProductSizeId INNER JOIN " &
            "dbo.Grade ON dbo.Product.GradeId = dbo.Grade.GradeId INNER JOIN " &
            "dbo.HandlingUnit ON dbo.Product.HandlingUnitId = dbo.HandlingUnit.HandlingUnitId INNER JOIN " &
            "dbo.SupplierModule ON dbo.Planting.SupplierModuleId = dbo.SupplierModule.SupplierModuleId"
        ' A row is kept only when the planting, product, grade, handling unit, size and
        ' pallet-type link all have a DeletedDate later than the current database time.
        Dim SQL_WHERE As String = "WHERE (dbo.Planting.DeletedDate > GETDATE()) AND (dbo.Product.DeletedDate > GETDATE()) AND (dbo.Grade.DeletedDate > GETDATE()) AND (dbo.HandlingUnit.DeletedDate > GETDATE()) AND " &
                                  "(dbo.ProductSize.DeletedDate > GETDATE()) AND (dbo.ProductToPalletType.DeletedDate > GETDATE())" & andSupplier
        Dim value As Object = Me.FetchList(filterArgs, SQL_SELECT, SQL_WHERE, orderBySql, SQL_LIST_POSTFIX)

        Return value
    End Function

    ''' <summary>
    ''' Lists products for one produce and inwards flag. When varietyId is positive, it restricts to
    ''' that single variety. Otherwise it restricts to the varieties linked to primaryVarietyId.
    ''' Grade, handling unit and size narrow the list only when positive.
    ''' </summary>
    Public Function FetchListForComboControlByPrimaryVarietyId(ByVal primaryVarietyId As Integer, ByVal produceId As Integer, ByVal deletedDate As Date,
                                                   ByVal inwardsProduct As Boolean, Optional ByVal gradeId As Integer = 0,
                                                   Optional ByVal handlingUnitId As Integer = 0, Optional ByVal productSizeId As Integer = 0,
                                                   Optional ByVal varietyId As Integer = 0, Optional ByVal growingMethodId As Integer = 0) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = produceId
            .InwardsProduct("=") = inwardsProduct
            .OrderProduct("=") = False
            If gradeId > 0 Then .GradeId("=") = gradeId
            If handlingUnitId > 0 Then .HandlingUnitId("=") = handlingUnitId
            If productSizeId > 0 Then .ProductSizeId("=") = productSizeId
            If varietyId > 0 Then
                .VarietyId("=") = varietyId
            Else
                Dim intList As List(Of Integer) = New Variety(mSysArgs).GetLinkedVarietyIds(primaryVarietyId)
                ' The linked variety ids are added as one list-valued parameter on the Product
                ' table's VarietyId field with the "=" operator.
                .AddParameter(Product.TABLE_NAME, Product.FieldNames.VarietyId, DbType.Int32, intList, "=")
            End If
            If growingMethodId <> 0 Then
                If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                    .GrowingMethodId("=") = growingMethodId
                End If
            End If
        End With
        Return Me.FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Lists non-order products for one produce with the given inwards flag whose DeletedDate is on
    ''' or after deletedDate. The optional grade, handling unit, size and variety ids apply only
    ''' when positive.
    ''' </summary>
    Public Function FetchListForComboControlByProduceId(ByVal value As Integer, ByVal deletedDate As Date,
                                                        ByVal inwardsProduct As Boolean, Optional ByVal gradeId As Integer = 0,
                                                        Optional ByVal handlingUnitId As Integer = 0, Optional ByVal productSizeId As Integer = 0,
                                                        Optional ByVal varietyId As Integer = 0, Optional ByVal growingMethodId As Integer = 0) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
            .InwardsProduct("=") = inwardsProduct
            .OrderProduct("=") = False
            If gradeId > 0 Then .GradeId("=") = gradeId
            If handlingUnitId > 0 Then .HandlingUnitId("=") = handlingUnitId
            If productSizeId > 0 Then .ProductSizeId("=") = productSizeId
            If varietyId > 0 Then .VarietyId("=") = varietyId
            If growingMethodId <> 0 Then
                If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                    .GrowingMethodId("=") = growingMethodId
                End If
            End If
        End With
        Return Me.FetchListForComboControl(filter)
    End Function

    ''' <summary>
    ''' Regrade counterpart of the produce list in which every id is applied unconditionally,
    ''' including zeros. The growing method is applied whenever the setting is on. The isRegrade
    ''' flag is passed to FetchListForComboControlRegrade.
    ''' </summary>
    Public Function FetchListForComboControlByProduceIdRegrade(ByVal value As Integer, ByVal deletedDate As Date,
                                                        ByVal inwardsProduct As Boolean, ByVal isRegrade As Boolean,
                                                        ByVal gradeId As Integer,
                                                        ByVal handlingUnitId As Integer,
                                                        ByVal productSizeId As Integer,
                                                        ByVal varietyId As Integer,
                                                        ByVal growingMethodId As Integer) As DataTable
        Dim filter As New Product.FilterArguments
        With filter
            .DeletedDate(">=") = deletedDate
            .ProduceId("=") = value
            .GradeId("=") = gradeId
            .HandlingUnitId("=") = handlingUnitId
            .ProductSizeId("=") = productSizeId
            .InwardsProduct("=") = inwardsProduct
            .VarietyId("=") = varietyId
            .OrderProduct("=") = False
            If Registry.AppReg(mSysArgs, Nothing).ValidateGrowingMethodOnPacking Then
                .GrowingMethodId("=") = growingMethodId
            End If
        End With
        Return Me.FetchListForComboControlRegrade(filter, isRegrade)
    End Function

    ''' <summary>
    ''' Delegates to a vw_SupplierProducts object built with mSysArgs. It returns that view's rows
    ''' for the one supplier id.
    ''' </summary>
    Public Function ListAsDataTableBySupplier(supplierId As Integer) As DataTable
        Dim x As New vw_SupplierProducts(mSysArgs, Nothing)
        Dim filter As New vw_SupplierProducts.FilterArguments
        filter.SupplierId("=") = supplierId
        Return x.ListAsDataTable(filter)
    End Function

    ''' <summary>
    ''' Grid list with code, description, a combined "Code - Description" column and the four lookup
    ''' ids. The inner joins drop any product without a matching produce, variety, grade or size
    ''' row. Rows are sorted by the class's LIST_SQL_ORDER_BY constant.
    ''' </summary>
    Public Function ListAsDataTablePortalGrid(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
        Const SQL_SELECT As String = "SELECT Product.ProductId, Product.ProductCode AS [Product Code], Product.ProductDescription AS [Product Description], " &
            "Product.ProductCode + ' - ' + ProductDescription AS Product, Produce.ProduceId, Variety.VarietyId, " &
            "Grade.GradeId, ProductSize.ProductSizeId " &
                "FROM Product " &
                "INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId " &
                "INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId " &
                "INNER JOIN Grade ON Product.GradeId = Grade.GradeId " &
                "INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId"
        Const SQL_ORDER_BY As String = LIST_SQL_ORDER_BY
        Const SQL_LIST_PREFIX As String = ""

        Dim sWhere As String = Me.CreateWhereFromArrayList(filterArgs)

        ' Create a command
        Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL_SELECT, sWhere, SQL_ORDER_BY, SQL_LIST_PREFIX)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
    End Function

    ''' <summary>
    ''' Returns the lookup codes and descriptions that describe a product, one row per product
    ''' matching the filter. All eleven joins are inner joins, so a product missing any of those
    ''' lookups is left out.
    ''' </summary>
    Public Function FetchProductDataForMaskCreation(ByVal filterArgs As Product.FilterArguments,
                                                    ByVal isPreview As Boolean) As DataTable

        Dim oDataTable As DataTable
        Dim SQL_SELECT As String
        Dim SQL_ORDER_BY As String
        Dim SQL_LIST_PREFIX As String

        ' A preview adds TOP(1), so at most one row comes back; a full run adds only a space and
        ' returns every match.
        Dim sTopClause As String = If(isPreview, " TOP(1) ", " ")
        ' GrowingMethod columns are named Code and Description, so they are aliased to
        ' GrowingMethodCode and GrowingMethodDescription to match the naming of the other lookup
        ' columns.
        SQL_SELECT = "SELECT" & sTopClause &
            "Product.ProductId, " &
             "Produce.ProduceCode, " &
             "Produce.ProduceDescription, " &
             "Variety.VarietyCode, " &
             "Variety.VarietyDescription, " &
             "HandlingUnit.HandlingUnitCode, " &
             "HandlingUnit.HandlingUnitDescription, " &
            "Grade.GradeCode, " &
            "Grade.GradeDescription, " &
            "ProductSize.ProductSizeCode, " &
            "ProductSize.ProductSizeDescription, " &
            "ProductColour.ProductColourCode, " &
            "ProductColour.ProductColourDescription, " &
            "PickingMethod.PickingMethodCode, " &
            "PickingMethod.PickingMethodDescription, " &
            "PackType.PackTypeCode, " &
            "PackType.PackTypeDescription, " &
            "Brand.BrandCode, " &
            "Brand.BrandDescription, " &
            "GrowingMethod.Code AS GrowingMethodCode, " &
            "GrowingMethod.Description AS GrowingMethodDescription, " &
            "OrderSize.OrderSizeCode, " &
             "OrderSize.OrderSizeDescription, " &
             "OrderVariety.OrderVarietyCode, " &
             "OrderVariety.OrderVarietyDescription " &
             "FROM Product " &
             "INNER JOIN Variety ON Product.VarietyId = Variety.VarietyId " &
             "INNER JOIN ProductSize ON Product.ProductSizeId = ProductSize.ProductSizeId " &
             "INNER JOIN ProductColour ON Product.ProductColourId = ProductColour.ProductColourId " &
             "INNER JOIN Produce ON Product.ProduceId = Produce.ProduceId " &
             "INNER JOIN PickingMethod ON Product.PickingMethodId = PickingMethod.PickingMethodId " &
             "INNER JOIN PackType ON Product.PackTypeId = PackType.PackTypeId " &
             "INNER JOIN OrderVariety ON Product.OrderVarietyId = OrderVariety.OrderVarietyId " &
             "INNER JOIN OrderSize ON Product.OrderSizeID = OrderSize.OrderSizeID " &
             "INNER JOIN HandlingUnit ON Product.HandlingUnitId = HandlingUnit.HandlingUnitId " &
             "INNER JOIN GrowingMethod ON Product.GrowingMethodId = GrowingMethod.GrowingMethodId " &
             "INNER JOIN Grade ON Product.GradeId = Grade.GradeId " &
             "INNER JOIN Brand ON Product.BrandID = Brand.BrandID"
        SQL_ORDER_BY = LIST_SQL_ORDER_BY
        SQL_LIST_PREFIX = ""
        Dim sWhere As String = Me.CreateWhereFromArrayList(filterArgs)
        ' Create a command
        Using oDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, SQL_SELECT, sWhere, SQL_ORDER_BY, SQL_LIST_PREFIX)
            ' The command is disposed by the Using block after the table is filled, and the filled
            ' DataTable is returned to the caller.
            oDataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, oDbCommand)
            Return oDataTable
        End Using
    End Function

#End Region
End Class
