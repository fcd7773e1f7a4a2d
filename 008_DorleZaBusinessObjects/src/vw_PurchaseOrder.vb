' Reads rows from the dbo.vw_PurchaseOrder database view into a DataTable, narrowed by filter
' values gathered in the nested FilterArguments class. A caller builds vw_PurchaseOrder with
' system arguments and a transaction, fills a FilterArguments object by assigning its properties,
' and passes it to ListAsDataTable. ListAsDataTable turns the filters into a WHERE clause through
' the shared Data helper and runs the query on that same transaction. GetPropertysFieldName,
' FieldNames and ListAsDataTableColumnIndex give other code the view's column names in a fixed
' order, with the GstApplicable property mapped to the column spelled GSTApplicable.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.Linq.Expressions
Imports System.Runtime.Serialization


''' <summary>
''' Holds the system arguments and transaction passed to the constructor. Both private fields are
''' set only there, so every ListAsDataTable call on one instance runs against the same transaction.
''' </summary>
<DataContract()> _
Public Class vw_PurchaseOrder

    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed to both Data.CreateCommand and Data.ExecuteDataTable, so the query runs inside
    ''' whatever transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As DbTransaction

''' <summary>
''' Used as the table key in every FilterArguments call and returned by TableName, so filters and
''' queries name the same view.
''' </summary>
Public Const TABLE_NAME As String = "vw_PurchaseOrder"
    ''' <summary>
    ''' Maps a member's name to its view column, for filter expressions that refer to a property.
    ''' Every case returns its own name except GstApplicable, which returns GSTApplicable. A new
    ''' column needs a case here as well as entries in FieldNames, FilterArguments and the SELECT
    ''' text.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim returnName As String = ""

        Select Case m.Name
            Case "InwardsReceiptId"
                returnName = "InwardsReceiptId"
            Case "PurchaseOrderId"
                returnName = "PurchaseOrderId"
            Case "ProductId"
                returnName = "ProductId"
            Case "ProductCode"
                returnName = "ProductCode"
            Case "ProductDescription"
                returnName = "ProductDescription"
            Case "UnitOfMeasureId"
                returnName = "UnitOfMeasureId"
            Case "Quantity"
                returnName = "Quantity"
            Case "Price"
                returnName = "Price"
            ' This is the one case where the member name and the column name differ: Gst in the
            ' property, GSTApplicable in the view.
            Case "GstApplicable"
                returnName = "GSTApplicable"
            Case "ReceiptedDate"
                returnName = "ReceiptedDate"
            Case "Total"
                returnName = "Total"
            Case "Grade"
                returnName = "Grade"
            Case "ProduceId"
                returnName = "ProduceId"
            Case "GradeId"
                returnName = "GradeId"
            Case "HandlingUnitId"
                returnName = "HandlingUnitId"
            Case "Weight"
                returnName = "Weight"

            ' Any other name, TableName included, throws instead of falling through, so the
            ' function never returns returnName still at its initial value.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return returnName
    End Function

    ''' <summary>
    ''' Returns the runtime type name, so a derived class reports its own name rather than
    ''' vw_PurchaseOrder.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs a read-only query against the view and returns the whole result as one DataTable. The
    ''' result's columns come from the second SELECT text, in that order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim filterInnerJoin As String = String.Empty
        Dim columnUpdate As String = String.Empty

        ' The filter values become WHERE text first. filterArgs is also handed to CreateCommand
        ' alongside that text, together with empty strings for the update columns and the inner
        ' join.
        Dim whereStmt As String = Data.CreateWhereFromArrayList(filterArgs)

        Dim selectStmt As String = "SELECT  dbo.vw_PurchaseOrder.InwardsReceiptId, dbo.vw_PurchaseOrder.PurchaseOrderId, dbo.vw_PurchaseOrder.ProductId, dbo.vw_PurchaseOrder.ProductCode, dbo.vw_PurchaseOrder.ProductDescription, dbo.vw_PurchaseOrder.UnitOfMeasureId, dbo.vw_PurchaseOrder.Quantity, dbo.vw_PurchaseOrder.Price, dbo.vw_PurchaseOrder.GSTApplicable, dbo.vw_PurchaseOrder.ReceiptedDate, dbo.vw_PurchaseOrder.Total, dbo.vw_PurchaseOrder.Grade, dbo.vw_PurchaseOrder.ProduceId, dbo.vw_PurchaseOrder.GradeId, dbo.vw_PurchaseOrder.HandlingUnitId, dbo.vw_PurchaseOrder.Weight FROM dbo.vw_PurchaseOrder"
        ' This is the column set actually queried, 17 in all. Quantity appears twice, the second
        ' copy aliased UnitQuantity. Weight comes back only as KGs, GSTApplicable comes back as
        ' [GST Applicable], and GradeId comes before ProduceId. Code reading the result by name
        ' must use these aliases: for example, a row has no Weight column, and its weight is in
        ' KGs.
        selectStmt = "SELECT  dbo.vw_PurchaseOrder.InwardsReceiptId, dbo.vw_PurchaseOrder.PurchaseOrderId, dbo.vw_PurchaseOrder.ProductId, dbo.vw_PurchaseOrder.ProductCode, dbo.vw_PurchaseOrder.ProductDescription, dbo.vw_PurchaseOrder.UnitOfMeasureId, dbo.vw_PurchaseOrder.Quantity, dbo.vw_PurchaseOrder.Quantity AS UnitQuantity, dbo.vw_PurchaseOrder.Weight AS KGs, dbo.vw_PurchaseOrder.Price, dbo.vw_PurchaseOrder.GSTApplicable AS [GST Applicable], dbo.vw_PurchaseOrder.ReceiptedDate, dbo.vw_PurchaseOrder.Total, dbo.vw_PurchaseOrder.Grade, dbo.vw_PurchaseOrder.GradeId, dbo.vw_PurchaseOrder.ProduceId, dbo.vw_PurchaseOrder.HandlingUnitId FROM dbo.vw_PurchaseOrder"

        Try
            ' The command is disposed when the Using block exits, which happens after
            ' ExecuteDataTable has filled and returned the table.
            Using dbCmd As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStmt, whereStmt, columnUpdate, filterInnerJoin)
                Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
        Catch ex As Exception
            ' Rethrows as a plain System.Exception that carries only the message. Callers see
            ' neither the original exception type nor its stack trace, so they can only catch
            ' Exception.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Both values are kept exactly as given and reused by every later ListAsDataTable call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub


    ''' <summary>
    ''' Collects filter values for the view. Each setter records the column name, its DbType, the
    ''' value and a comparison operator through the base class, and each getter reads the recorded
    ''' value back. The operator is an optional property parameter that defaults to "=". For
    ''' example, filters.Price("&gt;=") = 10D records Price with DbType.Decimal, value 10 and
    ''' operator &gt;=. Getters accept the operator argument but never use it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Only InwardsReceiptId carries these two attributes; none of the other filter properties
        ''' has any.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_PurchaseOrder", "InwardsReceiptId")>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    ' The third argument, 0 here, is the default handed to GetFilterValue. The
                    ' other Int32 and Decimal getters pass 0 too, GstApplicable passes False and
                    ' ReceiptedDate passes Date.MinValue.
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "InwardsReceiptId", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
                End Set
        End Property
        ''' <summary>
        ''' This is the write-only list form of the same column, so a list can be set but not read
        ''' back through this class. The whole List(Of Int32) goes to SetFilter with the operator,
        ''' and the plural name is passed twice as the extra arguments. Every Int32 column except
        ''' Quantity has such a companion.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property            
        Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "PurchaseOrderId", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator)
                End Set
        End Property
        Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
            End Set
        End Property            
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "ProductId", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
                End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property            
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
                End Get
                Set(value As String)
                    ' String columns are sent as DbType.AnsiString, the non-Unicode string type.
                    SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
                End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
                End Set
        End Property
        Public Property UnitOfMeasureId(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "UnitOfMeasureId", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "UnitOfMeasureId", DbType.Int32, value, arithOperator)
                End Set
        End Property
        Public WriteOnly Property UnitOfMeasureIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "UnitOfMeasureId", DbType.Int32, value, arithOperator, "UnitOfMeasureIds", "UnitOfMeasureIds")
            End Set
        End Property            
        ''' <summary>
        ''' Quantity is filtered as Int32, while Price, Total and Weight are filtered as Decimal.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "Quantity", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
                End Set
        End Property
        Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    Return GetFilterValue(Of Decimal)(TABLE_NAME, "Price", 0)
                End Get
                Set(value As Decimal)
                    SetFilter(TABLE_NAME, "Price", DbType.Decimal, value, arithOperator)
                End Set
        End Property
        Public Property GstApplicable(Optional ByVal arithOperator As String = "=") As Boolean
                Get
                    ' The property is named GstApplicable, but the key it passes is GSTApplicable,
                    ' matching the view column and FieldNames.GstApplicable.
                    Return GetFilterValue(Of Boolean)(TABLE_NAME, "GSTApplicable", False)
                End Get
                Set(value As Boolean)
                    SetFilter(TABLE_NAME, "GSTApplicable", DbType.Boolean, value, arithOperator)
                End Set
        End Property
        Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As Date
                Get
                    Return GetFilterValue(Of Date)(TABLE_NAME, "ReceiptedDate", Date.MinValue)
                End Get
                Set(value As Date)
                    ' The date filter is sent as DbType.DateTime with a single comparison
                    ' operator; use ReceiptedDateRangeSet below for a from–to pair.
                    SetFilter(TABLE_NAME, "ReceiptedDate", DbType.DateTime, value, arithOperator)
                End Set
        End Property
        ''' <summary>
        ''' Records both bounds on ReceiptedDate in one SetDateRange call, with no operator
        ''' argument. How the two bounds are compared is left to the base class.
        ''' </summary>
        Public Sub ReceiptedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
        End Sub            
        Public Property Total(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    Return GetFilterValue(Of Decimal)(TABLE_NAME, "Total", 0)
                End Get
                Set(value As Decimal)
                    SetFilter(TABLE_NAME, "Total", DbType.Decimal, value, arithOperator)
                End Set
        End Property
        Public Property Grade(Optional ByVal arithOperator As String = "=") As String
                Get
                    Return GetFilterValue(Of String)(TABLE_NAME, "Grade", "")
                End Get
                Set(value As String)
                    SetFilter(TABLE_NAME, "Grade", DbType.AnsiString, value, arithOperator)
                End Set
        End Property
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "ProduceId", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
                End Set
        End Property
        ''' <summary>
        ''' ProduceIds and GradeIds follow the same list pattern, each keyed on its singular column
        ''' name.
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property            
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "GradeId", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
                End Set
        End Property
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property            
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
                Get
                    Return GetFilterValue(Of Int32)(TABLE_NAME, "HandlingUnitId", 0)
                End Get
                Set(value As Int32)
                    SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
                End Set
        End Property
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(value As List(Of Int32))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property            
        ''' <summary>
        ''' Filters on the Weight column under its own name, even though ListAsDataTable returns
        ''' that column aliased as KGs.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
                Get
                    Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
                End Get
                Set(value As Decimal)
                    SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
                End Set
        End Property

End Class

    ''' <summary>
    ''' Column names as constants, so other code can name the view's columns without string
    ''' literals. Each value equals its constant's name except GstApplicable, whose value is
    ''' GSTApplicable.
    ''' </summary>
    Public Class FieldNames

        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PurchaseOrderId As String = "PurchaseOrderId"
        Public Const ProductId As String = "ProductId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const UnitOfMeasureId As String = "UnitOfMeasureId"
        Public Const Quantity As String = "Quantity"
        Public Const Price As String = "Price"
        Public Const GstApplicable As String = "GSTApplicable"
        Public Const ReceiptedDate As String = "ReceiptedDate"
        Public Const Total As String = "Total"
        Public Const Grade As String = "Grade"
        Public Const ProduceId As String = "ProduceId"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const Weight As String = "Weight"
        ''' <summary>
        ''' Selects the same 16 columns, unqualified and without aliases, in the order the constants
        ''' above are declared; ProduceId comes before GradeId here.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, PurchaseOrderId, ProductId, ProductCode, ProductDescription, UnitOfMeasureId, Quantity, Price, GSTApplicable, ReceiptedDate, Total, Grade, ProduceId, GradeId, HandlingUnitId, Weight FROM dbo.vw_PurchaseOrder"

''' <summary>
''' Builds a new array on each call, holding the 16 names in declared order. For example, index 8 is
''' GSTApplicable and index 15 is Weight.
''' </summary>
Public Shared Function ToArray() As String()
            Return New String() {vw_PurchaseOrder.FieldNames.InwardsReceiptId, vw_PurchaseOrder.FieldNames.PurchaseOrderId, vw_PurchaseOrder.FieldNames.ProductId, vw_PurchaseOrder.FieldNames.ProductCode, vw_PurchaseOrder.FieldNames.ProductDescription, vw_PurchaseOrder.FieldNames.UnitOfMeasureId, vw_PurchaseOrder.FieldNames.Quantity, vw_PurchaseOrder.FieldNames.Price, vw_PurchaseOrder.FieldNames.GstApplicable, vw_PurchaseOrder.FieldNames.ReceiptedDate, vw_PurchaseOrder.FieldNames.Total, vw_PurchaseOrder.FieldNames.Grade, vw_PurchaseOrder.FieldNames.ProduceId, vw_PurchaseOrder.FieldNames.GradeId, vw_PurchaseOrder.FieldNames.HandlingUnitId, vw_PurchaseOrder.FieldNames.Weight}
End Function
End Class

    ''' <summary>
    ''' Values count up from 0 in declared order, following FieldNames and OpenRecordSelect:
    ''' InwardsReceiptId is 0, GstApplicable is 8 and Weight is 15.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        InwardsReceiptId
        PurchaseOrderId
        ProductId
        ProductCode
        ProductDescription
        UnitOfMeasureId
        Quantity
        Price
        GstApplicable
        ReceiptedDate
        Total
        Grade
        ProduceId
        GradeId
        HandlingUnitId
        Weight
    End Enum

End Class
