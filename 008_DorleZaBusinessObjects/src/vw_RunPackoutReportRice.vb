' Reads rows of the database view dbo.vw_RunPackoutReportRice into a DataTable, narrowed by
' filters that a caller builds up beforehand. A caller fills a FilterArguments instance, whose
' typed properties each record a column name, a DbType, a value and a comparison operator through
' the inherited SetFilter and SetDateRange. The caller then passes that instance to
' ListAsDataTable on an object created with system arguments and an optional transaction.
' ListAsDataTable builds where text from the filters with CreateWhereFromArrayList, runs a fixed
' SELECT of all 63 view columns and returns the filled table. FieldNames holds the column
' spellings the view uses, ListAsDataTableColumnIndex numbers the returned columns in the same
' order, and GetPropertysFieldName maps a member name to its column name.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

''' <summary>
''' Each instance is bound to one set of system arguments and one transaction for its whole life,
''' because the constructor fixes both and every query reads them. To query under a different
''' transaction, create another instance.
''' </summary>
<DataContract()> Public Class vw_RunPackoutReportRice

#Region "Private Variables"
    ''' <summary>
    ''' Set only in the constructor and passed unchanged to CreateCommand and ExecuteDataTable on
    ''' each ListAsDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Holds Nothing when the constructor's transaction argument is omitted. The class only passes
    ''' it along and never commits, rolls back or disposes it, so the caller that opened it stays
    ''' responsible for ending it.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction
#End Region

#Region "Table and Field name definitions"
    ''' <summary>
    ''' Used as the table key in every filter getter and setter, and returned by TableName. The SQL
    ''' text in FieldNames and ListAsDataTable writes the view with the dbo schema, which this
    ''' constant leaves out.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_RunPackoutReportRice"
    ''' <summary>
    ''' Each property pairs one view column with a typed value. The setter records the value through
    ''' the inherited SetFilter, keyed by TABLE_NAME and a FieldNames constant, and the getter reads
    ''' it back through GetFilterValue with a fallback that depends on the type. The optional
    ''' operator argument lets a caller write args.PackrunId("&gt;=") = 100 to compare with
    ''' something other than equality; without it the operator is "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>
        ''' SET PackrunId FILTER VALUE 
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">Default filter operator can be changed to ">","<",">=","<=","<>"</param>
        ''' <remarks></remarks>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The operator argument is not passed on when reading, so args.PackrunId(">") and
                ' args.PackrunId give the same stored value. The fallback handed to GetFilterValue
                ' is 0.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Tags the value with DbType.Int32. Of all the filter properties, only this one
                ' carries the DisplayName and RadPropertyKey attributes, and RadPropertyKey names
                ' the same table and column that this setter uses.
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET PackrunIds FILTER VALUE
        ''' <para>defaults to "In" filter on PackrunId column</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">"in" or "not in" ONLY</param>
        ''' <remarks></remarks>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Forwards the whole list under the singular PackrunId column, plus two extra
                ' strings equal to this property's name. When no operator is given, the one handed
                ' over is "=". Being WriteOnly, the list cannot be read back through this class,
                ' and GetPropertysFieldName has no case for "PackrunIds".
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' An empty string is the fallback for every String filter in this class.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                ' Strings go in as DbType.AnsiString, the non-Unicode string type in System.Data.
                ' Among the text filters, only PalletIndicatorCode further down uses
                ' DbType.String.
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SET STARTDATETIME FILTER VALUE 
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">Default filter operator can be changed to ">","<",">=","<=","<>"</param>
        ''' <remarks></remarks>
        Public Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Nothing for a Date is Date.MinValue, midnight on 1 January 0001, so that is the
                ' fallback this getter supplies.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.StartDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                ' Passes DbType.DateTime. Used with ">=", this gives a lower bound with no upper
                ' end, whereas StartDateTimeRangeSet records a lower and an upper date together.
                SetFilter(TABLE_NAME, FieldNames.StartDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET STARTDATETIME RANGE FILTER VALUE
        ''' </summary>
        ''' <param name="fromDate">'from' date to filter on</param>
        ''' <param name="toDate">'to' date to filter on</param>
        ''' <remarks></remarks>
        Public Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Both ends go to SetDateRange under the same StartDateTime column. Nothing here
            ' checks that fromDate falls on or before toDate, so swapped arguments reach
            ' SetDateRange as given.
            SetDateRange(TABLE_NAME, FieldNames.StartDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' SET ENDDATETIME FILTER VALUE 
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">Default filter operator can be changed to ">","<",">=","<=","<>"</param>
        ''' <remarks></remarks>
        Public Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Has the same Date.MinValue fallback as StartDateTime. The two date columns are
                ' filtered independently, so a run's start and end can be constrained separately.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EndDateTime, Nothing)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.EndDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET ENDDATETIME RANGE FILTER VALUE
        ''' </summary>
        ''' <param name="fromDate">'from' date to filter on</param>
        ''' <param name="toDate">'to' date to filter on</param>
        ''' <remarks></remarks>
        Public Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Applies the range to EndDateTime, not StartDateTime. To select runs that both
            ' started and ended inside one window, call both range methods with the same dates.
            SetDateRange(TABLE_NAME, FieldNames.EndDateTime, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' A code and its description are separate columns, so a filter on FacilityCode places no
        ''' condition on FacilityDescription, and the reverse also holds.
        ''' </summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Text filters pass the value exactly as given. Nothing in this class trims it or changes
        ''' its case, so " B1" and "B1" are different filter values.
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters are tagged DbType.Boolean, and their getters fall back to False. False
        ''' is also the value a caller would set to select rows where the flag is off.
        ''' </summary>
        Public Property Marketable(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Marketable, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Marketable, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This flag is tagged DbType.Boolean like Marketable. The two are independent columns,
        ''' each recorded under its own FieldNames constant.
        ''' </summary>
        Public Property IsRegrade(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IsRegrade, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IsRegrade, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' This is a Boolean column, separate from the WasteProductId, WasteProductCode and
        ''' WasteProductDescription columns further down. Each of those is filtered on its own.
        ''' </summary>
        Public Property WasteProduct(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.WasteProduct, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.WasteProduct, DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property is spelled PoNumber, but FieldNames.PoNumber holds "PONumber", the view's
        ''' spelling. The filter is therefore recorded under the column name rather than the
        ''' property name.
        ''' </summary>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SET PRODUCEID FILTER VALUE 
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">Default filter operator can be changed to ">","<",">=","<=","<>"</param>
        ''' <remarks></remarks>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Tagged DbType.Int32, matching the Integer property type. ProduceIds below
                ' records a list under this same column.
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET ProduceIds FILTER VALUE
        ''' <para>defaults to "In" filter on ProduceId column</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">"in" or "not in" ONLY</param>
        ''' <remarks></remarks>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Sends the list under the ProduceId column and passes "ProduceIds" twice as the
                ' extra strings, which follows the same pattern as the other list filters.
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Packout and the three Total columns are Double and tagged DbType.Double, while Inweight,
        ''' PackedWeight, TcEs, Bushels and the money columns are Decimal. Each property's DbType
        ''' mirrors its .NET type, so keep the two in step when you add a column.
        ''' </summary>
        Public Property Packout(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, FieldNames.Packout, 0.0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, FieldNames.Packout, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property TotalPackedQuantity(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, FieldNames.TotalPackedQuantity, 0.0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, FieldNames.TotalPackedQuantity, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property TotalPackedWeight(Optional ByVal arithOperator As String = "=") As Double
            Get
                Return GetFilterValue(Of Double)(TABLE_NAME, FieldNames.TotalPackedWeight, 0.0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, FieldNames.TotalPackedWeight, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property TotalTcEs(Optional ByVal arithOperator As String = "=") As Double
            Get
                ' FieldNames.TotalTCEs resolves to the constant declared as TotalTcEs, because
                ' Visual Basic identifiers are case-insensitive. Its value is "TotalTCEs".
                Return GetFilterValue(Of Double)(TABLE_NAME, FieldNames.TotalTCEs, 0.0)
            End Get
            Set(ByVal value As Double)
                SetFilter(TABLE_NAME, FieldNames.TotalTCEs, DbType.Double, value, arithOperator)
            End Set
        End Property

        Public Property Inweight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The fallback is written 0.0, a Double literal, and becomes Decimal zero for this
                ' Decimal property. TcEs further down writes a plain 0 with the same result.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Inweight, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Inweight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filters such as FruitTipped, FruitPerPack and PackedQuantity use DbType.Int32,
        ''' so a bound above Integer.MaxValue (2147483647) cannot be expressed through them.
        ''' </summary>
        Public Property FruitTipped(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitTipped, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitTipped, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                ' MmCount is a String column, while MmCountMin beside it is an Integer. Ordering
                ' operators on MmCount therefore compare text, and under text ordering "10" sorts
                ' before "9".
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MmCount, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MmCount, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MmCountMin(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.MmCountMin, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.MmCountMin, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' FieldNames.PalletId holds "PalletID", so the view's casing is what gets
                ' recorded, not the property's.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET PalletIds FILTER VALUE
        ''' <para>defaults to "In" filter on PalletId column</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">"in" or "not in" ONLY</param>
        ''' <remarks></remarks>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' This list filter uses the singular PalletId column. Its extra strings are
                ' "PalletIds", the property's own name.
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' PalletNumber is a text column, separate from the integer PalletId. A pallet can
                ' be filtered by either one without the other.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' PackedQuantity is an Integer filter, whereas TotalPackedQuantity above is a
                ' Double. They are different columns with different DbType tags.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackedQuantity, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackedQuantity, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property PackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PackedWeight, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PackedWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TcEs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The fallback here is the Integer literal 0, which widens to Decimal zero. The
                ' result is the same as the 0.0 used by the other Decimal getters.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TcEs, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TcEs, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Count(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The view column is literally named Count. ListAsDataTable selects it qualified
                ' as dbo.vw_RunPackoutReportRice.Count.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Count, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.Count, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SET WASTEPRODUCTID FILTER VALUE 
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">Default filter operator can be changed to ">","<",">=","<=","<>"</param>
        ''' <remarks></remarks>
        Public Property WasteProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.WasteProductId, 0)
            End Get
            Set(ByVal value As Integer)
                ' Tagged DbType.Int32. This is the id column for waste products, independent of
                ' the Boolean WasteProduct filter.
                SetFilter(TABLE_NAME, FieldNames.WasteProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET WasteProductIds FILTER VALUE
        ''' <para>defaults to "In" filter on WasteProductId column</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">"in" or "not in" ONLY</param>
        ''' <remarks></remarks>
        Public WriteOnly Property WasteProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list goes under the WasteProductId column, with "WasteProductIds" passed as
                ' both extra strings.
                SetFilter(TABLE_NAME, FieldNames.WasteProductId, DbType.Int32, value, arithOperator, "WasteProductIds", "WasteProductIds")
            End Set
        End Property

        Public Property WasteProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WasteProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WasteProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property WasteProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.WasteProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.WasteProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' RunCharge, RunPrice and NetBu are Decimal and tagged DbType.Decimal. This keeps a value
        ''' such as 12.35 exact instead of passing it through binary floating point.
        ''' </summary>
        Public Property RunCharge(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.RunCharge, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.RunCharge, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property RunPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.RunPrice, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.RunPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FieldNames.NetBu holds "NetBU", one of seven constants whose value differs in case from
        ''' its property name.
        ''' </summary>
        Public Property NetBu(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.NetBu, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.NetBu, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SET PACKTYPEID FILTER VALUE 
        ''' <para>int</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">Default filter operator can be changed to ">","<",">=","<=","<>"</param>
        ''' <remarks></remarks>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackTypeId, 0)
            End Get
            Set(ByVal value As Integer)
                ' PackTypeId, ItemBrandId, ProduceId, PackrunId, PalletId and WasteProductId each
                ' have a single-value Integer filter and a matching WriteOnly list filter.
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET PackTypeIds FILTER VALUE
        ''' <para>defaults to "In" filter on PackTypeId column</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">"in" or "not in" ONLY</param>
        ''' <remarks></remarks>
        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list is recorded under the PackTypeId column, with "PackTypeIds" passed as
                ' the two extra strings.
                SetFilter(TABLE_NAME, FieldNames.PackTypeId, DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property

        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' SET ITEMBRANDID FILTER VALUE 
        ''' <para>int</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">Default filter operator can be changed to ">","<",">=","<=","<>"</param>
        ''' <remarks></remarks>
        Public Property ItemBrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ItemBrandId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' SET ItemBrandIds FILTER VALUE
        ''' <para>defaults to "In" filter on ItemBrandId column</para>
        ''' </summary>
        ''' <value></value>
        ''' <param name="arithOperator">"in" or "not in" ONLY</param>
        ''' <remarks></remarks>
        Public WriteOnly Property ItemBrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list is recorded under the ItemBrandId column, with "ItemBrandIds" passed as
                ' the two extra strings.
                SetFilter(TABLE_NAME, FieldNames.ItemBrandId, DbType.Int32, value, arithOperator, "ItemBrandIds", "ItemBrandIds")
            End Set
        End Property

        Public Property ItemBrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ItemBrandCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ItemBrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ItemBrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ItemBrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ItemBrandDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Held as AnsiString like the other text columns. An "=" filter on it has to match the
        ''' whole stored definition text.
        ''' </summary>
        Public Property PackJobLabelDefinition(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackJobLabelDefinition, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackJobLabelDefinition, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Bushels(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Bushels is a Decimal filter tagged DbType.Decimal, with a fallback of Decimal
                ' zero.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Bushels, 0.0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Bushels, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductColourCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductColourCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductColourDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductColourDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PalletIndicatorCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletIndicatorCode, "")
            End Get
            Set(ByVal value As String)
                ' This is the only text filter tagged DbType.String, the Unicode string type,
                ' rather than DbType.AnsiString. A new text column should copy whichever tag
                ' matches its type in the database.
                SetFilter(TABLE_NAME, FieldNames.PalletIndicatorCode, DbType.String, value, arithOperator)
            End Set
        End Property

    End Class
    ''' <summary>
    ''' These constants hold the column spellings used by the view and the SQL. They differ in case
    ''' from the property names for PONumber, TotalTCEs, MMCount, MMCountMin, PalletID, TCEs and
    ''' NetBU, and because Visual Basic names are case-insensitive, FieldNames.TotalTCEs and
    ''' FieldNames.TotalTcEs are the same constant.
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
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const PalletIndicatorCode As String = "PalletIndicatorCode"
        ''' <summary>
        ''' Lists the same 63 columns, in the same order, as ToArray and ListAsDataTableColumnIndex,
        ''' unqualified and without a WHERE clause. ListAsDataTable builds its own table-qualified
        ''' copy, so a column added here must also be added there.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, PackrunCode, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, Marketable, IsRegrade, WasteProduct, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, PONumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTCEs, Inweight, FruitTipped, MMCount, MMCountMin, PalletID, FruitPerPack, ProductCode, ProductDescription, PalletNumber, PackedQuantity, PackedWeight, TCEs, Count, VarietyCode, VarietyDescription, WasteProductId, WasteProductCode, WasteProductDescription, LabelTypeDescription, RunCharge, RunPrice, NetBU, PackTypeId, PackTypeCode, PackTypeDescription, ItemBrandId, ItemBrandCode, ItemBrandDescription, PackJobLabelDefinition, Bushels, GraderCode, GraderDescription, ProductColourCode, ProductColourDescription, PalletIndicatorCode FROM dbo.vw_RunPackoutReportRice"
        ''' <summary>
        ''' Returns a new 63-element array on each call, in select order, so element i names column
        ''' i of ListAsDataTable's result. For example, element 22 is "PONumber".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackrunId, PackrunCode, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, PlantingCode, BatchCode, SupplierModuleCode, SupplierModuleDescription, SupplierCode, SupplierDescription, GradeCode, GradeDescription, Marketable, IsRegrade, WasteProduct, ProductSizeCode, ProductSizeDescription, HandlingUnitCode, HandlingUnitDescription, PoNumber, ProduceId, Packout, TotalPackedQuantity, TotalPackedWeight, TotalTcEs, Inweight, FruitTipped, MmCount, MmCountMin, PalletId, FruitPerPack, ProductCode, ProductDescription, PalletNumber, PackedQuantity, PackedWeight, TcEs, Count, VarietyCode, VarietyDescription, WasteProductId, WasteProductCode, WasteProductDescription, LabelTypeDescription, RunCharge, RunPrice, NetBu, PackTypeId, PackTypeCode, PackTypeDescription, ItemBrandId, ItemBrandCode, ItemBrandDescription, PackJobLabelDefinition, Bushels, GraderCode, GraderDescription, ProductColourCode, ProductColourDescription, PalletIndicatorCode}
        End Function
    End Class
    ''' <summary>
    ''' The values run from 0 for PackrunId to 62 for PalletIndicatorCode and follow the column
    ''' order of the SELECT in ListAsDataTable. For example, PalletId is 32, the position of
    ''' PalletID in that list counting from zero. Inserting a member anywhere but the end shifts
    ''' every later index, so the SQL lists and ToArray must change with it.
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
        ProductColourCode
        ProductColourDescription
        ''' <summary>
        ''' This is the last member, with value 62, so the 63 members equal the 63 columns selected.
        ''' </summary>
        PalletIndicatorCode
    End Enum

    ''' <summary>
    ''' Provides name id field alias for multi purpose use.
    ''' e.g linking via text value
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        ' Matches the member's Name against property spellings and returns the column spelling, so
        ' "MmCount" gives "MMCount" and "NetBu" gives "NetBU". Names without a case, such as the
        ' list filters "PackrunIds" or "PalletIds", fall to Case Else and throw. A Nothing
        ' argument fails on m.Name with NullReferenceException before any case is tried.
        Select Case m.Name
            Case "PackrunId"
                Return FieldNames.PackrunId
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "StartDateTime"
                Return FieldNames.StartDateTime
            Case "EndDateTime"
                Return FieldNames.EndDateTime
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "PackrunTypeDescription"
                Return FieldNames.PackrunTypeDescription
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "Marketable"
                Return FieldNames.Marketable
            Case "IsRegrade"
                Return FieldNames.IsRegrade
            Case "WasteProduct"
                Return FieldNames.WasteProduct
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "Packout"
                Return FieldNames.Packout
            Case "TotalPackedQuantity"
                Return FieldNames.TotalPackedQuantity
            Case "TotalPackedWeight"
                Return FieldNames.TotalPackedWeight
            ' The Case text is the property spelling "TotalTcEs". The constant returned resolves
            ' case-insensitively to the one declared as TotalTcEs, whose value is "TotalTCEs".
            Case "TotalTcEs"
                Return FieldNames.TotalTCEs
            Case "Inweight"
                Return FieldNames.Inweight
            Case "FruitTipped"
                Return FieldNames.FruitTipped
            Case "MmCount"
                Return FieldNames.MmCount
            Case "MmCountMin"
                Return FieldNames.MmCountMin
            Case "PalletId"
                Return FieldNames.PalletId
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "PackedQuantity"
                Return FieldNames.PackedQuantity
            Case "PackedWeight"
                Return FieldNames.PackedWeight
            Case "TcEs"
                Return FieldNames.TcEs
            Case "Count"
                Return FieldNames.Count
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "WasteProductId"
                Return FieldNames.WasteProductId
            Case "WasteProductCode"
                Return FieldNames.WasteProductCode
            Case "WasteProductDescription"
                Return FieldNames.WasteProductDescription
            Case "LabelTypeDescription"
                Return FieldNames.LabelTypeDescription
            Case "RunCharge"
                Return FieldNames.RunCharge
            Case "RunPrice"
                Return FieldNames.RunPrice
            Case "NetBu"
                Return FieldNames.NetBu
            Case "PackTypeId"
                Return FieldNames.PackTypeId
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "PackTypeDescription"
                Return FieldNames.PackTypeDescription
            Case "ItemBrandId"
                Return FieldNames.ItemBrandId
            Case "ItemBrandCode"
                Return FieldNames.ItemBrandCode
            Case "ItemBrandDescription"
                Return FieldNames.ItemBrandDescription
            Case "PackJobLabelDefinition"
                Return FieldNames.PackJobLabelDefinition
            Case "Bushels"
                Return FieldNames.Bushels
            Case "GraderCode"
                Return FieldNames.GraderCode
            Case "GraderDescription"
                Return FieldNames.GraderDescription
            Case "ProductColourCode"
                Return FieldNames.ProductColourCode
            Case "ProductColourDescription"
                Return FieldNames.ProductColourDescription
            Case "PalletIndicatorCode"
                Return FieldNames.PalletIndicatorCode
            Case Else
                ' Any member that has no column here ends up in this branch, including members of
                ' this class that are not columns, such as TableName or ToString.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

#Region "Method Overrides"
    ''' <summary>
    ''' Returns the runtime type name, which is "vw_RunPackoutReportRice" for this class and a
    ''' subclass's own name if the class is inherited.
    ''' </summary>
    Public Overrides Function ToString() As String 'Used by the Filter Grid
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            ' Assigning to the property name sets the value it returns. The result equals
            ' TABLE_NAME, without the dbo schema prefix.
            TableName = TABLE_NAME
        End Get
    End Property

#End Region

#Region "Data methods"
    ''' <summary>
    ''' Gets its rows in three steps: it builds where text from filterArgs, creates a command from
    ''' that text and the fixed SELECT, then executes the command into a DataTable under the stored
    ''' system arguments and transaction. The parameter is typed as the IFilterArguments interface,
    ''' so any implementation can be passed, not only this class's FilterArguments.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim sWhere As String
        ' This field and the sort order below stay empty and never change, so no order field or
        ' direction reaches CreateCommand. Without an ORDER BY, SQL gives no guaranteed row order,
        ' so a caller needing one should sort the DataTable.
        Dim sOrderField As String = String.Empty
        Dim sSortOrder As String = String.Empty
        Dim dt As DataTable
        ' Every column is qualified with dbo.vw_RunPackoutReportRice. The list must stay in
        ' ListAsDataTableColumnIndex order, because that enum's values are the column positions.
        Dim sSQL As String = "SELECT  dbo.vw_RunPackoutReportRice.PackrunId, dbo.vw_RunPackoutReportRice.PackrunCode, dbo.vw_RunPackoutReportRice.StartDateTime, dbo.vw_RunPackoutReportRice.EndDateTime, dbo.vw_RunPackoutReportRice.FacilityCode, dbo.vw_RunPackoutReportRice.FacilityDescription, dbo.vw_RunPackoutReportRice.PackrunTypeDescription, dbo.vw_RunPackoutReportRice.PlantingCode, dbo.vw_RunPackoutReportRice.BatchCode, dbo.vw_RunPackoutReportRice.SupplierModuleCode, dbo.vw_RunPackoutReportRice.SupplierModuleDescription, dbo.vw_RunPackoutReportRice.SupplierCode, dbo.vw_RunPackoutReportRice.SupplierDescription, dbo.vw_RunPackoutReportRice.GradeCode, dbo.vw_RunPackoutReportRice.GradeDescription, dbo.vw_RunPackoutReportRice.Marketable, dbo.vw_RunPackoutReportRice.IsRegrade, dbo.vw_RunPackoutReportRice.WasteProduct, dbo.vw_RunPackoutReportRice.ProductSizeCode, dbo.vw_RunPackoutReportRice.ProductSizeDescription, dbo.vw_RunPackoutReportRice.HandlingUnitCode, dbo.vw_RunPackoutReportRice.HandlingUnitDescription, dbo.vw_RunPackoutReportRice.PONumber, dbo.vw_RunPackoutReportRice.ProduceId, dbo.vw_RunPackoutReportRice.Packout, dbo.vw_RunPackoutReportRice.TotalPackedQuantity, dbo.vw_RunPackoutReportRice.TotalPackedWeight, dbo.vw_RunPackoutReportRice.TotalTCEs, dbo.vw_RunPackoutReportRice.Inweight, dbo.vw_RunPackoutReportRice.FruitTipped, dbo.vw_RunPackoutReportRice.MMCount, dbo.vw_RunPackoutReportRice.MMCountMin, dbo.vw_RunPackoutReportRice.PalletID, dbo.vw_RunPackoutReportRice.FruitPerPack, dbo.vw_RunPackoutReportRice.ProductCode, dbo.vw_RunPackoutReportRice.ProductDescription, dbo.vw_RunPackoutReportRice.PalletNumber, dbo.vw_RunPackoutReportRice.PackedQuantity, dbo.vw_RunPackoutReportRice.PackedWeight, dbo.vw_RunPackoutReportRice.TCEs, dbo.vw_RunPackoutReportRice.Count, dbo.vw_RunPackoutReportRice.VarietyCode, dbo.vw_RunPackoutReportRice.VarietyDescription, dbo.vw_RunPackoutReportRice.WasteProductId, dbo.vw_RunPackoutReportRice.WasteProductCode, dbo.vw_RunPackoutReportRice.WasteProductDescription, dbo.vw_RunPackoutReportRice.LabelTypeDescription, dbo.vw_RunPackoutReportRice.RunCharge, dbo.vw_RunPackoutReportRice.RunPrice, dbo.vw_RunPackoutReportRice.NetBU, dbo.vw_RunPackoutReportRice.PackTypeId, dbo.vw_RunPackoutReportRice.PackTypeCode, dbo.vw_RunPackoutReportRice.PackTypeDescription, dbo.vw_RunPackoutReportRice.ItemBrandId, dbo.vw_RunPackoutReportRice.ItemBrandCode, dbo.vw_RunPackoutReportRice.ItemBrandDescription, dbo.vw_RunPackoutReportRice.PackJobLabelDefinition, dbo.vw_RunPackoutReportRice.Bushels, dbo.vw_RunPackoutReportRice.GraderCode, dbo.vw_RunPackoutReportRice.GraderDescription, dbo.vw_RunPackoutReportRice.ProductColourCode, dbo.vw_RunPackoutReportRice.ProductColourDescription, dbo.vw_RunPackoutReportRice.PalletIndicatorCode FROM dbo.vw_RunPackoutReportRice"
        ' This call runs outside the Try, so a failure while building the where text reaches the
        ' caller as its original exception instead of being rewrapped below.
        sWhere = CreateWhereFromArrayList(filterArgs)
        Try
            ' Using disposes the command once ExecuteDataTable returns. The filled DataTable is an
            ' in-memory copy and does not need the command afterwards.
            Using rCmd As Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQL, sWhere, sOrderField, sSortOrder)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, rCmd)
            End Using

            ' Assigning to the function name sets the return value, and it is set only after
            ' execution succeeds.
            ListAsDataTable = dt

        Catch eX As Exception
            ' Any failure while creating or executing the command is replaced with a plain
            ' Exception that carries only the message. The caller does not get the original type,
            ' stack trace or InnerException, so code around this call has to catch Exception
            ' rather than a type specific to a database provider.
            Throw New Exception(eX.Message)
        End Try
    End Function
#End Region

#Region "Constructors and Destructors"
    ''' <summary>
    ''' Both arguments are stored as given, with no check for Nothing. Leaving out transaction
    ''' stores Nothing, and every later query from this instance passes that Nothing on.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As Common.DbTransaction = Nothing)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub
#End Region

End Class
