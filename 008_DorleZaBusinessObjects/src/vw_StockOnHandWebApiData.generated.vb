' Describes the dbo.vw_StockOnHandWebApiData view to the data layer and reads its rows into a
' DataTable. FilterArguments lets a caller record conditions on the view's columns. Each condition
' is keyed by TABLE_NAME and a column name and carries a DbType and a comparison operator.
' ListAsDataTable turns those conditions into where text through CreateWhereFromArrayList, builds
' a command around a fixed select list and fills a table from it. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName hold the same column names, so other code
' can refer to a column by constant, by position or by property name.
Imports System
Imports System.Data
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

''' <summary>
''' The class is marked as a data contract, but none of its members carry DataMember, so the data
''' contract serializer writes no member values for it.
''' </summary>
<DataContract()> _
Public Class vw_StockOnHandWebApiData

    ''' <summary>
    ''' Used as the table key by TableName and by every FilterArguments getter and setter. Changing
    ''' it changes the key under which filters are stored and looked up.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_StockOnHandWebApiData"


    ''' <summary>
    ''' The constructor in the other part of the class fills this field. ListAsDataTable passes it
    ''' to both CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Comes from the constructor together with mSysArgs. The same transaction is passed to both
    ''' command creation and execution, so building and running a command share one transaction
    ''' context.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Maps a member's name to the view column that a filter expression must use. The match is
    ''' exact and case-sensitive because Select Case compares strings. For example, the
    ''' PalletStatusId property returns "PalletStatusID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim propertyName As String = m.Name
        Select Case propertyName
            ' Only the property name is capitalised here. The column is spelled in lower case, as
            ' in both select lists and in the FilterArguments accessors.
            Case "Palletid"
                Return "palletid"
            Case "PalletNumber"
                Return "PalletNumber"
            Case "Quantity"
                Return "Quantity"
            Case "ProductCode"
                Return "ProductCode"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "PalletTypeCode"
                Return "PalletTypeCode"
            Case "MixedMaterial"
                Return "MixedMaterial"
            Case "PartPallet"
                Return "PartPallet"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "FacilityId"
                Return "FacilityId"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "AvailableMarkets"
                Return "AvailableMarkets"
            Case "BrandId"
                Return "BrandId"
            Case "GradeId"
                Return "GradeId"
            Case "MarketerId"
                Return "MarketerId"
            Case "PackerCode"
                Return "PackerCode"
            Case "PackerDescription"
                Return "PackerDescription"
            Case "PackerPackingCode"
                Return "PackerPackingCode"
            Case "DespatchId"
                Return "DespatchId"
            ' This case and palletid are the only ones where the column spelling differs from the
            ' property name.
            Case "PalletStatusId"
                Return "PalletStatusID"
            Case "PalletStatusDescription"
                Return "PalletStatusDescription"
            Case "SupplierId"
                Return "SupplierId"
            Case "ProductId"
                Return "ProductId"
            Case "PlantingId"
                Return "PlantingId"
            ' Any name without a case throws NotSupportedException, including
            ' AlternatePalletNumber, which has a FieldNames constant but no case here. A new
            ' filterable property needs its own case added here.
            Case Else
                Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the type name, "vw_StockOnHandWebApiData", for every instance, whatever state the
    ''' object holds.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Returns TABLE_NAME, the same key the FilterArguments accessors use, so callers can reach the
    ''' table key through an instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' A typed layer over BaseFilterArguments. Each property stores or reads one condition under
    ''' (TABLE_NAME, column). The optional argument is the comparison operator. For example,
    ''' args.Quantity("&gt;=") = 10 records Quantity &gt;= 10, and a plain assignment records "=".
    ''' Getters accept the operator argument but never use it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes. The key
        ''' repeats the view name and the lower-case column used by the getter and the setter.
        ''' </summary>
        <System.ComponentModel.DisplayName("False"), RadPropertyKey("vw_StockOnHandWebApiData", "palletid")> _
        Public Property Palletid(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter and the setter must name exactly the same column, here the lower-case
                ' "palletid". If they differ, the getter reads a different key from the one the
                ' setter wrote. The third argument is a typed fallback: 0 for integers, "" for
                ' strings and False for booleans.
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "palletid", 0)
            End Get
            Set(ByVal value As Integer)
                ' The DbType.Int32 passed here types the parameter for the integer column. It must
                ' stay in step with the property's Integer type.
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "palletid", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form. The whole list goes to SetFilter against the same palletid column
        ''' as the single-value property, with the property name passed twice as the two extra
        ''' arguments. It has no getter, so a recorded list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property Palletids(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "palletid", DbType.Int32, value, arithOperator, "Palletids", "Palletids")
            End Set
        End Property

        ''' <summary>
        ''' String columns use DbType.String and "" as the getter fallback. Every string filter
        ''' below follows this same pattern.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PalletNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PalletNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' An integer filter with a single-value form only. Unlike the id columns, Quantity has no
        ''' list-form property.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate is filtered as a string parameter with DbType.String, not as a date. The
        ''' caller supplies the date as text, and the operator compares against that text value.
        ''' </summary>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "HarvestDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "HarvestDate", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PalletTypeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters use DbType.Boolean and False as the getter fallback. The same pattern
        ''' applies to PartPallet.
        ''' </summary>
        Public Property MixedMaterial(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_StockOnHandWebApiData.TABLE_NAME, "MixedMaterial", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "MixedMaterial", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property PartPallet(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(vw_StockOnHandWebApiData.TABLE_NAME, "PartPallet", False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PartPallet", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "FacilityCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "FacilityCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FacilityId is one of the id columns with both a single-value form and a write-only list
        ''' form. BrandId, GradeId, MarketerId, DespatchId, PalletStatusId, SupplierId, ProductId
        ''' and PlantingId follow the same pair pattern.
        ''' </summary>
        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "FacilityId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the FacilityId column with a list, using the same column name and DbType as the
        ''' single-value property above.
        ''' </summary>
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "FacilityId", DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        ''' <summary>
        ''' Like HarvestDate, this date is passed as DbType.String, so the caller supplies it as
        ''' text.
        ''' </summary>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PackedOnDate", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PackedOnDate", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A single string-equality style filter by default. Whatever operator the caller gives is
        ''' recorded unchanged with the text.
        ''' </summary>
        Public Property AvailableMarkets(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "AvailableMarkets", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "AvailableMarkets", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "BrandId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "BrandId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "BrandId", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "MarketerId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "MarketerId", DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property

        Public Property PackerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PackerCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PackerCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PackerDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PackerDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PackerPackingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PackerPackingCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PackerPackingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters DespatchId with an integer. The getter's fallback is 0, so reading this property
        ''' cannot tell a recorded filter of 0 apart from the fallback.
        ''' </summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "DespatchId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "DespatchId", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        ''' <summary>
        ''' The property is PalletStatusId, but both accessors use the column spelling
        ''' "PalletStatusID". This matches GetPropertysFieldName and FieldNames.PalletStatusId.
        ''' </summary>
        Public Property PalletStatusId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "PalletStatusID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The list form keeps the same "PalletStatusID" column spelling as the single-value
        ''' property.
        ''' </summary>
        Public WriteOnly Property PalletStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PalletStatusID", DbType.Int32, value, arithOperator, "PalletStatusIds", "PalletStatusIds")
            End Set
        End Property

        Public Property PalletStatusDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(vw_StockOnHandWebApiData.TABLE_NAME, "PalletStatusDescription", "")
            End Get
            Set(ByVal value As String)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PalletStatusDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(vw_StockOnHandWebApiData.TABLE_NAME, "PlantingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The last of the list forms. Each one passes its own property name as both extra
        ''' SetFilter arguments.
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(vw_StockOnHandWebApiData.TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' String constants holding the view's column names, for code that builds or reads queries
    ''' without hard-coding names. Two constants differ from the property spelling: Palletid is
    ''' "palletid" and PalletStatusId is "PalletStatusID".
    ''' </summary>
    Public Class FieldNames
        Public Const Palletid As String = "palletid"
        Public Const PalletNumber As String = "PalletNumber"
        ''' <summary>
        ''' This column appears only here and in the connection-aware ListAsDataTable overload. It
        ''' is not in ToArray, OpenRecordSelect, ListAsDataTableColumnIndex or
        ''' GetPropertysFieldName.
        ''' </summary>
        Public Const AlternatePalletNumber As String = "AlternatePalletNumber"
        Public Const Quantity As String = "Quantity"
        Public Const ProductCode As String = "ProductCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const MixedMaterial As String = "MixedMaterial"
        Public Const PartPallet As String = "PartPallet"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityId As String = "FacilityId"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const AvailableMarkets As String = "AvailableMarkets"
        Public Const BrandId As String = "BrandId"
        Public Const GradeId As String = "GradeId"
        Public Const MarketerId As String = "MarketerId"
        Public Const PackerCode As String = "PackerCode"
        Public Const PackerDescription As String = "PackerDescription"
        Public Const PackerPackingCode As String = "PackerPackingCode"
        Public Const DespatchId As String = "DespatchId"
        ''' <summary>
        ''' The value is "PalletStatusID", which matches the column spelling in both select lists.
        ''' </summary>
        Public Const PalletStatusId As String = "PalletStatusID"
        Public Const PalletStatusDescription As String = "PalletStatusDescription"
        Public Const SupplierId As String = "SupplierId"
        Public Const ProductId As String = "ProductId"
        Public Const PlantingId As String = "PlantingId"
        ''' <summary>
        ''' An unqualified select of the same 27 columns, in ToArray order, with no where clause.
        ''' Any filtering has to be appended by whoever uses it.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  palletid, PalletNumber, Quantity, ProductCode, VarietyCode, PlantingCode, HarvestDate, SupplierCode, PalletTypeCode, MixedMaterial, PartPallet, FacilityCode, FacilityId, PackedOnDate, AvailableMarkets, BrandId, GradeId, MarketerId, PackerCode, PackerDescription, PackerPackingCode, DespatchId, PalletStatusID, PalletStatusDescription, SupplierId, ProductId, PlantingId FROM dbo.vw_StockOnHandWebApiData"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change the result without affecting
        ''' other callers. Its order matches ListAsDataTableColumnIndex, so ToArray()(i) is the name
        ''' of column i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {Palletid, PalletNumber, Quantity, ProductCode, VarietyCode, PlantingCode, HarvestDate, SupplierCode, PalletTypeCode, MixedMaterial, PartPallet, FacilityCode, FacilityId, PackedOnDate, AvailableMarkets, BrandId, GradeId, MarketerId, PackerCode, PackerDescription, PackerPackingCode, DespatchId, PalletStatusId, PalletStatusDescription, SupplierId, ProductId, PlantingId}
        End Function
    End Class

    ''' <summary>
    ''' The zero-based position of each column in the table returned by the single-argument
    ''' ListAsDataTable, in ToArray order. For example, Quantity is 2, the third column, and
    ''' PlantingId is 26. The connection-aware overload selects a different list from SupplierId
    ''' onward, so its table does not follow these positions.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        Palletid
        PalletNumber
        Quantity
        ProductCode
        VarietyCode
        PlantingCode
        HarvestDate
        SupplierCode
        PalletTypeCode
        MixedMaterial
        PartPallet
        FacilityCode
        FacilityId
        PackedOnDate
        AvailableMarkets
        BrandId
        GradeId
        MarketerId
        PackerCode
        PackerDescription
        PackerPackingCode
        DespatchId
        PalletStatusId
        PalletStatusDescription
        SupplierId
        ProductId
        PlantingId
    End Enum


    '<Summary> 
    ' Obtains a list of vw_StockOnHandWebApiData records.
    '</Summary> 
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Each of the 27 columns is qualified with the view name, in the same order as the enum.
        Dim selectStatement As String = "SELECT  dbo.vw_StockOnHandWebApiData.palletid, dbo.vw_StockOnHandWebApiData.PalletNumber, dbo.vw_StockOnHandWebApiData.Quantity, dbo.vw_StockOnHandWebApiData.ProductCode, dbo.vw_StockOnHandWebApiData.VarietyCode, dbo.vw_StockOnHandWebApiData.PlantingCode, dbo.vw_StockOnHandWebApiData.HarvestDate, dbo.vw_StockOnHandWebApiData.SupplierCode, dbo.vw_StockOnHandWebApiData.PalletTypeCode, dbo.vw_StockOnHandWebApiData.MixedMaterial, dbo.vw_StockOnHandWebApiData.PartPallet, dbo.vw_StockOnHandWebApiData.FacilityCode, dbo.vw_StockOnHandWebApiData.FacilityId, dbo.vw_StockOnHandWebApiData.PackedOnDate, dbo.vw_StockOnHandWebApiData.AvailableMarkets, dbo.vw_StockOnHandWebApiData.BrandId, dbo.vw_StockOnHandWebApiData.GradeId, dbo.vw_StockOnHandWebApiData.MarketerId, dbo.vw_StockOnHandWebApiData.PackerCode, dbo.vw_StockOnHandWebApiData.PackerDescription, dbo.vw_StockOnHandWebApiData.PackerPackingCode, dbo.vw_StockOnHandWebApiData.DespatchId, dbo.vw_StockOnHandWebApiData.PalletStatusID, dbo.vw_StockOnHandWebApiData.PalletStatusDescription, dbo.vw_StockOnHandWebApiData.SupplierId, dbo.vw_StockOnHandWebApiData.ProductId, dbo.vw_StockOnHandWebApiData.PlantingId FROM dbo.vw_StockOnHandWebApiData"
        ' CreateWhereFromArrayList replaces this initial value before the command is built.
        Dim whereClause As String = ""
        ' This method sets no ordering or grouping text of its own. Both values go to
        ' CreateCommand as empty strings.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim dt As DataTable

        ' This overload applies only the caller's filters. Connection restrictions are added only
        ' by the overload that takes a GardeLinApiConnection.
        whereClause = CreateWhereFromArrayList(filterArgs)

        Try
            ' filterArgs is passed to CreateCommand as well as the where text derived from it. The
            ' Using block disposes the command once the table has been filled, even when execution
            ' throws.
            Using dbcmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereClause, orderBy, groupBy)
                ' Runs the command with the same system arguments and transaction that were used
                ' to create it.
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, dbcmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Callers get a plain System.Exception that carries only the original message. The
            ' original exception type and stack trace are not kept, so callers cannot catch by
            ' provider exception type.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

End Class
