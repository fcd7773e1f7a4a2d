' Lets callers describe conditions on the summary view through typed properties. Each property
' stores or reads one condition in the BaseFilterArguments store, under the view's table name and
' a FieldNames column. A setter passes the value, its DbType and an operator that defaults to "=",
' so Pallet("<>") = "A1" records "A1" with a not-equal operator against the Pallet column. Integer
' id columns also get write-only list setters that take several values at once. The three date
' columns get range setters that take a from date and a to date.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel

Partial Public Class vw_DespatchAllocatePackPalletSummary

    ''' <summary>
    ''' Every member keys its condition by TABLE_NAME plus a FieldNames constant, so changing a
    ''' constant's value changes both the stored key and the column it refers to.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only DespatchId carries attributes among these properties. RadPropertyKey pairs the view
        ''' name with the DespatchID column, and the DisplayName text is the literal "False".
        ''' </summary>
        <DisplayName("False")>
        <RadPropertyKey(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.DespatchId)>
        Public Property DespatchId(Optional arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and looks up by table and column alone, so
                ' DespatchId("<") and DespatchId("=") read the same stored value. 0 is the
                ' fallback argument.
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(value As Integer)
                ' For example, DespatchId(">=") = 100 passes 100 as an Int32 with operator ">="
                ' against the DespatchID column.
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only, with no getter. It targets the same DespatchID column as DespatchId and also
        ''' passes "DespatchIds" twice as names to SetFilter. The operator still defaults to "=".
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property


        Public Property Pallet(Optional arithOperator As String = "=") As String
            Get
                ' String getters pass "" as their fallback.
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Pallet, "")
            End Get
            Set(value As String)
                ' String values are bound as DbType.AnsiString, a non-Unicode parameter type.
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Pallet, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Pack has no list setter; PackIds filters the numeric PackID column instead.
        ''' </summary>
        Public Property Pack(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Pack, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Pack, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Filters the Product text column; ProductId is the numeric counterpart and does have a
        ''' list setter.
        ''' </summary>
        Public Property Product(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Product, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The type is String and the binding is AnsiString, so a line number is passed as text,
        ''' for example "10" rather than 10.
        ''' </summary>
        Public Property LineNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.LineNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.LineNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Same pattern as the other text filters: fallback "" and the operator defaults to "=".
        ''' </summary>
        Public Property PalletProduct(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletProduct, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletProduct, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Integer filters pass 0 as the fallback to GetFilterValue and bind as DbType.Int32.
        ''' </summary>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Takes a List(Of Integer) such as {12, 15, 31}, keyed to the PalletId column with
        ''' "PalletIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property


        ''' <summary>
        ''' Numeric product key; the text Product and ProductCode filters are separate conditions on
        ''' other columns.
        ''' </summary>
        Public Property ProductId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern as PalletIds, keyed to ProductId.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property


        ''' <summary>
        ''' The key is the constant "OrderLineID", whose case differs from the property name.
        ''' </summary>
        Public Property OrderLineId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.OrderLineId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderLineId; it passes "OrderLineIds" twice as the extra names.
        ''' </summary>
        Public WriteOnly Property OrderLineIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter with fallback 0D, bound as DbType.Decimal, so a price such as 1.25 is
        ''' passed as a decimal value.
        ''' </summary>
        Public Property PricePerUnit(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PricePerUnit, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Integer batch key with fallback 0.
        ''' </summary>
        Public Property BatchId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of BatchId, keyed to the BatchId column with "BatchIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property


        Public Property PackedOnDate(Optional arithOperator As String = "=") As DateTime
            Get
                ' Date getters pass DateTime.MinValue as their fallback.
                Return GetFilterValue(Of DateTime)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PackedOnDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                ' Bound as DbType.DateTime; with arithOperator ">" this records the given date
                ' with a greater-than operator against PackedOnDate.
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands a from/to pair to SetDateRange with no operator argument. The two dates are passed
        ''' in the order given, and nothing here checks that fromDate comes before toDate.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub


        Public Property BestBeforeDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.BestBeforeDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range pattern as PackedOnDateRangeSet, on BestBeforeDate.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub


        Public Property HarvestDate(Optional arithOperator As String = "=") As DateTime
            Get
                Return GetFilterValue(Of DateTime)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.HarvestDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same range pattern, on HarvestDate.
        ''' </summary>
        Public Sub HarvestDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub


        ''' <summary>
        ''' Integer produce key with fallback 0; it has a list form below.
        ''' </summary>
        Public Property ProduceId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of ProduceId, with "ProduceIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property


        ''' <summary>
        ''' An Int32 filter with no list variant, unlike the id columns.
        ''' </summary>
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Decimal filter like PricePerUnit, with fallback 0D.
        ''' </summary>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Weight, 0D)
            End Get
            Set(value As Decimal)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on the pallet type's description; there is no numeric pallet-type key among
        ''' these filters.
        ''' </summary>
        Public Property PalletTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' The key is the constant "PackID", in upper case, although the property is named PackId.
        ''' </summary>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of PackId, keyed to the PackID column.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property


        ''' <summary>
        ''' The key is the constant "OrderUnitTypeID".
        ''' </summary>
        Public Property OrderUnitTypeId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.OrderUnitTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of OrderUnitTypeId, with "OrderUnitTypeIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property OrderUnitTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.OrderUnitTypeId, DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
            End Set
        End Property


        ''' <summary>
        ''' Boolean filter with fallback False, bound as DbType.Boolean.
        ''' </summary>
        Public Property CountUnitsAtPalletLevel(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.CountUnitsAtPalletLevel, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Text filter on Location; Location is also one of the pallet-level visible columns.
        ''' </summary>
        Public Property Location(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Location, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Location, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filter; Despatched = True with the default operator records True with "="
        ''' against the Despatched column.
        ''' </summary>
        Public Property Despatched(Optional arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Despatched, False)
            End Get
            Set(value As Boolean)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Despatched, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on Supplier, separate from the SupplierCode and SupplierDescription filters
        ''' below.
        ''' </summary>
        Public Property Supplier(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Supplier, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Supplier, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filter on ProductCode, independent of ProductId.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same text pattern as ProductCode, on ProductDescription.
        ''' </summary>
        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Grade is a text filter with fallback "".
        ''' </summary>
        Public Property Grade(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Grade, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Grade, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Variety follows the same text pattern.
        ''' </summary>
        Public Property Variety(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Variety, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.Variety, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnit follows the same text pattern.
        ''' </summary>
        Public Property HandlingUnit(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.HandlingUnit, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.HandlingUnit, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductSize is text, not numeric, so sizes are passed as strings.
        ''' </summary>
        Public Property ProductSize(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductSize, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.ProductSize, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' AlternatePalletNumber, which ListAsDataTable also selects, has no filter property here,
        ''' so only NewPalletNumber can be filtered.
        ''' </summary>
        Public Property NewPalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.NewPalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.NewPalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Numeric status key with fallback 0; PalletStatusDescription is the text form.
        ''' </summary>
        Public Property PalletStatusId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletStatusId, 0)
            End Get
            Set(value As Integer)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List form of PalletStatusId, with "PalletStatusIds" as the extra names.
        ''' </summary>
        Public WriteOnly Property PalletStatusIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletStatusId, DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' Text filter on the status description.
        ''' </summary>
        Public Property PalletStatusDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletStatusDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PalletStatusDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PlantingCode follows the same text pattern as the other code columns.
        ''' </summary>
        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierCode is text, bound as AnsiString.
        ''' </summary>
        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierModuleCode follows the same text pattern.
        ''' </summary>
        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierModuleDescription follows the same text pattern.
        ''' </summary>
        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SupplierDescription is the last of the 38 FieldNames columns that have a filter
        ''' property.
        ''' </summary>
        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(value As String)
                SetFilter(vw_DespatchAllocatePackPalletSummary.TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property


    End Class
End Class
