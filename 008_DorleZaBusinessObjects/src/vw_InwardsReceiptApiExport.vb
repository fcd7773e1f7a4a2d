' Exposes a read-only database view of inwards receipts as a business object whose rows are
' returned as a DataTable. The nested FilterArguments class records per-column filter values, each
' keyed by the view name and a column name from FieldNames. ListAsDataTable passes those arguments
' to CreateWhereFromArrayList for a WHERE string. It then runs a fixed SELECT over the view with
' the system arguments and transaction captured by the constructor. FieldNames,
' ListAsDataTableColumnIndex, the SELECT text and GetPropertysFieldName each spell out the same
' sixteen columns, so adding or renaming a column means editing all of them in the same order.
Imports System.Reflection
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.CoolstoreMap
Imports Torvovia.Core.Data
Imports DorleZa.MYOBApiCommunication
Imports System.Runtime.Serialization
Imports System.Linq
Imports Z.BulkOperations
Imports System.Data.SqlClient
Imports System.Data.Common

<DataContract()> _
Public Class vw_InwardsReceiptApiExport
Inherits BaseViewObject

#Region "Class variables"
    ''' <summary>
    ''' Set only in the constructor and reused by every ListAsDataTable call, so all queries from
    ''' one instance run with these arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' The same transaction object is passed to CreateCommand and ExecuteDataTable, so queries from
    ''' this instance join whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Serves as the filter key in every FilterArguments property and as TableName, while the
    ''' SELECT strings name dbo.vw_InwardsReceiptApiExport separately, so a rename must touch both.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InwardsReceiptApiExport"
#End Region

#Region "Functions and Procedures"

    ''' <summary>
    ''' Each property setter records the value, its DbType and an operator such as "=" or "&gt;="
    ''' for one column. For example, Quantity("&gt;=") = 10D records a Decimal filter of Quantity
    ''' &gt;= 10. Getters ignore the operator argument and read by table and column only, so
    ''' Quantity("&gt;") and Quantity("&lt;") return the same stored value.
    ''' </summary>
    Public Class FilterArguments
    Inherits BaseFilterArguments

        <DisplayName("False")> _
        <RadPropertyKey("vw_InwardsReceiptApiExport", "ReceiptedDate")> _
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the default passed for this column; the string, number and
                ' Boolean getters below pass "", 0 or False the same way.
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.ReceiptedDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Hands both bounds to SetDateRange on the ReceiptedDate column; nothing here checks that
        ''' fromDate is not after toDate.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.ReceiptedDate, fromDate, toDate)
        End Sub

        Public Property Reference(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.Reference, "")
            End Get
            Set(ByVal value As String)
                ' Code columns are sent as DbType.AnsiString, that is as non-Unicode string
                ' parameters.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.Reference, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DestinationFacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.DestinationFacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.DestinationFacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.Quantity, 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Typed as DbType.Decimal so quantity comparisons keep their fractional digits.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property PalletTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.PalletTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.PalletTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.BatchCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MarketerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.MarketerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.MarketerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                ' The scalar SupplierId filter and the SupplierIds list below both target the
                ' SupplierId column.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Has no getter, so a list filter set here cannot be read back through this class; the
        ''' extra name arguments give the list its own identifiers.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.InwardsReceiptId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same pattern as SupplierIds, applied to the InwardsReceiptId column.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same pattern as SupplierIds, applied to the VarietyId column.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same pattern as SupplierIds, applied to the GradeId column.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property MarketerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.MarketerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.MarketerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property MarketerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Same pattern as SupplierIds, applied to the MarketerId column.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.MarketerId, DbType.Int32, value, arithOperator, "MarketerIds", "MarketerIds")
            End Set
        End Property

        Public Property IsBinPalletType(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.IsBinPalletType, False)
            End Get
            Set(ByVal value As Boolean)
                ' Filters the flag with DbType.Boolean; the getter's default of False cannot be
                ' told apart from an explicit False filter.
                SetFilter(TABLE_NAME, vw_InwardsReceiptApiExport.FieldNames.IsBinPalletType, DbType.Boolean, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Maps a reflected member by name alone, ignoring its declaring type, so a same-named property
    ''' on any class resolves to the same column.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' The cases name the model's properties. A new model property cannot be used in filter
        ' expressions until a case is added.
        Select Case m.Name
            Case "ReceiptedDate"
                Return FieldNames.ReceiptedDate
            Case "Reference"
                Return FieldNames.Reference
            Case "DestinationFacilityCode"
                Return FieldNames.DestinationFacilityCode
            Case "Quantity"
                Return FieldNames.Quantity
            Case "PalletTypeCode"
                Return FieldNames.PalletTypeCode
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "MarketerCode"
                Return FieldNames.MarketerCode
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "SupplierId"
                Return FieldNames.SupplierId
            Case "InwardsReceiptId"
                Return FieldNames.InwardsReceiptId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "GradeId"
                Return FieldNames.GradeId
            Case "MarketerId"
                Return FieldNames.MarketerId
            Case "IsBinPalletType"
                Return FieldNames.IsBinPalletType
            Case Else
                ' The message includes m.Name, so a caller whose expression names a property such
                ' as "Foo" sees exactly which name has no case.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides Function ToString() As String
        ' Uses the runtime type, so a subclass instance reports its own class name, not this one.
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Constant column names shared by FilterArguments, GetPropertysFieldName and ToArray, which
    ''' keeps each column spelled once.
    ''' </summary>
    Public Class FieldNames
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const Reference As String = "Reference"
        Public Const DestinationFacilityCode As String = "DestinationFacilityCode"
        Public Const Quantity As String = "Quantity"
        Public Const PalletTypeCode As String = "PalletTypeCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierId As String = "SupplierId"
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const MarketerId As String = "MarketerId"
        Public Const IsBinPalletType As String = "IsBinPalletType"
        ''' <summary>
        ''' Lists the same columns in the same order as ToArray, without the
        ''' dbo.vw_InwardsReceiptApiExport prefix used in ListAsDataTable.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  ReceiptedDate, Reference, DestinationFacilityCode, Quantity, PalletTypeCode, VarietyCode, BatchCode, MarketerCode, SupplierCode, PlantingCode, SupplierId, InwardsReceiptId, VarietyId, GradeId, MarketerId, IsBinPalletType FROM dbo.vw_InwardsReceiptApiExport"
        ''' <summary>
        ''' Returns All Fields (plus derived and bound fields) in an array
        ''' </summary> 
        Public Shared Function ToArray() As String()
            ' The array literal creates a new array on each call, so a caller changing it does not
            ' affect other callers or GetFieldNames.
            Return {ReceiptedDate, Reference, DestinationFacilityCode, Quantity, PalletTypeCode, VarietyCode, BatchCode, MarketerCode, SupplierCode, PlantingCode, SupplierId, InwardsReceiptId, VarietyId, GradeId, MarketerId, IsBinPalletType}
        End Function

    End Class

    ''' <summary>
    ''' Positions follow the column order of the SELECT in ListAsDataTable. For example, Quantity =
    ''' 3 is the fourth selected column. Reordering that SELECT without renumbering here would make
    ''' index-based reads return the wrong column.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
        ReceiptedDate = 0
        Reference = 1
        DestinationFacilityCode = 2
        Quantity = 3
        PalletTypeCode = 4
        VarietyCode = 5
        BatchCode = 6
        MarketerCode = 7
        SupplierCode = 8
        PlantingCode = 9
        SupplierId = 10
        InwardsReceiptId = 11
        VarietyId = 12
        GradeId = 13
        MarketerId = 14
        IsBinPalletType = 15
    End Enum

    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Sort and groupBy stay empty, so rows come back in whatever order the database returns;
        ' ordering would have to be set here.
        Dim sort As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim WhereStr As String
        ' Columns are qualified with the view name, and their order must match
        ' ListAsDataTableColumnIndex.
        Dim sqlSelect As String = "SELECT  dbo.vw_InwardsReceiptApiExport.ReceiptedDate, dbo.vw_InwardsReceiptApiExport.Reference, dbo.vw_InwardsReceiptApiExport.DestinationFacilityCode, dbo.vw_InwardsReceiptApiExport.Quantity, dbo.vw_InwardsReceiptApiExport.PalletTypeCode, dbo.vw_InwardsReceiptApiExport.VarietyCode, dbo.vw_InwardsReceiptApiExport.BatchCode, dbo.vw_InwardsReceiptApiExport.MarketerCode, dbo.vw_InwardsReceiptApiExport.SupplierCode, dbo.vw_InwardsReceiptApiExport.PlantingCode, dbo.vw_InwardsReceiptApiExport.SupplierId, dbo.vw_InwardsReceiptApiExport.InwardsReceiptId, dbo.vw_InwardsReceiptApiExport.VarietyId, dbo.vw_InwardsReceiptApiExport.GradeId, dbo.vw_InwardsReceiptApiExport.MarketerId, dbo.vw_InwardsReceiptApiExport.IsBinPalletType FROM dbo.vw_InwardsReceiptApiExport"
        ' Built before the Try, so an exception while building the WHERE string reaches the caller
        ' unchanged instead of through the rewrapping below.
        WhereStr = CreateWhereFromArrayList(filterArgs)
        Try
            ' The Using block disposes the command once ExecuteDataTable returns or throws.
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, WhereStr, sort, groupBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain System.Exception carrying only the original message, so
            ' catching a more specific exception type from the query will not match here.
            Throw New System.Exception(ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' The base class gets the same arguments, and local copies are kept for ListAsDataTable.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.new(sysArgs, transaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    Public Overrides Function GetFieldNames() As String()
        ' Delegates to FieldNames.ToArray, so the reported field list always matches the sixteen
        ' view columns and is a new array each call.
        Return FieldNames.ToArray()
    End Function


#End Region

#Region "Properties"

    ''' <summary>
    ''' Returns the view name constant, the same key FilterArguments uses for its filters.
    ''' </summary>
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region

End Class
