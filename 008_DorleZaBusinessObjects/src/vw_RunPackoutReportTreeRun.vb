' Describes a report view of pack runs and offers three ways to use it: a filter builder, a set of
' column-name constants, and a query method that returns rows as a DataTable. A caller fills a
' FilterArguments instance through its properties. Each property passes the view's column name, a
' DbType, the value and a comparison operator to the base class. ListAsDataTable then builds a
' WHERE clause from those arguments and runs a fixed SELECT against
' dbo.vw_RunPackoutReportTreeRun, using the system arguments and optional transaction that the
' constructor stored. GetPropertysFieldName, FieldNames and the column-index enum all carry the
' same sixty column names in the same order, so a change to the view's columns has to be made in
' each of them.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract>
Public Class vw_RunPackoutReportTreeRun
    ''' <summary>
    ''' Set once by the constructor and passed unchanged to both Data.CreateCommand and
    ''' Data.ExecuteDataTable. The class has no setter for it, so a different set of system
    ''' arguments needs a new instance.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Holds Nothing when the constructor is called without a transaction. The same value is passed
    ''' to both command creation and execution, so those two calls always receive the same
    ''' transaction, or both receive Nothing.
    ''' </summary>
    Private mdbTransaction As DbTransaction

	''' <summary>
	''' The bare view name, with no schema prefix. It is the first argument of every filter call in
	''' FilterArguments and the value returned by TableName. The SQL text in this class uses the
	''' dbo-qualified name instead.
	''' </summary>
	Public Const TABLE_NAME As String = "vw_RunPackoutReportTreeRun"

	''' <summary>
	''' Maps a member's name to the view column it filters on by matching m.Name against a fixed
	''' list of sixty property names. Only m.Name is read, so a property, field or method with a
	''' listed name gives the same result. Most entries return the name unchanged; a few differ only
	''' in letter case, for example a member named "PalletId" returns "PalletID". Any name outside
	''' the list throws NotSupportedException rather than returning Nothing, so callers must be
	''' ready for that exception.
	''' </summary>
	Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
		Dim propertyName = m.Name
		' Select Case compares the strings under the project's Option Compare setting, which is
		' Binary and therefore case-sensitive by default. Under that default, "palletid" falls
		' through to Case Else and throws.
		Select Case propertyName
			Case "PackrunId"
				Return "PackrunId"
			Case "PackrunCode"
				Return "PackrunCode"
			Case "StartDateTime"
				Return "StartDateTime"
			Case "EndDateTime"
				Return "EndDateTime"
			Case "FacilityCode"
				Return "FacilityCode"
			Case "FacilityDescription"
				Return "FacilityDescription"
			Case "PackrunTypeDescription"
				Return "PackrunTypeDescription"
			Case "PlantingCode"
				Return "PlantingCode"
			Case "BatchCode"
				Return "BatchCode"
			Case "SupplierModuleCode"
				Return "SupplierModuleCode"
			Case "SupplierModuleDescription"
				Return "SupplierModuleDescription"
			Case "SupplierCode"
				Return "SupplierCode"
			Case "SupplierDescription"
				Return "SupplierDescription"
			Case "GradeCode"
				Return "GradeCode"
			Case "GradeDescription"
				Return "GradeDescription"
			Case "Marketable"
				Return "Marketable"
			Case "IsRegrade"
				Return "IsRegrade"
			Case "WasteProduct"
				Return "WasteProduct"
			Case "ProductSizeCode"
				Return "ProductSizeCode"
			Case "ProductSizeDescription"
				Return "ProductSizeDescription"
			Case "HandlingUnitCode"
				Return "HandlingUnitCode"
			Case "HandlingUnitDescription"
				Return "HandlingUnitDescription"
			' This is one of seven entries where the column name differs from the property name by
			' case alone. The others are TotalTcEs to TotalTCEs, MmCount to MMCount, MmCountMin to
			' MMCountMin, PalletId to PalletID, TcEs to TCEs and NetBu to NetBU. Each must match
			' the matching FieldNames constant and the column used in FilterArguments.
			Case "PoNumber"
				Return "PONumber"
			Case "ProduceId"
				Return "ProduceId"
			Case "Packout"
				Return "Packout"
			Case "TotalPackedQuantity"
				Return "TotalPackedQuantity"
			Case "TotalPackedWeight"
				Return "TotalPackedWeight"
			Case "TotalTcEs"
				Return "TotalTCEs"
			Case "Inweight"
				Return "Inweight"
			Case "FruitTipped"
				Return "FruitTipped"
			Case "MmCount"
				Return "MMCount"
			Case "MmCountMin"
				Return "MMCountMin"
			Case "PalletId"
				Return "PalletID"
			Case "FruitPerPack"
				Return "FruitPerPack"
			Case "ProductCode"
				Return "ProductCode"
			Case "ProductDescription"
				Return "ProductDescription"
			Case "PalletNumber"
				Return "PalletNumber"
			Case "PackedQuantity"
				Return "PackedQuantity"
			Case "PackedWeight"
				Return "PackedWeight"
			Case "TcEs"
				Return "TCEs"
			Case "Count"
				Return "Count"
			Case "VarietyCode"
				Return "VarietyCode"
			Case "VarietyDescription"
				Return "VarietyDescription"
			Case "WasteProductId"
				Return "WasteProductId"
			Case "WasteProductCode"
				Return "WasteProductCode"
			Case "WasteProductDescription"
				Return "WasteProductDescription"
			Case "LabelTypeDescription"
				Return "LabelTypeDescription"
			Case "RunCharge"
				Return "RunCharge"
			Case "RunPrice"
				Return "RunPrice"
			Case "NetBu"
				Return "NetBU"
			Case "PackTypeId"
				Return "PackTypeId"
			Case "PackTypeCode"
				Return "PackTypeCode"
			Case "PackTypeDescription"
				Return "PackTypeDescription"
			Case "ItemBrandId"
				Return "ItemBrandId"
			Case "ItemBrandCode"
				Return "ItemBrandCode"
			Case "ItemBrandDescription"
				Return "ItemBrandDescription"
			Case "PackJobLabelDefinition"
				Return "PackJobLabelDefinition"
			Case "Bushels"
				Return "Bushels"
			Case "GraderCode"
				Return "GraderCode"
			Case "GraderDescription"
				Return "GraderDescription"
			' The property name is placed in the exception message so the failing member can be
			' identified. PackoutReportComments is selected by ListAsDataTable but has no case
			' here, so asking for it ends up on this branch.
			Case Else
				Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
		End Select
	End Function

	''' <summary>
	''' Uses the runtime type, so a derived class would report its own name here. TableName, by
	''' contrast, always returns the constant.
	''' </summary>
	Public Overrides Function ToString() As String
		Return Me.GetType().Name
	End Function

	''' <summary>
	''' An instance-level view of TABLE_NAME, for callers that hold an object rather than the type.
	''' It returns the same unqualified name.
	''' </summary>
	Public ReadOnly Property TableName() As String
		Get
			Return TABLE_NAME
		End Get
	End Property


        ''' <summary>
        ''' Builds filter conditions for the view, one property per column. Each setter passes the
        ''' same five things to the base class's SetFilter: the table name, the column name as
        ''' spelled in the view, a DbType matching the property's .NET type, the value, and an
        ''' operator. Each getter passes the table name, the column name and a type-specific default
        ''' to GetFilterValue.
        ''' </summary>
        Public Class FilterArguments
            Inherits BaseFilterArguments

            ''' <summary>
            ''' In this class only PackrunId carries these two attributes. The RadPropertyKey
            ''' arguments are the table name and the column name.
            ''' </summary>
            <System.ComponentModel.DisplayName("False")>
            <RadPropertyKey("vw_RunPackoutReportTreeRun", "PackrunId")>
            Public Property PackrunId(Optional arithOperator As String = "=") As Integer
                Get
                    ' The getter never uses arithOperator, so PackrunId(">") and PackrunId("=")
                    ' read the same stored value. Every getter in this class follows the same
                    ' pattern.
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackrunId", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Accepts a list of ids for the same PackrunId column as the scalar property. The two
            ''' trailing arguments are both the plural property name. The property is write-only, so
            ''' a list filter cannot be read back through it.
            ''' </summary>
            Public WriteOnly Property PackrunIds(Optional arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
                End Set
            End Property

            ''' <summary>
            ''' String columns are sent as DbType.AnsiString, and the getter's default is the empty
            ''' string. The same holds for every string property below.
            ''' </summary>
            Public Property PackrunCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackrunCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackrunCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' DateTime filters use DbType.DateTime, and the getter's default is DateTime.MinValue.
            ''' </summary>
            Public Property StartDateTime(Optional arithOperator As String = "=") As DateTime
                Get
                    Return Me.GetFilterValue(Of DateTime)(vw_RunPackoutReportTreeRun.TABLE_NAME, "StartDateTime", DateTime.MinValue)
                End Get
                Set(value As DateTime)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' A second way to filter on StartDateTime. It passes a from/to pair to SetDateRange
            ''' instead of one value and an operator. It names the same column as the StartDateTime
            ''' property.
            ''' </summary>
            Public Sub StartDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
                SetDateRange(vw_RunPackoutReportTreeRun.TABLE_NAME, "StartDateTime", fromDate, toDate)
            End Sub

            ''' <summary>
            ''' Has the same shape as StartDateTime, but applies to the EndDateTime column.
            ''' </summary>
            Public Property EndDateTime(Optional arithOperator As String = "=") As DateTime
                Get
                    Return Me.GetFilterValue(Of DateTime)(vw_RunPackoutReportTreeRun.TABLE_NAME, "EndDateTime", DateTime.MinValue)
                End Get
                Set(value As DateTime)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "EndDateTime", DbType.DateTime, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' The range counterpart for EndDateTime. It calls SetDateRange with the column name
            ''' "EndDateTime" and both bounds exactly as given.
            ''' </summary>
            Public Sub EndDateTimeRangeSet(fromDate As DateTime, toDate As DateTime)
                SetDateRange(vw_RunPackoutReportTreeRun.TABLE_NAME, "EndDateTime", fromDate, toDate)
            End Sub

            ''' <summary>
            ''' FacilityCode and FacilityDescription are separate columns, and each has its own
            ''' string filter.
            ''' </summary>
            Public Property FacilityCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "FacilityCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property FacilityDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "FacilityDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Only a description column is exposed for the packrun type, so filtering on it
            ''' compares text.
            ''' </summary>
            Public Property PackrunTypeDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackrunTypeDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackrunTypeDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property PlantingCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PlantingCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' The column name passed here is the property name itself, spelled the same way.
            ''' </summary>
            Public Property BatchCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "BatchCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierModuleCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierModuleCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierModuleDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierModuleDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' SupplierCode and SupplierDescription filter separate text columns of the view.
            ''' </summary>
            Public Property SupplierCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property SupplierDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "SupplierDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property GradeCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "GradeCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property GradeDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "GradeDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Boolean columns use DbType.Boolean, and the getter's default is False. Marketable,
            ''' IsRegrade and WasteProduct all follow this pattern.
            ''' </summary>
            Public Property Marketable(Optional arithOperator As String = "=") As Boolean
                Get
                    Return Me.GetFilterValue(Of Boolean)(vw_RunPackoutReportTreeRun.TABLE_NAME, "Marketable", False)
                End Get
                Set(value As Boolean)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "Marketable", DbType.Boolean, value, arithOperator)
                End Set
            End Property

            Public Property IsRegrade(Optional arithOperator As String = "=") As Boolean
                Get
                    Return Me.GetFilterValue(Of Boolean)(vw_RunPackoutReportTreeRun.TABLE_NAME, "IsRegrade", False)
                End Get
                Set(value As Boolean)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "IsRegrade", DbType.Boolean, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' This flag is a different column from WasteProductId, WasteProductCode and
            ''' WasteProductDescription below, and it has its own Boolean filter.
            ''' </summary>
            Public Property WasteProduct(Optional arithOperator As String = "=") As Boolean
                Get
                    Return Me.GetFilterValue(Of Boolean)(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProduct", False)
                End Get
                Set(value As Boolean)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProduct", DbType.Boolean, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' ProductSizeCode and ProductSizeDescription are separate string filters on the view.
            ''' </summary>
            Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductSizeCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductSizeDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' HandlingUnitCode and HandlingUnitDescription filter separate text columns.
            ''' </summary>
            Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "HandlingUnitCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "HandlingUnitDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' The property is spelled PoNumber, but the column passed to the base class is
            ''' "PONumber". This matches GetPropertysFieldName and FieldNames.PoNumber.
            ''' </summary>
            Public Property PoNumber(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PONumber", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PONumber", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' An Int32 filter with 0 as the getter's default. ProduceIds below targets the same
            ''' column.
            ''' </summary>
            Public Property ProduceId(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProduceId", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' The list form for the ProduceId column. Its trailing arguments are "ProduceIds"
            ''' twice, following the same pattern as the other id lists.
            ''' </summary>
            Public WriteOnly Property ProduceIds(Optional arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
                End Set
            End Property

            ''' <summary>
            ''' Packout and the three Total properties below are Double and use DbType.Double.
            ''' PackedWeight, TcEs, Inweight and the price columns are Decimal. A value must be
            ''' given in the type its property declares.
            ''' </summary>
            Public Property Packout(Optional arithOperator As String = "=") As Double
                Get
                    Return Me.GetFilterValue(Of Double)(vw_RunPackoutReportTreeRun.TABLE_NAME, "Packout", 0.0)
                End Get
                Set(value As Double)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "Packout", DbType.Double, value, arithOperator)
                End Set
            End Property

            Public Property TotalPackedQuantity(Optional arithOperator As String = "=") As Double
                Get
                    Return Me.GetFilterValue(Of Double)(vw_RunPackoutReportTreeRun.TABLE_NAME, "TotalPackedQuantity", 0.0)
                End Get
                Set(value As Double)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "TotalPackedQuantity", DbType.Double, value, arithOperator)
                End Set
            End Property

            Public Property TotalPackedWeight(Optional arithOperator As String = "=") As Double
                Get
                    Return Me.GetFilterValue(Of Double)(vw_RunPackoutReportTreeRun.TABLE_NAME, "TotalPackedWeight", 0.0)
                End Get
                Set(value As Double)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "TotalPackedWeight", DbType.Double, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Sends the column name "TotalTCEs", which differs from the property name in case.
            ''' </summary>
            Public Property TotalTcEs(Optional arithOperator As String = "=") As Double
                Get
                    Return Me.GetFilterValue(Of Double)(vw_RunPackoutReportTreeRun.TABLE_NAME, "TotalTCEs", 0.0)
                End Get
                Set(value As Double)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "TotalTCEs", DbType.Double, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Inweight is Decimal and uses DbType.Decimal, with Decimal.Zero as the getter's
            ''' default.
            ''' </summary>
            Public Property Inweight(Optional arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(vw_RunPackoutReportTreeRun.TABLE_NAME, "Inweight", Decimal.Zero)
                End Get
                Set(value As Decimal)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "Inweight", DbType.Decimal, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' An integer count sent as DbType.Int32.
            ''' </summary>
            Public Property FruitTipped(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "FruitTipped", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "FruitTipped", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' MmCount is a string column sent as AnsiString, while MmCountMin below is Int32.
            ''' Comparisons on MmCount therefore use the text value, not a number. The column is
            ''' spelled "MMCount".
            ''' </summary>
            Public Property MmCount(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "MMCount", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "MMCount", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' An integer filter on the column "MMCountMin", which differs from the property name
            ''' in case.
            ''' </summary>
            Public Property MmCountMin(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "MMCountMin", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "MMCountMin", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Sends the column "PalletID" with an uppercase D. PalletIds below uses the same
            ''' spelling.
            ''' </summary>
            Public Property PalletId(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PalletID", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' The list form of the PalletID filter. The plural name passed is "PalletIds", keeping
            ''' the property's casing rather than the column's.
            ''' </summary>
            Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PalletID", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
                End Set
            End Property

            ''' <summary>
            ''' Int32 filter with 0 as the getter's default.
            ''' </summary>
            Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "FruitPerPack", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
                End Set
            End Property

            Public Property ProductCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property ProductDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' PalletNumber is a text column and is separate from the integer PalletID column.
            ''' </summary>
            Public Property PalletNumber(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PalletNumber", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PalletNumber", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' PackedQuantity is Integer here, while TotalPackedQuantity above is Double. The two
            ''' properties take different value types.
            ''' </summary>
            Public Property PackedQuantity(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackedQuantity", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackedQuantity", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' PackedWeight is Decimal, while TotalPackedWeight above is Double.
            ''' </summary>
            Public Property PackedWeight(Optional arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackedWeight", Decimal.Zero)
                End Get
                Set(value As Decimal)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackedWeight", DbType.Decimal, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Sends the column "TCEs" as Decimal. TotalTcEs above is a different column and uses
            ''' Double.
            ''' </summary>
            Public Property TcEs(Optional arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(vw_RunPackoutReportTreeRun.TABLE_NAME, "TCEs", Decimal.Zero)
                End Get
                Set(value As Decimal)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "TCEs", DbType.Decimal, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' The property and column are both named Count. An integer value is sent as
            ''' DbType.Int32.
            ''' </summary>
            Public Property Count(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "Count", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "Count", DbType.Int32, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' VarietyCode and VarietyDescription are separate string filters.
            ''' </summary>
            Public Property VarietyCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "VarietyCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property VarietyDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "VarietyDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' An integer id filter. WasteProductIds below sends the same column with a list.
            ''' </summary>
            Public Property WasteProductId(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProductId", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProductId", DbType.Int32, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' The list form for the WasteProductId column, using the same trailing-name pattern as
            ''' the other id lists.
            ''' </summary>
            Public WriteOnly Property WasteProductIds(Optional arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProductId", DbType.Int32, value, arithOperator, "WasteProductIds", "WasteProductIds")
                End Set
            End Property

            Public Property WasteProductCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProductCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProductCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property WasteProductDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProductDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "WasteProductDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Only the description of the label type is exposed, so this filter compares text.
            ''' </summary>
            Public Property LabelTypeDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "LabelTypeDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "LabelTypeDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' RunCharge and RunPrice are Decimal and use DbType.Decimal, with Decimal.Zero as the
            ''' getter's default.
            ''' </summary>
            Public Property RunCharge(Optional arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(vw_RunPackoutReportTreeRun.TABLE_NAME, "RunCharge", Decimal.Zero)
                End Get
                Set(value As Decimal)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "RunCharge", DbType.Decimal, value, arithOperator)
                End Set
            End Property

            Public Property RunPrice(Optional arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(vw_RunPackoutReportTreeRun.TABLE_NAME, "RunPrice", Decimal.Zero)
                End Get
                Set(value As Decimal)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "RunPrice", DbType.Decimal, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Sends the column "NetBU", which differs from the property name in case, as Decimal.
            ''' </summary>
            Public Property NetBu(Optional arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(vw_RunPackoutReportTreeRun.TABLE_NAME, "NetBU", Decimal.Zero)
                End Get
                Set(value As Decimal)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "NetBU", DbType.Decimal, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' An integer id filter. The list form PackTypeIds follows.
            ''' </summary>
            Public Property PackTypeId(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackTypeId", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' The list form for the PackTypeId column.
            ''' </summary>
            Public WriteOnly Property PackTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
                End Set
            End Property

            Public Property PackTypeCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackTypeCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackTypeDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' An integer id filter. The list form ItemBrandIds follows.
            ''' </summary>
            Public Property ItemBrandId(Optional arithOperator As String = "=") As Integer
                Get
                    Return Me.GetFilterValue(Of Integer)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ItemBrandId", 0)
                End Get
                Set(value As Integer)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ItemBrandId", DbType.Int32, value, arithOperator)
                End Set
            End Property
            ''' <summary>
            ''' The list form for the ItemBrandId column.
            ''' </summary>
            Public WriteOnly Property ItemBrandIds(Optional arithOperator As String = "=") As List(Of Integer)
                Set(value As List(Of Integer))
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ItemBrandId", DbType.Int32, value, arithOperator, "ItemBrandIds", "ItemBrandIds")
                End Set
            End Property

            Public Property ItemBrandCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ItemBrandCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ItemBrandCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property ItemBrandDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "ItemBrandDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "ItemBrandDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Filters the PackJobLabelDefinition column as AnsiString, with an empty string as the
            ''' getter's default.
            ''' </summary>
            Public Property PackJobLabelDefinition(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackJobLabelDefinition", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "PackJobLabelDefinition", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' Bushels is Decimal and uses DbType.Decimal.
            ''' </summary>
            Public Property Bushels(Optional arithOperator As String = "=") As Decimal
                Get
                    Return Me.GetFilterValue(Of Decimal)(vw_RunPackoutReportTreeRun.TABLE_NAME, "Bushels", Decimal.Zero)
                End Get
                Set(value As Decimal)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "Bushels", DbType.Decimal, value, arithOperator)
                End Set
            End Property

            ''' <summary>
            ''' GraderCode and GraderDescription are the last two columns. They match index 58 and
            ''' index 59 of ListAsDataTableColumnIndex.
            ''' </summary>
            Public Property GraderCode(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "GraderCode", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "GraderCode", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

            Public Property GraderDescription(Optional arithOperator As String = "=") As String
                Get
                    Return Me.GetFilterValue(Of String)(vw_RunPackoutReportTreeRun.TABLE_NAME, "GraderDescription", "")
                End Get
                Set(value As String)
                    SetFilter(vw_RunPackoutReportTreeRun.TABLE_NAME, "GraderDescription", DbType.AnsiString, value, arithOperator)
                End Set
            End Property

		''' <summary>
		''' No setup of its own. All filter state lives in the BaseFilterArguments base class.
		''' </summary>
		Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' String constants holding the exact column spelling used in the view, so callers can refer to
    ''' DataTable columns without literal strings. Each constant's identifier matches the property
    ''' name, and its value matches what GetPropertysFieldName returns.
    ''' </summary>
    Public Class FieldNames
    Public Const PackrunId As String = "PackrunId"
    Public Const PackrunCode As String = "PackrunCode"
    Public Const StartDateTime As String = "StartDateTime"
    Public Const EndDateTime As String = "EndDateTime"
    Public Const FacilityCode As String = "FacilityCode"
    Public Const FacilityDescription As String = "FacilityDescription"
    Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
    Public Const PlantingCode As String = "PlantingCode"
    Public Const BatchCode As String = "BatchCode"
    Public Const SupplierModuleCode As String = "SupplierModuleCode"
    Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
    Public Const SupplierCode As String = "SupplierCode"
    Public Const SupplierDescription As String = "SupplierDescription"
    Public Const GradeCode As String = "GradeCode"
    Public Const GradeDescription As String = "GradeDescription"
    Public Const Marketable As String = "Marketable"
    Public Const IsRegrade As String = "IsRegrade"
    Public Const WasteProduct As String = "WasteProduct"
    Public Const ProductSizeCode As String = "ProductSizeCode"
    Public Const ProductSizeDescription As String = "ProductSizeDescription"
    Public Const HandlingUnitCode As String = "HandlingUnitCode"
    Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
    ''' <summary>
    ''' Here the constant name and its value differ in case: the value is "PONumber". The same
    ''' pattern holds for TotalTcEs, MmCount, MmCountMin, PalletId, TcEs and NetBu.
    ''' </summary>
    Public Const PoNumber As String = "PONumber"
    Public Const ProduceId As String = "ProduceId"
    Public Const Packout As String = "Packout"
    Public Const TotalPackedQuantity As String = "TotalPackedQuantity"
    Public Const TotalPackedWeight As String = "TotalPackedWeight"
    Public Const TotalTcEs As String = "TotalTCEs"
    Public Const Inweight As String = "Inweight"
    Public Const FruitTipped As String = "FruitTipped"
    Public Const MmCount As String = "MMCount"
    Public Const MmCountMin As String = "MMCountMin"
    Public Const PalletId As String = "PalletID"
    Public Const FruitPerPack As String = "FruitPerPack"
    Public Const ProductCode As String = "ProductCode"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const PalletNumber As String = "PalletNumber"
    Public Const PackedQuantity As String = "PackedQuantity"
    Public Const PackedWeight As String = "PackedWeight"
    Public Const TcEs As String = "TCEs"
    Public Const Count As String = "Count"
    Public Const VarietyCode As String = "VarietyCode"
    Public Const VarietyDescription As String = "VarietyDescription"
    Public Const WasteProductId As String = "WasteProductId"
    Public Const WasteProductCode As String = "WasteProductCode"
    Public Const WasteProductDescription As String = "WasteProductDescription"
    Public Const LabelTypeDescription As String = "LabelTypeDescription"
    Public Const RunCharge As String = "RunCharge"
    Public Const RunPrice As String = "RunPrice"
    Public Const NetBu As String = "NetBU"
    Public Const PackTypeId As String = "PackTypeId"
    Public Const PackTypeCode As String = "PackTypeCode"
    Public Const PackTypeDescription As String = "PackTypeDescription"
    Public Const ItemBrandId As String = "ItemBrandId"
    Public Const ItemBrandCode As String = "ItemBrandCode"
    Public Const ItemBrandDescription As String = "ItemBrandDescription"
    Public Const PackJobLabelDefinition As String = "PackJobLabelDefinition"
    Public Const Bushels As String = "Bushels"
    Public Const GraderCode As String = "GraderCode"
    Public Const GraderDescription As String = "GraderDescription"
    ''' <summary>
    ''' A SELECT over the same sixty columns in the same order as ToArray and the column-index enum,
    ''' with unqualified column names. Unlike the query in ListAsDataTable, it does not include
    ''' PackoutReportComments.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PackrunId, PackrunCode, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, Marketable, IsRegrade, WasteProduct, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, PONumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, PalletID, FruitPerPack, ProductCode, ProductDescription, PalletNumber, PackedQuantity, PackedWeight, TCEs, Count, VarietyCode, VarietyDescription, WasteProductId, WasteProductCode, WasteProductDescription, LabelTypeDescription, RunCharge, RunPrice, NetBU, PackTypeId, PackTypeCode, PackTypeDescription, ItemBrandId, ItemBrandCode, ItemBrandDescription, PackJobLabelDefinition, Bushels, GraderCode, GraderDescription FROM dbo.vw_RunPackoutReportTreeRun"

    ''' <summary>
    ''' Builds a new array on every call, so callers may change the result freely. The index of each
    ''' name equals the matching ListAsDataTableColumnIndex value; for example, ToArray()(22) is
    ''' "PONumber" and PoNumber = 22.
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return New String() {PackrunId, PackrunCode, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, Marketable, IsRegrade, WasteProduct, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, PoNumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTcEs, Inweight, FruitTipped, MmCount, MmCountMin, PalletId, FruitPerPack, ProductCode, ProductDescription, PalletNumber, PackedQuantity, PackedWeight, TcEs, Count, VarietyCode, VarietyDescription, WasteProductId, WasteProductCode, WasteProductDescription, LabelTypeDescription, RunCharge, RunPrice, NetBu, PackTypeId, PackTypeCode, PackTypeDescription, ItemBrandId, ItemBrandCode, ItemBrandDescription, PackJobLabelDefinition, Bushels, GraderCode, GraderDescription}
    End Function

    End Class

	''' <summary>
	''' Members are numbered from 0 in declaration order, which is the column order of the select
	''' lists. For example, PackrunId = 0, GradeCode = 13 and GraderDescription = 59. The
	''' PackoutReportComments column that ListAsDataTable adds after GraderDescription has no member
	''' here.
	''' </summary>
	Public Enum ListAsDataTableColumnIndex
        PackrunId
        PackrunCode
        StartDateTime
        EndDateTime
        FacilityCode
        FacilityDescription
        PackrunTypeDescription
        PlantingCode
        BatchCode
        SupplierModuleCode
        SupplierModuleDescription
        SupplierCode
        SupplierDescription
        GradeCode
        GradeDescription
        Marketable
        IsRegrade
        WasteProduct
        ProductSizeCode
        ProductSizeDescription
        HandlingUnitCode
        HandlingUnitDescription
        PoNumber
        ProduceId
        Packout
        TotalPackedQuantity
        TotalPackedWeight
        TotalTcEs
        Inweight
        FruitTipped
        MmCount
        MmCountMin
        PalletId
        FruitPerPack
        ProductCode
        ProductDescription
        PalletNumber
        PackedQuantity
        PackedWeight
        TcEs
        Count
        VarietyCode
        VarietyDescription
        WasteProductId
        WasteProductCode
        WasteProductDescription
        LabelTypeDescription
        RunCharge
        RunPrice
        NetBu
        PackTypeId
        PackTypeCode
        PackTypeDescription
        ItemBrandId
        ItemBrandCode
        ItemBrandDescription
        PackJobLabelDefinition
        Bushels
        GraderCode
        GraderDescription
    End Enum

    ''' <summary>
    ''' Runs the fixed select below against the view, with a WHERE clause built from filterArgs.
    ''' Sort and group-by are always empty. The same filterArgs object is passed both to build the
    ''' WHERE text and to create the command, and the stored system arguments and transaction go to
    ''' command creation and execution.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim where As String
        Dim sort As String = String.Empty
        Dim groupBy As String = String.Empty
        ' Lists the sixty FieldNames columns, qualified with dbo and the view name, and then one
        ' more column, PackoutReportComments. Column positions 0 to 59 match
        ' ListAsDataTableColumnIndex, and position 60 is this extra column.
        Dim select1 As String = "SELECT  dbo.vw_RunPackoutReportTreeRun.PackrunId, dbo.vw_RunPackoutReportTreeRun.PackrunCode, dbo.vw_RunPackoutReportTreeRun.StartDateTime, dbo.vw_RunPackoutReportTreeRun.EndDateTime, dbo.vw_RunPackoutReportTreeRun.FacilityCode, dbo.vw_RunPackoutReportTreeRun.FacilityDescription, dbo.vw_RunPackoutReportTreeRun.PackrunTypeDescription, dbo.vw_RunPackoutReportTreeRun.PlantingCode, dbo.vw_RunPackoutReportTreeRun.BatchCode, dbo.vw_RunPackoutReportTreeRun.SupplierModuleCode, dbo.vw_RunPackoutReportTreeRun.SupplierModuleDescription, dbo.vw_RunPackoutReportTreeRun.SupplierCode, dbo.vw_RunPackoutReportTreeRun.SupplierDescription, dbo.vw_RunPackoutReportTreeRun.GradeCode, dbo.vw_RunPackoutReportTreeRun.GradeDescription, dbo.vw_RunPackoutReportTreeRun.Marketable, dbo.vw_RunPackoutReportTreeRun.IsRegrade, dbo.vw_RunPackoutReportTreeRun.WasteProduct, dbo.vw_RunPackoutReportTreeRun.ProductSizeCode, dbo.vw_RunPackoutReportTreeRun.ProductSizeDescription, dbo.vw_RunPackoutReportTreeRun.HandlingUnitCode, dbo.vw_RunPackoutReportTreeRun.HandlingUnitDescription, dbo.vw_RunPackoutReportTreeRun.PONumber, dbo.vw_RunPackoutReportTreeRun.ProduceId, dbo.vw_RunPackoutReportTreeRun.Packout, dbo.vw_RunPackoutReportTreeRun.TotalPackedQuantity, dbo.vw_RunPackoutReportTreeRun.TotalPackedWeight, dbo.vw_RunPackoutReportTreeRun.TotalTCEs, dbo.vw_RunPackoutReportTreeRun.Inweight, dbo.vw_RunPackoutReportTreeRun.FruitTipped, dbo.vw_RunPackoutReportTreeRun.MMCount, dbo.vw_RunPackoutReportTreeRun.MMCountMin, dbo.vw_RunPackoutReportTreeRun.PalletID, dbo.vw_RunPackoutReportTreeRun.FruitPerPack, dbo.vw_RunPackoutReportTreeRun.ProductCode, dbo.vw_RunPackoutReportTreeRun.ProductDescription, dbo.vw_RunPackoutReportTreeRun.PalletNumber, dbo.vw_RunPackoutReportTreeRun.PackedQuantity, dbo.vw_RunPackoutReportTreeRun.PackedWeight, dbo.vw_RunPackoutReportTreeRun.TCEs, dbo.vw_RunPackoutReportTreeRun.Count, dbo.vw_RunPackoutReportTreeRun.VarietyCode, dbo.vw_RunPackoutReportTreeRun.VarietyDescription, dbo.vw_RunPackoutReportTreeRun.WasteProductId, dbo.vw_RunPackoutReportTreeRun.WasteProductCode, dbo.vw_RunPackoutReportTreeRun.WasteProductDescription, dbo.vw_RunPackoutReportTreeRun.LabelTypeDescription, dbo.vw_RunPackoutReportTreeRun.RunCharge, dbo.vw_RunPackoutReportTreeRun.RunPrice, dbo.vw_RunPackoutReportTreeRun.NetBU, dbo.vw_RunPackoutReportTreeRun.PackTypeId, dbo.vw_RunPackoutReportTreeRun.PackTypeCode, dbo.vw_RunPackoutReportTreeRun.PackTypeDescription, dbo.vw_RunPackoutReportTreeRun.ItemBrandId, dbo.vw_RunPackoutReportTreeRun.ItemBrandCode, dbo.vw_RunPackoutReportTreeRun.ItemBrandDescription, dbo.vw_RunPackoutReportTreeRun.PackJobLabelDefinition, dbo.vw_RunPackoutReportTreeRun.Bushels, dbo.vw_RunPackoutReportTreeRun.GraderCode, dbo.vw_RunPackoutReportTreeRun.GraderDescription, dbo.vw_RunPackoutReportTreeRun.PackoutReportComments FROM dbo.vw_RunPackoutReportTreeRun"
        Dim dt As DataTable
        ' The WHERE text is built before the Try. An exception raised here reaches the caller as
        ' it was, without passing through the Catch below.
        where = Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws. The
            ' DataTable returned from inside the block stays usable after that.
            Using cmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, select1, where, sort, groupBy)
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                Return dt
            End Using
        Catch ex As Exception
            ' Only the message is carried over. The caller receives a plain Exception, without the
            ' original exception type, the inner exception or the original stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Stores both arguments as given, with no checks. When no transaction is given, mdbTransaction
    ''' stays Nothing for the life of the instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As DbTransaction = Nothing)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

End Class
