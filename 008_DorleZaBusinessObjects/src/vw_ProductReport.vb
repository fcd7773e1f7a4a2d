' Reads rows of the database view dbo.vw_ProductReport into a DataTable, filtered by conditions a
' caller sets on a nested FilterArguments object. A caller creates the class with system arguments
' and an optional transaction, fills FilterArguments properties (each setter passes a column name,
' a DbType, the value and a comparison operator to SetFilter), and hands the object to
' ListAsDataTable. ListAsDataTable turns those arguments into a WHERE clause and runs a fixed
' 49-column SELECT. FieldNames, ListAsDataTableColumnIndex, GetPropertysFieldName and the filter
' setters all repeat the same column names and order, so adding, renaming or reordering a view
' column means changing every one of them together.
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core

<Global.System.Runtime.Serialization.DataContractAttribute()> _
Partial Public Class vw_ProductReport
    ''' <summary>
    ''' Set only by the constructor and passed unchanged to every Data helper call in
    ''' ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor and passed to both CreateCommand and ExecuteDataTable,
    ''' so queries made through one instance all use the same transaction object, or none if Nothing
    ''' was supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

	''' <summary>
	''' View name used as the table key by every FilterArguments getter and setter and returned by
	''' TableName. The SQL strings in this class write the view as dbo.vw_ProductReport literally,
	''' so changing this constant does not change the queried object.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_ProductReport"

	''' <summary>
	''' Maps a property's member name to the view column name that filters on that property should
	''' use. Most names map to themselves. Four Id properties map to upper-case "ID" column
	''' spellings, which match FieldNames and the SELECT lists. A member that is Nothing fails on
	''' m.Name with a NullReferenceException before any case is tested.
	''' </summary>
	Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
		' Matches on the member name string only, not on the declaring type. Any member called
		' ProductCode, on any class, therefore maps to "ProductCode".
		Select Case m.Name
			Case "ProductId"
				Return "ProductId"
			Case "ProductCode"
				Return "ProductCode"
			Case "ProductDescription"
				Return "ProductDescription"
			Case "VarietyId"
				Return "VarietyId"
			Case "VarietyCode"
				Return "VarietyCode"
			Case "VarietyDescription"
				Return "VarietyDescription"
			Case "GradeId"
				Return "GradeId"
			Case "GradeCode"
				Return "GradeCode"
			Case "GradeDescription"
				Return "GradeDescription"
			Case "ProduceId"
				Return "ProduceId"
			Case "ProduceCode"
				Return "ProduceCode"
			Case "ProduceDescription"
				Return "ProduceDescription"
			Case "HandlingUnitId"
				Return "HandlingUnitId"
			Case "HandlingUnitCode"
				Return "HandlingUnitCode"
			Case "HandlingUnitDescription"
				Return "HandlingUnitDescription"
			Case "PackTypeId"
				Return "PackTypeId"
			Case "PackTypeCode"
				Return "PackTypeCode"
			Case "PackTypeDescription"
				Return "PackTypeDescription"
			Case "ProductSizeId"
				Return "ProductSizeId"
			Case "ProductSizeCode"
				Return "ProductSizeCode"
			Case "ProductSizeDescription"
				Return "ProductSizeDescription"
			' Here the property name and the column name differ. ProductGroupId becomes
			' "ProductGroupID", the spelling used in both SELECT statements and in
			' FilterArguments.ProductGroupId.
			Case "ProductGroupId"
				Return "ProductGroupID"
			Case "ProductGroupCode"
				Return "ProductGroupCode"
			Case "ProductGroupDescription"
				Return "ProductGroupDescription"
			Case "OrderVarietyId"
				Return "OrderVarietyId"
			Case "OrderVarietyCode"
				Return "OrderVarietyCode"
			Case "OrderVarietyDescription"
				Return "OrderVarietyDescription"
			Case "PickingMethodId"
				Return "PickingMethodId"
			Case "PickingMethodCode"
				Return "PickingMethodCode"
			Case "PickingMethodDescription"
				Return "PickingMethodDescription"
			' Like ProductGroupId, BrandId maps to the "BrandID" spelling rather than echoing the
			' property name.
			Case "BrandId"
				Return "BrandID"
			Case "BrandCode"
				Return "BrandCode"
			Case "BrandDescription"
				Return "BrandDescription"
			' OrderSizeId maps to "OrderSizeID", matching FieldNames.OrderSizeId and the column
			' written in the SELECT lists.
			Case "OrderSizeId"
				Return "OrderSizeID"
			Case "OrderSizeCode"
				Return "OrderSizeCode"
			Case "OrderSizeDescription"
				Return "OrderSizeDescription"
			Case "ProductToPalletTypeId"
				Return "ProductToPalletTypeId"
			' PalletTypeId maps to "PalletTypeID". ProductToPalletTypeId, just above, keeps its
			' lower-case "Id" spelling, so the two cannot be handled by one casing rule.
			Case "PalletTypeId"
				Return "PalletTypeID"
			Case "PalletTypeCode"
				Return "PalletTypeCode"
			Case "PalletTypeDescription"
				Return "PalletTypeDescription"
			Case "PackagingMaterialSetId"
				Return "PackagingMaterialSetId"
			Case "PackagingMaterialSetCode"
				Return "PackagingMaterialSetCode"
			Case "PackagingMaterialSetDescription"
				Return "PackagingMaterialSetDescription"
			Case "PackagingMaterialId"
				Return "PackagingMaterialId"
			Case "PackagingMaterialCode"
				Return "PackagingMaterialCode"
			Case "PackagingMaterialDescription"
				Return "PackagingMaterialDescription"
			Case "PackagingMaterialSupplierId"
				Return "PackagingMaterialSupplierId"
			Case "PackagingMaterialSupplierCode"
				Return "PackagingMaterialSupplierCode"
			Case "PackagingMaterialSupplierDescription"
				Return "PackagingMaterialSupplierDescription"
			' Any name not listed, including names that differ from a listed one only by spelling,
			' throws NotSupportedException with the member name in the message. No column name is
			' guessed.
			Case Else
				Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
		End Select
	End Function
	''' <summary>
	''' GetType returns the runtime type, so an instance of a class derived from this one reports
	''' the derived name. A plain instance returns "vw_ProductReport".
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType.Name	
    End Function

    ''' <summary>
    ''' Instance-level access to TABLE_NAME. Each instance returns the same constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Collects filter conditions for the view through indexed properties whose optional
    ''' arithOperator argument (default "=") is forwarded to the base class. Each Id column has a
    ''' scalar Int32 property and a write-only List(Of Int32) variant; Code and Description columns
    ''' have only string properties. Storage and SQL generation live in BaseFilterArguments; this
    ''' class only supplies table, column, DbType and operator.
    ''' </summary>
    Public Class FilterArguments
		Inherits BaseFilterArguments
		''' <summary>
		''' Only ProductId carries these two attributes; none of the other filter properties in this
		''' class has them.
		''' </summary>
		<System.ComponentModel.DisplayName("False")> _
		<RadPropertyKey("vw_ProductReport", "ProductId")> _
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				' The getter ignores arithOperator; only table and column identify the stored
				' value, so reading ProductId(">") and ProductId("=") makes the same call.
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "ProductId", 0)
            End Get
            Set(value As Int32)
				' A call such as ProductId(">") = 5 passes table "vw_ProductReport", column
				' "ProductId", DbType.Int32, 5 and ">" to SetFilter.
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only because it has no getter. The list goes to a different SetFilter overload
        ''' under the same "ProductId" column as the scalar property, with the extra name
        ''' "ProductIds" given twice.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				' The two trailing arguments repeat the plural property name; each list setter in
				' this class follows the same pattern with its own plural name.
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' String filters pass DbType.AnsiString, so their values are typed as non-Unicode strings
        ''' for the parameter, unlike the Int32 Id filters.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
				' The operator is forwarded unchanged; this class does not check it.
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same AnsiString pattern as ProductCode, on the ProductDescription column.
        ''' </summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Int32 filter on VarietyId, same shape as ProductId but without the attributes.
        ''' </summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' List filter on the VarietyId column under the name "VarietyIds".
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Grade filters follow the Id, Ids, Code, Description pattern; the column names here keep
        ''' the lower-case "Id" spelling.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Produce columns use the same four-property pattern with "ProduceId" as the column.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HandlingUnitId uses the same Int32 pattern; its list variant below registers under
        ''' "HandlingUnitIds".
        ''' </summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackType filters match their property names exactly, so no casing change is needed
        ''' between property and column.
        ''' </summary>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductSize filters use the same pattern; the plural extra name is "ProductSizeIds".
        ''' </summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled ProductGroupId but the column passed to both getter and setter
        ''' is "ProductGroupID", matching GetPropertysFieldName and FieldNames.
        ''' </summary>
        Public Property ProductGroupId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				' The getter must use the same "ProductGroupID" spelling as the setter for a value
				' stored by one to be read back by the other.
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "ProductGroupID", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' The list variant also targets "ProductGroupID", while its extra names use the property
        ''' spelling "ProductGroupIds".
        ''' </summary>
        Public WriteOnly Property ProductGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductGroupID", DbType.Int32, value, arithOperator, "ProductGroupIds", "ProductGroupIds")
            End Set
        End Property

        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProductGroupCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "ProductGroupDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' OrderVariety filters keep the lower-case "Id" column spelling, unlike OrderSize further
        ''' down.
        ''' </summary>
        Public Property OrderVarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "OrderVarietyId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderVarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OrderVarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderVarietyId", DbType.Int32, value, arithOperator, "OrderVarietyIds", "OrderVarietyIds")
            End Set
        End Property

        Public Property OrderVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "OrderVarietyCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderVarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderVarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "OrderVarietyDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderVarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PickingMethod filters use the standard pattern with matching property and column names.
        ''' </summary>
        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "PickingMethodId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PickingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
            End Set
        End Property

        Public Property PickingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PickingMethodCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PickingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PickingMethodDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PickingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column passed is "BrandID", not the property spelling; getter, setter and list setter
        ''' below all use it.
        ''' </summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property

        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "BrandCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "BrandDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Column passed is "OrderSizeID", consistent across getter, setter and the OrderSizeIds
        ''' list setter.
        ''' </summary>
        Public Property OrderSizeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "OrderSizeID", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property OrderSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderSizeID", DbType.Int32, value, arithOperator, "OrderSizeIds", "OrderSizeIds")
            End Set
        End Property

        Public Property OrderSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "OrderSizeCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "OrderSizeDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "OrderSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductToPalletTypeId has only the scalar and list Int32 filters; the view has no
        ''' matching Code or Description column in this class.
        ''' </summary>
        Public Property ProductToPalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "ProductToPalletTypeId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductToPalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductToPalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "ProductToPalletTypeId", DbType.Int32, value, arithOperator, "ProductToPalletTypeIds", "ProductToPalletTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Column passed is "PalletTypeID", while ProductToPalletTypeId above keeps "Id".
        ''' </summary>
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "PalletTypeID", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "PalletTypeID", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PalletTypeCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PalletTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PalletTypeDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PalletTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackagingMaterialSet filters use the standard pattern on "PackagingMaterialSetId".
        ''' </summary>
        Public Property PackagingMaterialSetId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "PackagingMaterialSetId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSetId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackagingMaterialSetIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSetId", DbType.Int32, value, arithOperator, "PackagingMaterialSetIds", "PackagingMaterialSetIds")
            End Set
        End Property

        Public Property PackagingMaterialSetCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackagingMaterialSetCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSetCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialSetDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackagingMaterialSetDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSetDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackagingMaterial filters use the standard pattern on "PackagingMaterialId".
        ''' </summary>
        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "PackagingMaterialId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialId", DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property

        Public Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackagingMaterialCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackagingMaterialDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackagingMaterialSupplier filters use the standard pattern; the list setter below
        ''' registers under "PackagingMaterialSupplierIds".
        ''' </summary>
        Public Property PackagingMaterialSupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
				Return GetFilterValue(Of Int32)(vw_ProductReport.TABLE_NAME, "PackagingMaterialSupplierId", 0)
            End Get
            Set(value As Int32)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackagingMaterialSupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator, "PackagingMaterialSupplierIds", "PackagingMaterialSupplierIds")
            End Set
        End Property

        Public Property PackagingMaterialSupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackagingMaterialSupplierCode", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Last string filter; like every other string property here it forwards arithOperator
        ''' unchanged with DbType.AnsiString.
        ''' </summary>
        Public Property PackagingMaterialSupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
				Return GetFilterValue(Of String)(vw_ProductReport.TABLE_NAME, "PackagingMaterialSupplierDescription", "")
            End Get
            Set(value As String)
				SetFilter(vw_ProductReport.TABLE_NAME, "PackagingMaterialSupplierDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

	End Class

    ''' <summary>
    ''' Column-name constants for the view, listed in the same order as the SELECT lists and
    ''' ListAsDataTableColumnIndex. Each constant holds the database spelling, so ProductGroupId,
    ''' BrandId, OrderSizeId and PalletTypeId hold "ID" forms.
    ''' </summary>
    Public Class FieldNames
		Public Const ProductId As String = "ProductId"
		Public Const ProductCode As String = "ProductCode"
		Public Const ProductDescription As String = "ProductDescription"
		Public Const VarietyId As String = "VarietyId"
		Public Const VarietyCode As String = "VarietyCode"
		Public Const VarietyDescription As String = "VarietyDescription"
		Public Const GradeId As String = "GradeId"
		Public Const GradeCode As String = "GradeCode"
		Public Const GradeDescription As String = "GradeDescription"
		Public Const ProduceId As String = "ProduceId"
		Public Const ProduceCode As String = "ProduceCode"
		Public Const ProduceDescription As String = "ProduceDescription"
		Public Const HandlingUnitId As String = "HandlingUnitId"
		Public Const HandlingUnitCode As String = "HandlingUnitCode"
		Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
		Public Const PackTypeId As String = "PackTypeId"
		Public Const PackTypeCode As String = "PackTypeCode"
		Public Const PackTypeDescription As String = "PackTypeDescription"
		Public Const ProductSizeId As String = "ProductSizeId"
		Public Const ProductSizeCode As String = "ProductSizeCode"
		Public Const ProductSizeDescription As String = "ProductSizeDescription"
		''' <summary>
		''' Holds "ProductGroupID"; code that indexes a DataTable from ListAsDataTable by this
		''' constant uses the same spelling as the query.
		''' </summary>
		Public Const ProductGroupId As String = "ProductGroupID"
		Public Const ProductGroupCode As String = "ProductGroupCode"
		Public Const ProductGroupDescription As String = "ProductGroupDescription"
		Public Const OrderVarietyId As String = "OrderVarietyId"
		Public Const OrderVarietyCode As String = "OrderVarietyCode"
		Public Const OrderVarietyDescription As String = "OrderVarietyDescription"
		Public Const PickingMethodId As String = "PickingMethodId"
		Public Const PickingMethodCode As String = "PickingMethodCode"
		Public Const PickingMethodDescription As String = "PickingMethodDescription"
		''' <summary>
		''' Holds "BrandID", the same value GetPropertysFieldName returns for BrandId.
		''' </summary>
		Public Const BrandId As String = "BrandID"
		Public Const BrandCode As String = "BrandCode"
		Public Const BrandDescription As String = "BrandDescription"
		''' <summary>
		''' Holds "OrderSizeID", matching the SELECT lists and the OrderSizeId filter column.
		''' </summary>
		Public Const OrderSizeId As String = "OrderSizeID"
		Public Const OrderSizeCode As String = "OrderSizeCode"
		Public Const OrderSizeDescription As String = "OrderSizeDescription"
		Public Const ProductToPalletTypeId As String = "ProductToPalletTypeId"
		''' <summary>
		''' Holds "PalletTypeID"; the constant name and its value differ only in case.
		''' </summary>
		Public Const PalletTypeId As String = "PalletTypeID"
		Public Const PalletTypeCode As String = "PalletTypeCode"
		Public Const PalletTypeDescription As String = "PalletTypeDescription"
		Public Const PackagingMaterialSetId As String = "PackagingMaterialSetId"
		Public Const PackagingMaterialSetCode As String = "PackagingMaterialSetCode"
		Public Const PackagingMaterialSetDescription As String = "PackagingMaterialSetDescription"
		Public Const PackagingMaterialId As String = "PackagingMaterialId"
		Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
		Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
		Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
		Public Const PackagingMaterialSupplierCode As String = "PackagingMaterialSupplierCode"
		Public Const PackagingMaterialSupplierDescription As String = "PackagingMaterialSupplierDescription"

        ''' <summary>
        ''' Select with unqualified column names in the same 49-column order as ToArray. It is a
        ''' constant for callers to use; ListAsDataTable builds its own qualified SELECT instead.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProduceId, ProduceCode, ProduceDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, PackTypeId, PackTypeCode, PackTypeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, ProductGroupID, ProductGroupCode, ProductGroupDescription, OrderVarietyId, OrderVarietyCode, OrderVarietyDescription, PickingMethodId, PickingMethodCode, PickingMethodDescription, BrandID, BrandCode, BrandDescription, OrderSizeID, OrderSizeCode, OrderSizeDescription, ProductToPalletTypeId, PalletTypeID, PalletTypeCode, PalletTypeDescription, PackagingMaterialSetId, PackagingMaterialSetCode, PackagingMaterialSetDescription, PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSupplierId, PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription FROM dbo.vw_ProductReport"
        ''' <summary>
        ''' The array literal creates a new 49-element array on every call, so a caller can change
        ''' the result without affecting other callers. The order matches
        ''' ListAsDataTableColumnIndex, so ToArray()(ListAsDataTableColumnIndex.BrandId) is
        ''' "BrandID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {ProductId, ProductCode, ProductDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProduceId, ProduceCode, ProduceDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, PackTypeId, PackTypeCode, PackTypeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, ProductGroupId, ProductGroupCode, ProductGroupDescription, OrderVarietyId, OrderVarietyCode, OrderVarietyDescription, PickingMethodId, PickingMethodCode, PickingMethodDescription, BrandId, BrandCode, BrandDescription, OrderSizeId, OrderSizeCode, OrderSizeDescription, ProductToPalletTypeId, PalletTypeId, PalletTypeCode, PalletTypeDescription, PackagingMaterialSetId, PackagingMaterialSetCode, PackagingMaterialSetDescription, PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, PackagingMaterialSupplierId, PackagingMaterialSupplierCode, PackagingMaterialSupplierDescription}
        End Function
    End Class

	 ''' <summary>
	 ''' Zero-based column positions in the DataTable returned by ListAsDataTable, valid only while
	 ''' the SELECT list in that method keeps this order. Values run from 0 to 48, one for each of
	 ''' the 49 selected columns.
	 ''' </summary>
	 Public Enum ListAsDataTableColumnIndex
		ProductId = 0
		ProductCode = 1
		ProductDescription = 2
		VarietyId = 3
		VarietyCode = 4
		VarietyDescription = 5
		GradeId = 6
		GradeCode = 7
		GradeDescription = 8
		ProduceId = 9
		ProduceCode = 10
		ProduceDescription = 11
		HandlingUnitId = 12
		HandlingUnitCode = 13
		HandlingUnitDescription = 14
		PackTypeId = 15
		PackTypeCode = 16
		PackTypeDescription = 17
		ProductSizeId = 18
		ProductSizeCode = 19
		ProductSizeDescription = 20
		ProductGroupId = 21
		ProductGroupCode = 22
		ProductGroupDescription = 23
		OrderVarietyId = 24
		OrderVarietyCode = 25
		OrderVarietyDescription = 26
		PickingMethodId = 27
		PickingMethodCode = 28
		PickingMethodDescription = 29
		''' <summary>
		''' BrandId = 30 because Brand is the eleventh group of three columns after ProductId
		''' through PickingMethodDescription (positions 0 to 29), so dbo.vw_ProductReport.BrandID is
		''' the 31st column.
		''' </summary>
		BrandId = 30
		BrandCode = 31
		BrandDescription = 32
		OrderSizeId = 33
		OrderSizeCode = 34
		OrderSizeDescription = 35
		ProductToPalletTypeId = 36
		PalletTypeId = 37
		PalletTypeCode = 38
		PalletTypeDescription = 39
		PackagingMaterialSetId = 40
		PackagingMaterialSetCode = 41
		PackagingMaterialSetDescription = 42
		PackagingMaterialId = 43
		PackagingMaterialCode = 44
		PackagingMaterialDescription = 45
		PackagingMaterialSupplierId = 46
		PackagingMaterialSupplierCode = 47
		''' <summary>
		''' The highest index is 48, one less than the 49 columns, so the last selected column is
		''' PackagingMaterialSupplierDescription.
		''' </summary>
		PackagingMaterialSupplierDescription = 48
	End Enum

    ''' <summary>
    ''' Builds the WHERE clause from filterArgs, creates a command with this instance's system
    ''' arguments and transaction, and returns the table produced by Data.ExecuteDataTable. Rows
    ''' come back in the order the database returns them, because no ORDER BY is supplied.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable
        ' Both strings stay empty, so CreateCommand receives no grouping or ordering text from
        ' this method.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty

        ' Each column is qualified with dbo.vw_ProductReport, and the order must match
        ' ListAsDataTableColumnIndex for index-based reads of the result to stay correct.
        Dim sSQLSelect As String = "SELECT  dbo.vw_ProductReport.ProductId, dbo.vw_ProductReport.ProductCode, dbo.vw_ProductReport.ProductDescription, dbo.vw_ProductReport.VarietyId, dbo.vw_ProductReport.VarietyCode, dbo.vw_ProductReport.VarietyDescription, dbo.vw_ProductReport.GradeId, dbo.vw_ProductReport.GradeCode, dbo.vw_ProductReport.GradeDescription, dbo.vw_ProductReport.ProduceId, dbo.vw_ProductReport.ProduceCode, dbo.vw_ProductReport.ProduceDescription, dbo.vw_ProductReport.HandlingUnitId, dbo.vw_ProductReport.HandlingUnitCode, dbo.vw_ProductReport.HandlingUnitDescription, dbo.vw_ProductReport.PackTypeId, dbo.vw_ProductReport.PackTypeCode, dbo.vw_ProductReport.PackTypeDescription, dbo.vw_ProductReport.ProductSizeId, dbo.vw_ProductReport.ProductSizeCode, dbo.vw_ProductReport.ProductSizeDescription, dbo.vw_ProductReport.ProductGroupID, dbo.vw_ProductReport.ProductGroupCode, dbo.vw_ProductReport.ProductGroupDescription, dbo.vw_ProductReport.OrderVarietyId, dbo.vw_ProductReport.OrderVarietyCode, dbo.vw_ProductReport.OrderVarietyDescription, dbo.vw_ProductReport.PickingMethodId, dbo.vw_ProductReport.PickingMethodCode, dbo.vw_ProductReport.PickingMethodDescription, dbo.vw_ProductReport.BrandID, dbo.vw_ProductReport.BrandCode, dbo.vw_ProductReport.BrandDescription, dbo.vw_ProductReport.OrderSizeID, dbo.vw_ProductReport.OrderSizeCode, dbo.vw_ProductReport.OrderSizeDescription, dbo.vw_ProductReport.ProductToPalletTypeId, dbo.vw_ProductReport.PalletTypeID, dbo.vw_ProductReport.PalletTypeCode, dbo.vw_ProductReport.PalletTypeDescription, dbo.vw_ProductReport.PackagingMaterialSetId, dbo.vw_ProductReport.PackagingMaterialSetCode, dbo.vw_ProductReport.PackagingMaterialSetDescription, dbo.vw_ProductReport.PackagingMaterialId, dbo.vw_ProductReport.PackagingMaterialCode, dbo.vw_ProductReport.PackagingMaterialDescription, dbo.vw_ProductReport.PackagingMaterialSupplierId, dbo.vw_ProductReport.PackagingMaterialSupplierCode, dbo.vw_ProductReport.PackagingMaterialSupplierDescription FROM dbo.vw_ProductReport"
        ' Built before the Try block, so an exception thrown while creating the WHERE clause
        ' reaches the caller unchanged rather than being rewrapped below.
        Dim sSQLWhere As String = Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Using disposes the command when the block ends, including when ExecuteDataTable
            ' throws, and after the return value has been produced.
            Using myCmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQLSelect, sSQLWhere, groupBy, orderBy)
                ' The same transaction is passed here as to CreateCommand, so command creation and
                ' execution refer to the same transaction object.
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, myCmd)
            End Using
        Catch ex As Exception
            ' The new Exception carries only the message text, so callers see System.Exception
            ' without the original type, inner exception or stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments without checks; transaction may be Nothing, and both values are used
    ''' unchanged in every ListAsDataTable call on this instance.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

End Class
