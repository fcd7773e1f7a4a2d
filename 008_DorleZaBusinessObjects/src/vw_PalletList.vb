' Reads pallet rows from the database view dbo.vw_PalletList and returns them as DataTables. The
' nested FilterArguments class turns typed property assignments into filter entries keyed by this
' view's column names. ListAsDataTable passes those entries to the helpers
' CreateWhereFromArrayList, CreateCommand and ExecuteDataTable, together with the system arguments
' and transaction captured by the constructor. GetPropertysFieldName, FieldNames and
' ListAsDataTableColumnIndex each repeat the same 34 view columns, so a column added or renamed in
' the view has to change in all three and in both SELECT lists. The second ListAsDataTable
' overload can also exclude pallets by market, and it can fold rows that differ only by supplier
' into one row per pallet number and product.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common

<Runtime.Serialization.DataContract()> _
Public Class vw_PalletList

    ''' <summary>
    ''' Set only by the constructor, and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' every query.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed with the system arguments to each command, so queries from this instance run under
    ''' whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used by every FilterArguments property as the table part of its filter entry, and returned
    ''' by the TableName property.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PalletList"

    ''' <summary>
    ''' Maps a property's member name to the view column it filters on. Most names map to
    ''' themselves. Where a column has a space or a capital "ID", the returned text differs. For
    ''' example, a MemberInfo named ProductSize yields "Product Size", and BrandId yields "BrandID".
    ''' A null member fails with NullReferenceException when m.Name is read.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PalletId" : Return "PalletId"
            Case "PalletNumber" : Return "PalletNumber"
            Case "Product" : Return "Product"
            Case "ProductId" : Return "ProductId"
            Case "Count" : Return "Count"
            Case "Variety" : Return "Variety"
            Case "VarietyId" : Return "VarietyId"
            Case "GradeId" : Return "GradeId"
            Case "Grade" : Return "Grade"
            Case "ProductSizeId" : Return "ProductSizeId"
            Case "ProductSize" : Return "Product Size"
            ' This is one of the cases where the column spelling differs from the property, with
            ' "ID" in capitals. The same holds for PalletTypeId, PalletStatusId and
            ' OrderUnitTypeId.
            Case "BrandId" : Return "BrandID"
            Case "Brand" : Return "Brand"
            Case "FacilityId" : Return "FacilityId"
            Case "Facility" : Return "Facility"
            Case "PalletTypeId" : Return "PalletTypeID"
            Case "PalletType" : Return "Pallet Type"
            Case "PalletStatusId" : Return "PalletStatusID"
            Case "Status" : Return "Status"
            Case "Units" : Return "Units"
            Case "HandlingUnitId" : Return "HandlingUnitId"
            Case "HandlingUnit" : Return "Handling Unit"
            Case "ProduceId" : Return "ProduceId"
            Case "ProduceCode" : Return "ProduceCode"
            Case "InwardsProduct" : Return "InwardsProduct"
            Case "PackedDate" : Return "PackedDate"
            Case "SupplierId" : Return "SupplierId"
            Case "Supplier" : Return "Supplier"
            Case "CurrentLocation" : Return "CurrentLocation"
            Case "PartPallet" : Return "PartPallet"
            Case "ProductWeight" : Return "ProductWeight"
            Case "PackWeight" : Return "PackWeight"
            Case "OrderUnitTypeId" : Return "OrderUnitTypeID"
            Case "GrowingMethodId" : Return "GrowingMethodId"
            ' Any member not listed here, including members this class does not declare, ends the
            ' lookup with NotSupportedException rather than returning a guessed column name.
            Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' GetType is resolved at run time, so a derived class reports its own type name instead of
    ''' "vw_PalletList".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Lets an instance report its view name without callers referring to the shared constant.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Collects filter conditions for ListAsDataTable. Each setter records the view column, its
    ''' DbType, the value and an optional operator that defaults to "=", so PalletId("&lt;&gt;") = 5
    ''' asks for rows whose PalletId differs from 5. Getters read the stored value back by column
    ''' name and ignore the operator argument.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' The list properties are write-only and pass two extra name arguments to SetFilter, so a
        ''' list is stored differently from a single value. The PalletNumbers and PalletNumber
        ''' properties both target the PalletNumber column.
        ''' </summary>
        Public WriteOnly Property PalletNumbers(Optional ByVal arithOperator As String = "=") As [List](Of String)
            Set(ByVal value As [List](Of String))
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator, "PalletNumbers", "PalletNumbers")
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Nothing converted to Integer is 0, and this 0 is the value handed to
                ' GetFilterValue alongside the column name.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column is PalletId, as for the single-value property. Only the DbType, the list
        ''' value and the two extra names are passed differently.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' String filters pass an empty string to GetFilterValue where the numeric ones
                ' pass 0.
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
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

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Count", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property Variety(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Variety", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Variety", DbType.String, value, arithOperator)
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

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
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

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Grade", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Grade", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property ProductSize(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The space in "Product Size" must match the view column exactly. This is the same
                ' text GetPropertysFieldName and FieldNames.ProductSize produce.
                Return GetFilterValue(Of String)(TABLE_NAME, "Product Size", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product Size", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Both the getter and the setter use "BrandID" with a capital D, so the stored
                ' filter and the lookup agree.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property Brand(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Brand", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Brand", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "FacilityId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property Facility(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Facility", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Facility", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Spelled "Pallet Type" with a space, matching FieldNames.PalletType, although the
                ' property name has no space.
                Return GetFilterValue(Of String)(TABLE_NAME, "Pallet Type", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Pallet Type", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletStatusID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property Status(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Status", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Status", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Units(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "Units", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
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

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property HandlingUnit(Optional ByVal arithOperator As String = "=") As String
            Get
                ' "Handling Unit" keeps the view's space, while HandlingUnitId above has none.
                Return GetFilterValue(Of String)(TABLE_NAME, "Handling Unit", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Handling Unit", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property InwardsProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' For Boolean, Nothing becomes False, so the getter's value cannot by itself tell
                ' False from an unset filter.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "InwardsProduct", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "InwardsProduct", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PackedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing as Date is Date.MinValue, the value passed to GetFilterValue here.
                Return GetFilterValue(Of Date)(TABLE_NAME, "PackedDate", Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "PackedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to pair on PackedDate through SetDateRange in a single call, instead of
        ''' assigning the PackedDate property twice with different operators.
        ''' </summary>
        Public Sub PackedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "PackedDate", fromDate, toDate)
        End Sub

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Supplier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Supplier", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CurrentLocation(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CurrentLocation", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CurrentLocation", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PartPallet(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "PartPallet", Nothing)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, "PartPallet", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ProductWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' For Decimal, Nothing becomes 0D. The setter stores the value with
                ' DbType.Decimal, so weights are compared as decimals rather than as integers.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "ProductWeight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "ProductWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PackWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PackWeight", Nothing)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PackWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderUnitTypeID", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property

        Public Property GrowingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GrowingMethodId", Nothing)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GrowingMethodIds(Optional ByVal arithOperator As String = "=") As [List](Of Integer)
            Set(ByVal value As [List](Of Integer))
                SetFilter(TABLE_NAME, "GrowingMethodId", DbType.Int32, value, arithOperator, "GrowingMethodIds", "GrowingMethodIds")
            End Set
        End Property

        ''' <summary>
        ''' No state of its own is set up here; all filter storage comes from BaseFilterArguments.
        ''' </summary>
        Public Sub New()
        End Sub

    End Class

    ''' <summary>
    ''' Holds the view's column names as constants for callers that read columns by name. The
    ''' spellings follow the view, such as "Product Size" and "BrandID", not the property names.
    ''' </summary>
    Public Class FieldNames
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const Product As String = "Product"
        Public Const ProductId As String = "ProductId"
        Public Const Count As String = "Count"
        Public Const Variety As String = "Variety"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const Grade As String = "Grade"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const ProductSize As String = "Product Size"
        Public Const BrandId As String = "BrandID"
        Public Const Brand As String = "Brand"
        Public Const FacilityId As String = "FacilityId"
        Public Const Facility As String = "Facility"
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletType As String = "Pallet Type"
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const Status As String = "Status"
        Public Const Units As String = "Units"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const HandlingUnit As String = "Handling Unit"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const InwardsProduct As String = "InwardsProduct"
        Public Const PackedDate As String = "PackedDate"
        Public Const SupplierId As String = "SupplierId"
        Public Const Supplier As String = "Supplier"
        Public Const CurrentLocation As String = "CurrentLocation"
        Public Const PartPallet As String = "PartPallet"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const PackWeight As String = "PackWeight"
        Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
        Public Const GrowingMethodId As String = "GrowingMethodId"
        Public Const OpenRecordSelect As String = "SELECT  PalletId, PalletNumber, Product, ProductId, Count, Variety, VarietyId, GradeId, Grade, ProductSizeId, Product Size," & _
                                                    " BrandID, Brand, FacilityId, Facility, PalletTypeID, Pallet Type, PalletStatusID, Status, Units, HandlingUnitId, Handling Unit, ProduceId, ProduceCode, InwardsProduct," & _
                                                    " PackedDate, SupplierId, Supplier, CurrentLocation, PartPallet, ProductWeight, PackWeight, OrderUnitTypeID, GrowingMethodId" & _
                                                    " FROM dbo.vw_PalletList"

        ''' <summary>
        ''' Returns the column names in the order given by ListAsDataTableColumnIndex, so
        ''' fa(ListAsDataTableColumnIndex.Units) is "Units" at position 19.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' A bound of 33 gives 34 slots, 0 to 33, one for each enum member. A new enum member
            ' needs this bound raised, or its assignment throws IndexOutOfRangeException.
            Dim fa(33) As String
            fa(ListAsDataTableColumnIndex.PalletId) = FieldNames.PalletId
            fa(ListAsDataTableColumnIndex.PalletNumber) = FieldNames.PalletNumber
            fa(ListAsDataTableColumnIndex.Product) = FieldNames.Product
            fa(ListAsDataTableColumnIndex.ProductId) = FieldNames.ProductId
            fa(ListAsDataTableColumnIndex.Count) = FieldNames.Count
            fa(ListAsDataTableColumnIndex.Variety) = FieldNames.Variety
            fa(ListAsDataTableColumnIndex.VarietyId) = FieldNames.VarietyId
            fa(ListAsDataTableColumnIndex.GradeId) = FieldNames.GradeId
            fa(ListAsDataTableColumnIndex.Grade) = FieldNames.Grade
            fa(ListAsDataTableColumnIndex.ProductSizeId) = FieldNames.ProductSizeId
            fa(ListAsDataTableColumnIndex.ProductSize) = FieldNames.ProductSize
            fa(ListAsDataTableColumnIndex.BrandId) = FieldNames.BrandId
            fa(ListAsDataTableColumnIndex.Brand) = FieldNames.Brand
            fa(ListAsDataTableColumnIndex.FacilityId) = FieldNames.FacilityId
            fa(ListAsDataTableColumnIndex.Facility) = FieldNames.Facility
            fa(ListAsDataTableColumnIndex.PalletTypeId) = FieldNames.PalletTypeId
            fa(ListAsDataTableColumnIndex.PalletType) = FieldNames.PalletType
            fa(ListAsDataTableColumnIndex.PalletStatusId) = FieldNames.PalletStatusId
            fa(ListAsDataTableColumnIndex.Status) = FieldNames.Status
            fa(ListAsDataTableColumnIndex.Units) = FieldNames.Units
            fa(ListAsDataTableColumnIndex.HandlingUnitId) = FieldNames.HandlingUnitId
            fa(ListAsDataTableColumnIndex.HandlingUnit) = FieldNames.HandlingUnit
            fa(ListAsDataTableColumnIndex.ProduceId) = FieldNames.ProduceId
            fa(ListAsDataTableColumnIndex.ProduceCode) = FieldNames.ProduceCode
            fa(ListAsDataTableColumnIndex.InwardsProduct) = FieldNames.InwardsProduct
            fa(ListAsDataTableColumnIndex.PackedDate) = FieldNames.PackedDate
            fa(ListAsDataTableColumnIndex.SupplierId) = FieldNames.SupplierId
            fa(ListAsDataTableColumnIndex.Supplier) = FieldNames.Supplier
            fa(ListAsDataTableColumnIndex.CurrentLocation) = FieldNames.CurrentLocation
            fa(ListAsDataTableColumnIndex.PartPallet) = FieldNames.PartPallet
            fa(ListAsDataTableColumnIndex.ProductWeight) = FieldNames.ProductWeight
            fa(ListAsDataTableColumnIndex.PackWeight) = FieldNames.PackWeight
            fa(ListAsDataTableColumnIndex.OrderUnitTypeId) = FieldNames.OrderUnitTypeId
            fa(ListAsDataTableColumnIndex.GrowingMethodId) = FieldNames.GrowingMethodId
            Return fa
        End Function
    End Class

    ''' <summary>
    ''' The values run from PalletId = 0 to GrowingMethodId = 33, in the same order as the columns
    ''' of the one-argument ListAsDataTable. There, row(ListAsDataTableColumnIndex.Status) reads
    ''' column 18. The two-argument overload orders its columns differently, so its rows should be
    ''' read by name.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PalletId
        PalletNumber
        Product
        ProductId
        Count
        Variety
        VarietyId
        GradeId
        Grade
        ProductSizeId
        ProductSize
        BrandId
        Brand
        FacilityId
        Facility
        PalletTypeId
        PalletType
        PalletStatusId
        Status
        Units
        HandlingUnitId
        HandlingUnit
        ProduceId
        ProduceCode
        InwardsProduct
        PackedDate
        SupplierId
        Supplier
        CurrentLocation
        PartPallet
        ProductWeight
        PackWeight
        OrderUnitTypeId
        GrowingMethodId
    End Enum

    ''' <summary>
    ''' Returns every view column for rows that match filterArgs. The WHERE text comes from
    ''' CreateWhereFromArrayList, and the command is built and run through the instance's system
    ''' arguments and transaction.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sqlSelect As String = String.Empty
        Dim sqlWhere As String = String.Empty
        Dim sqlGroupBy As String = String.Empty
        Dim sqlOrderBy As String = String.Empty
        ' Columns whose names contain spaces are wrapped in square brackets, as SQL Server
        ' requires for such identifiers. Each column is qualified with the view name.
        Dim selectStatement As String = "SELECT  dbo.vw_PalletList.PalletId, dbo.vw_PalletList.PalletNumber, dbo.vw_PalletList.Product, dbo.vw_PalletList.ProductId, dbo.vw_PalletList.Count, dbo.vw_PalletList.Variety, dbo.vw_PalletList.VarietyId, dbo.vw_PalletList.GradeId, dbo.vw_PalletList.Grade, dbo.vw_PalletList.ProductSizeId, dbo.vw_PalletList.[Product Size]," & _
                                        " dbo.vw_PalletList.BrandID, dbo.vw_PalletList.Brand, dbo.vw_PalletList.FacilityId, dbo.vw_PalletList.Facility, dbo.vw_PalletList.PalletTypeID, dbo.vw_PalletList.[Pallet Type], dbo.vw_PalletList.PalletStatusID, dbo.vw_PalletList.Status, dbo.vw_PalletList.Units, dbo.vw_PalletList.HandlingUnitId, dbo.vw_PalletList.[Handling Unit], dbo.vw_PalletList.ProduceId, dbo.vw_PalletList.ProduceCode, dbo.vw_PalletList.InwardsProduct," & _
                                        " dbo.vw_PalletList.PackedDate, dbo.vw_PalletList.SupplierId, dbo.vw_PalletList.Supplier, dbo.vw_PalletList.CurrentLocation, dbo.vw_PalletList.PartPallet, dbo.vw_PalletList.ProductWeight, dbo.vw_PalletList.PackWeight, dbo.vw_PalletList.OrderUnitTypeID, dbo.vw_PalletList.GrowingMethodId" & _
                                        " FROM dbo.vw_PalletList"
        ' sqlGroupBy and sqlOrderBy stay empty, so this method supplies only a select list and a
        ' WHERE clause to CreateCommand.
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once ExecuteDataTable returns. The DataTable
            ' holds its rows in memory and stays usable after that.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, sqlWhere, sqlGroupBy, sqlOrderBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the original message, so they cannot
            ' catch a more specific exception type from this method.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both arguments are stored as they are and used by every later ListAsDataTable call. Nothing
    ''' here checks them.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Works like the one-argument overload, with two additions. A "MarketId" filter parameter
    ''' becomes a NOT IN subquery on PalletMarket. When removeSupplier is True, rows are merged per
    ''' pallet number and product, and the supplier columns are dropped.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal removeSupplier As Boolean) As DataTable
        Dim sqlSelect As String = String.Empty
        Dim sqlWhere As String = String.Empty
        Dim sqlGroupBy As String = String.Empty
        Dim sqlOrderBy As String = String.Empty
        ' This list places SupplierId and Supplier straight after ProductId and leaves out
        ' ProductWeight. Column positions therefore do not match ListAsDataTableColumnIndex.
        Dim selectStatement As String = "SELECT  dbo.vw_PalletList.PalletId, dbo.vw_PalletList.PalletNumber, dbo.vw_PalletList.Product, dbo.vw_PalletList.ProductId, dbo.vw_PalletList.SupplierId, dbo.vw_PalletList.Supplier, dbo.vw_PalletList.Count, dbo.vw_PalletList.Variety, dbo.vw_PalletList.VarietyId, dbo.vw_PalletList.GradeId, dbo.vw_PalletList.Grade, dbo.vw_PalletList.ProductSizeId, dbo.vw_PalletList.[Product Size]," & _
                                        " dbo.vw_PalletList.BrandID, dbo.vw_PalletList.Brand, dbo.vw_PalletList.FacilityId, dbo.vw_PalletList.Facility, dbo.vw_PalletList.PalletTypeID, dbo.vw_PalletList.[Pallet Type], dbo.vw_PalletList.PalletStatusID, dbo.vw_PalletList.Status, dbo.vw_PalletList.Units, dbo.vw_PalletList.HandlingUnitId, dbo.vw_PalletList.[Handling Unit], dbo.vw_PalletList.ProduceId, dbo.vw_PalletList.ProduceCode, dbo.vw_PalletList.InwardsProduct," & _
                                        " dbo.vw_PalletList.PackedDate, dbo.vw_PalletList.CurrentLocation, dbo.vw_PalletList.PackWeight, dbo.vw_PalletList.OrderUnitTypeID, dbo.vw_PalletList.GrowingMethodId" & _
                                        " FROM dbo.vw_PalletList"

        ' Only the first parameter whose FieldName is "MarketId" is taken. Any further ones stay
        ' in the collection.
        Dim mktIdFp = filterArgs.FilterParameters.Where(Function(fp) fp.FieldName = "MarketId").FirstOrDefault
        Dim sqlNotInWhere As String = String.Empty
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        ' The Remove below changes the caller's filterArgs object. After this call returns, that
        ' object no longer holds the MarketId parameter.
        If mktIdFp IsNot Nothing Then

            'ensure this filter isn't used for other lookups...
            filterArgs.FilterParameters.Remove(mktIdFp)

            'add these extra restrictions
            sqlNotInWhere = String.Format(" AND dbo.vw_PalletList.PalletId NOT IN (SELECT PalletId FROM PalletMarket WHERE MarketId = {0} AND UserDefined <> {1})", CInt(mktIdFp.FieldValue), 2)
        End If

        ' The WHERE text is built after the removal, so the market condition comes only from the
        ' subquery and not from the generic filter builder.
        sqlWhere = CreateWhereFromArrayList(filterArgs)
        ' The subquery text starts with " AND" and is appended after the generated conditions, so
        ' it narrows the result further.
        sqlWhere &= sqlNotInWhere
        Try
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, sqlWhere, sqlGroupBy, sqlOrderBy)
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                ' When removeSupplier is False, the table is returned as queried, supplier columns
                ' included.
                If removeSupplier Then
                    'remove the possble multiple supplier lines...(bug in insurance reporting)
                    Dim q = dt.AsEnumerable.GroupBy(Function(dr) New With {Key .PalletNumber = dr("PalletNumber"), Key .Product = dr("ProductId")})

                    ' Clone copies the columns, including SupplierId and Supplier, but none of the
                    ' rows. The supplier columns are removed only after all rows are imported.
                    Dim dt2 As DataTable = dt.Clone

                    For Each row In q
                        ' The first row of each group is kept, so its Supplier and other
                        ' non-summed columns win over those of later rows.
                        Dim firstRow As DataRow = row.First
                        ' Every row in a group must hold a value convertible by CDec, because
                        ' DBNull makes CDec throw InvalidCastException. For two rows with Units 10
                        ' and 5, the kept row gets 15.
                        firstRow("Units") = row.Sum(Function(dr) CDec(dr("Units")))
                        ' The same summing applies to PackWeight. Rows of 100 and 50 give 150 on
                        ' the kept row.
                        firstRow("PackWeight") = row.Sum(Function(dr) CDec(dr("PackWeight")))
                        ' ImportRow copies the already-updated values of firstRow into dt2. The
                        ' sums are also written into the original row in dt, which is then
                        ' replaced.
                        dt2.ImportRow(firstRow)
                    Next

                    ' Removed after the import so every imported row has the same columns as dt2.
                    ' Callers of this branch get no supplier information back.
                    dt2.Columns.Remove("SupplierId")
                    dt2.Columns.Remove("Supplier")

                    ' The merged table replaces the query result, so the Return below hands back
                    ' either the raw or the merged rows from the same point.
                    dt = dt2

                End If
                ' Returning inside the Using still disposes the command before control reaches the
                ' caller.
                Return dt
            End Using
        Catch ex As Exception
            ' This wraps errors the same way as the other overload: a new Exception holding only
            ' the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function

End Class
