' Reads rows of the sales summary view into a DataTable, filtered by conditions that a caller
' records on the nested FilterArguments object. A caller constructs the outer class with system
' arguments and a transaction. It then sets values on a FilterArguments instance, where each
' setter hands a column name, DbType, value and comparison operator to the inherited SetFilter.
' Finally it passes that instance to ListAsDataTable, which builds a where clause from it, wraps
' it around a fixed 39-column SELECT and executes the command with the stored arguments and
' transaction. The same column list is repeated in the same order in GetPropertysFieldName,
' FilterArguments, FieldNames, ListAsDataTableColumnIndex and both SELECT texts, so any change to
' the view's columns has to be made in all of them together.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

<DataContract()> Partial Public Class vw_SalesSummaryReportComplete


#Region "Private Properties"
    ''' <summary>
    ''' System arguments captured by the constructor and handed unchanged to CreateCommand and
    ''' ExecuteDataTable on each ListAsDataTable call; nothing in this class replaces it after
    ''' construction.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction captured by the constructor and passed to both command creation and execution,
    ''' so queries run inside whatever transaction the caller supplied; this class never commits,
    ''' rolls back or disposes it, and ownership stays with the caller.
    ''' </summary>
    Private mdbTransaction As DbTransaction
#End Region


#Region " Constants "

    ''' <summary>
    ''' Key used by every FilterArguments getter and setter to qualify its column, and the value
    ''' returned by TableName; both SELECT strings spell the view name out separately, so renaming
    ''' the view means editing those texts too.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SalesSummaryReportComplete"

    ''' <summary>
    ''' Translates a reflected member name into the view column it stands for, so filter expressions
    ''' written against properties can be turned into column references. Most names map to
    ''' themselves; four differ only by letter case, e.g. a member named "PoNumber" yields
    ''' "PONumber" and "CustomerId" yields "CustomerID". Any name not listed here, including a
    ''' property added to the class later without a matching Case, throws NotSupportedException with
    ''' the member name in the message, so new columns must be added here as well.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As Reflection.MemberInfo) As String

        ' Each listed Case assigns fieldName and Case Else throws, so the Return at the end of the
        ' method is only reached with a value set.
        Dim fieldName As String
        Select Case m.Name

            Case "DespatchRef"
                fieldName = "DespatchRef"

            Case "DespatchDate"
                fieldName = "DespatchDate"

            Case "ConsignmentNo"
                fieldName = "ConsignmentNo"

            Case "TransportCost"
                fieldName = "TransportCost"

            Case "UnitPrice"
                fieldName = "UnitPrice"

            Case "Revenue"
                fieldName = "Revenue"

            Case "ProductCode"
                fieldName = "ProductCode"

            Case "ProductDescription"
                fieldName = "ProductDescription"

            Case "FruitPerPack"
                fieldName = "FruitPerPack"

            Case "CustomerCode"
                fieldName = "CustomerCode"

            Case "CustomerDescription"
                fieldName = "CustomerDescription"

            ' The column is spelled CustomerID, matching the SELECT text and
            ' FieldNames.CustomerId; returning the property spelling instead would break agreement
            ' with the view's column name.
            Case "CustomerId"
                fieldName = "CustomerID"

            ' Same case adjustment as CustomerId: the property is OrderId, the column is OrderID.
            Case "OrderId"
                fieldName = "OrderID"

            Case "VarietyId"
                fieldName = "VarietyId"

            Case "ProductId"
                fieldName = "ProductId"

            Case "ProduceId"
                fieldName = "ProduceId"

            Case "ProduceCode"
                fieldName = "ProduceCode"

            Case "ProduceDescription"
                fieldName = "ProduceDescription"

            Case "VarietyCode"
                fieldName = "VarietyCode"

            Case "VarietyDescription"
                fieldName = "VarietyDescription"

            Case "HandlingUnitCode"
                fieldName = "HandlingUnitCode"

            Case "HandlingUnitDescription"
                fieldName = "HandlingUnitDescription"

            Case "GradeCode"
                fieldName = "GradeCode"

            Case "GradeDescription"
                fieldName = "GradeDescription"

            Case "CustomerGroupCode"
                fieldName = "CustomerGroupCode"

            Case "CustomerGroupDescription"
                fieldName = "CustomerGroupDescription"

            Case "GradeId"
                fieldName = "GradeId"

            Case "HandlingUnitId"
                fieldName = "HandlingUnitId"

            ' Property CustomerGroupId maps to column CustomerGroupID, the third of the four
            ' case-adjusted names.
            Case "CustomerGroupId"
                fieldName = "CustomerGroupID"

            Case "BatchId"
                fieldName = "BatchId"

            Case "BatchCode"
                fieldName = "BatchCode"

            Case "PlantingId"
                fieldName = "PlantingId"

            Case "PlantingCode"
                fieldName = "PlantingCode"

            Case "SupplierId"
                fieldName = "SupplierId"

            Case "SupplierCode"
                fieldName = "SupplierCode"

            Case "SupplierDescription"
                fieldName = "SupplierDescription"

            Case "Quantity"
                fieldName = "Quantity"

            Case "OrderNumber"
                fieldName = "OrderNumber"

            ' Property PoNumber maps to column PONumber, the last case-adjusted name; both
            ' upper-case letters matter for agreement with the SELECT and FieldNames.
            Case "PoNumber"
                fieldName = "PONumber"

            ' Reached by any member not in the list above, for example a method name or a property
            ' on another type; the exception stops the filter expression rather than producing an
            ' unknown column.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
        Return fieldName

    End Function

    ''' <summary>
    ''' Returns only the type name, so every instance prints the same text regardless of its system
    ''' arguments, transaction or any data it has loaded.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#End Region

#Region " Public Interface "

    ''' <summary>
    ''' Instance access to the shared TABLE_NAME constant for code that holds an object rather than
    ''' the type; it reads no instance state.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return vw_SalesSummaryReportComplete.TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns a filtered list of vw_SalesSummaryReportComplete objects
    ''' </summary>
    ''' <param name="filterArgs"></param>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' Selects the 39 view columns, each qualified with the schema and view name, in the same
        ' order as ListAsDataTableColumnIndex and FieldNames.ToArray. Filtering and ordering are
        ' not written here; they are supplied separately to CreateCommand. Reordering or inserting
        ' a column here shifts every later enum position, e.g. Revenue would no longer be column
        ' 5.
        Const OPEN_RECORD_SELECT As String = "SELECT  dbo.vw_SalesSummaryReportComplete.DespatchRef, dbo.vw_SalesSummaryReportComplete.DespatchDate, dbo.vw_SalesSummaryReportComplete.ConsignmentNo, dbo.vw_SalesSummaryReportComplete.TransportCost, dbo.vw_SalesSummaryReportComplete.UnitPrice, dbo.vw_SalesSummaryReportComplete.Revenue, dbo.vw_SalesSummaryReportComplete.ProductCode, dbo.vw_SalesSummaryReportComplete.ProductDescription, dbo.vw_SalesSummaryReportComplete.FruitPerPack, dbo.vw_SalesSummaryReportComplete.CustomerCode, dbo.vw_SalesSummaryReportComplete.CustomerDescription, dbo.vw_SalesSummaryReportComplete.CustomerID, dbo.vw_SalesSummaryReportComplete.OrderID, dbo.vw_SalesSummaryReportComplete.VarietyId, dbo.vw_SalesSummaryReportComplete.ProductId, dbo.vw_SalesSummaryReportComplete.ProduceId, dbo.vw_SalesSummaryReportComplete.ProduceCode, dbo.vw_SalesSummaryReportComplete.ProduceDescription, dbo.vw_SalesSummaryReportComplete.VarietyCode, dbo.vw_SalesSummaryReportComplete.VarietyDescription, dbo.vw_SalesSummaryReportComplete.HandlingUnitCode, dbo.vw_SalesSummaryReportComplete.HandlingUnitDescription, dbo.vw_SalesSummaryReportComplete.GradeCode, dbo.vw_SalesSummaryReportComplete.GradeDescription, dbo.vw_SalesSummaryReportComplete.CustomerGroupCode, dbo.vw_SalesSummaryReportComplete.CustomerGroupDescription, dbo.vw_SalesSummaryReportComplete.GradeId, dbo.vw_SalesSummaryReportComplete.HandlingUnitId, dbo.vw_SalesSummaryReportComplete.CustomerGroupID, dbo.vw_SalesSummaryReportComplete.BatchId, dbo.vw_SalesSummaryReportComplete.BatchCode, dbo.vw_SalesSummaryReportComplete.PlantingId, dbo.vw_SalesSummaryReportComplete.PlantingCode, dbo.vw_SalesSummaryReportComplete.SupplierId, dbo.vw_SalesSummaryReportComplete.SupplierCode, dbo.vw_SalesSummaryReportComplete.SupplierDescription, dbo.vw_SalesSummaryReportComplete.Quantity, dbo.vw_SalesSummaryReportComplete.OrderNumber, dbo.vw_SalesSummaryReportComplete.PONumber FROM dbo.vw_SalesSummaryReportComplete"

        ' Left empty, so this method requests no ordering and passes no extra where text; the only
        ' filtering handed to CreateCommand comes from whereClause, and row order is whatever the
        ' database returns.
        Dim sortOrder As String = String.Empty
        Dim whereString As String = String.Empty

        ' Built before the Try block, so an exception raised while turning filterArgs into a
        ' clause reaches the caller as originally thrown rather than through the rewrapping in the
        ' Catch below.
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)

        Try
            ' Receives the stored system arguments and transaction, the filter arguments
            ' themselves and the prepared clause text along with the base SELECT; the stored
            ' fields must already be set by the constructor.
            Dim sysDbCommand As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, OPEN_RECORD_SELECT, whereClause, sortOrder, whereString)
            ' Disposes the command when the block is left, including through the Return, so the
            ' returned DataTable is the only object that outlives this call.
            Using sysDbCommand

                ' Runs with the same system arguments and transaction that created the command,
                ' keeping creation and execution on one connection context.
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, sysDbCommand)

                Return dt
            End Using

        Catch ex As Exception
            ' Callers see any failure from building or running the command as a plain
            ' System.Exception carrying only the original message text, so catch blocks elsewhere
            ' cannot match on a database-specific exception type from this method.
            Throw New Exception(ex.Message)
        End Try


    End Function

    ''' <summary>
    ''' Filter Parameters for Table: vw_SalesSummaryReportComplete
    ''' </summary>
    Partial Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Does nothing beyond the base constructor; every condition on this object comes from
        ''' later setter or range calls.
        ''' </summary>
        Public Sub New()
        End Sub


        ''' <summary>
        '''  DespatchRef
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        <RadPropertyKey("vw_SalesSummaryReportComplete", "DespatchRef")>
        <DisplayName("False")>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Looks up the stored value for this column under the table name, returning an
                ' empty string when nothing is stored. The getter ignores the arithOperator
                ' argument, so reading DespatchRef("<>") and DespatchRef() return the same stored
                ' value.
                Return GetFilterValue(Of String)(TABLE_NAME, "DespatchRef", "")
            End Get
            Set(ByVal value As String)
                ' Setting args.DespatchRef("<>") = "D100" records a condition on DespatchRef with
                ' operator "<>" and DbType.String; omitting the argument uses "=".
                SetFilter(TABLE_NAME, "DespatchRef", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  DespatchDate
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Falls back to DateTime.MinValue when nothing is stored, so a caller cannot tell
                ' an unset date from one explicitly set to MinValue by reading it back.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, "DespatchDate", DateTime.MinValue)
            End Get
            Set(ByVal value As DateTime)
                ' A single-date condition; args.DespatchDate(">=") = someDate records a lower
                ' bound only, while DespatchDateRangeSet below supplies both ends in one call.
                SetFilter(TABLE_NAME, "DespatchDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  DespatchDate
        ''' </summary>
        ''' <param name="fromDate">From Date</param>
        ''' <param name="toDate">To Date</param>
        Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Hands both bounds for DespatchDate to the inherited SetDateRange; whether the ends
            ' are inclusive, and how this interacts with a condition already set through the
            ' DespatchDate property, is decided there.
            SetDateRange(TABLE_NAME, "DespatchDate", fromDate, toDate)
        End Sub

        ''' <summary>
        '''  ConsignmentNo
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns an empty string when no ConsignmentNo condition is stored.
                Return GetFilterValue(Of String)(TABLE_NAME, "ConsignmentNo", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on ConsignmentNo with the given operator, defaulting to
                ' "=".
                SetFilter(TABLE_NAME, "ConsignmentNo", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  TransportCost
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal columns default to 0D on read, so an unset TransportCost and one set to
                ' zero look the same to a caller.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "TransportCost", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Records the value as DbType.Decimal; args.TransportCost(">") = 0D asks for rows
                ' with a positive transport cost.
                SetFilter(TABLE_NAME, "TransportCost", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  UnitPrice
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Reads back the stored UnitPrice condition value or 0D; the operator argument is
                ' not used when reading.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "UnitPrice", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' For example, args.UnitPrice("<=") = 2.5D records UnitPrice with operator "<="
                ' and value 2.5 as DbType.Decimal.
                SetFilter(TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Revenue
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property Revenue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Returns the stored Revenue value or 0D when none is set.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Revenue", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' Records a decimal condition on Revenue; the operator string is passed through to
                ' SetFilter unchanged.
                SetFilter(TABLE_NAME, "Revenue", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  ProductCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Empty string default when no ProductCode condition exists.
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on ProductCode with the given operator.
                SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  ProductDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored ProductDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on ProductDescription; the operator defaults to "=".
                SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  FruitPerPack
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' The default 0& is a Long literal that is narrowed to Int32 zero, so an unset
                ' FruitPerPack reads as 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "FruitPerPack", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records an Int32 condition; unlike the Id columns, FruitPerPack has no list
                ' setter, so only one value can be given per call.
                SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  CustomerCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored CustomerCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on CustomerCode.
                SetFilter(TABLE_NAME, "CustomerCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  CustomerDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Reads the stored CustomerDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on CustomerDescription with the given operator.
                SetFilter(TABLE_NAME, "CustomerDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  CustomerId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Uses the column spelling CustomerID, the same text GetPropertysFieldName returns
                ' for this property, and returns 0 when nothing is stored.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "CustomerID", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records a single Int32 condition on CustomerID; the list form below targets the
                ' same column.
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form for the CustomerID column: the whole list, its operator and the
        ''' property name (passed twice) go to an overload of SetFilter, which decides how several
        ''' values become one condition. There is no getter, so the list cannot be read back through
        ''' this property.
        ''' </summary>
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        ''' <summary>
        '''  OrderId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Column key is OrderID, matching the SELECT and FieldNames.OrderId; returns 0
                ' when unset.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "OrderID", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on OrderID.
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes a list of order ids for the OrderID column to the list overload of SetFilter,
        ''' labelled "OrderIds"; write-only like the other list setters.
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        ''' <summary>
        '''  VarietyId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored VarietyId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "VarietyId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on VarietyId.
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for VarietyId, labelled "VarietyIds" in both extra arguments; same column as
        ''' the single-value property above.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        ''' <summary>
        '''  ProductId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored ProductId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ProductId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on ProductId.
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ProductId, passed to SetFilter with the label "ProductIds".
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        '''  ProduceId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored ProduceId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "ProduceId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on ProduceId.
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for ProduceId, labelled "ProduceIds".
        ''' </summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        '''  ProduceCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored ProduceCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on ProduceCode.
                SetFilter(TABLE_NAME, "ProduceCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  ProduceDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored ProduceDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on ProduceDescription.
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  VarietyCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored VarietyCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on VarietyCode.
                SetFilter(TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  VarietyDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored VarietyDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on VarietyDescription.
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  HandlingUnitCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored HandlingUnitCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on HandlingUnitCode.
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  HandlingUnitDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored HandlingUnitDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on HandlingUnitDescription.
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  GradeCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored GradeCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on GradeCode.
                SetFilter(TABLE_NAME, "GradeCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  GradeDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored GradeDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on GradeDescription.
                SetFilter(TABLE_NAME, "GradeDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  CustomerGroupCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored CustomerGroupCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerGroupCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on CustomerGroupCode.
                SetFilter(TABLE_NAME, "CustomerGroupCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  CustomerGroupDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored CustomerGroupDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomerGroupDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on CustomerGroupDescription.
                SetFilter(TABLE_NAME, "CustomerGroupDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  GradeId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored GradeId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "GradeId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on GradeId.
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for GradeId, labelled "GradeIds".
        ''' </summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        '''  HandlingUnitId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored HandlingUnitId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "HandlingUnitId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on HandlingUnitId.
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for HandlingUnitId, labelled "HandlingUnitIds".
        ''' </summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        '''  CustomerGroupId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Column key is CustomerGroupID with an upper-case ID, unlike the property name;
                ' returns 0 when unset.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "CustomerGroupID", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on CustomerGroupID.
                SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for CustomerGroupID; the label keeps the property spelling "CustomerGroupIds"
        ''' while the column keeps the database spelling.
        ''' </summary>
        Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CustomerGroupID", DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
            End Set
        End Property

        ''' <summary>
        '''  BatchId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored BatchId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "BatchId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on BatchId.
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for BatchId, labelled "BatchIds".
        ''' </summary>
        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "BatchId", DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        ''' <summary>
        '''  BatchCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored BatchCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "BatchCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on BatchCode.
                SetFilter(TABLE_NAME, "BatchCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  PlantingId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored PlantingId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "PlantingId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on PlantingId.
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PlantingId, labelled "PlantingIds".
        ''' </summary>
        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PlantingId", DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        ''' <summary>
        '''  PlantingCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored PlantingCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "PlantingCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on PlantingCode.
                SetFilter(TABLE_NAME, "PlantingCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  SupplierId
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Int32
            Get
                ' Returns the stored SupplierId value, or 0.
                Return GetFilterValue(Of Int32)(TABLE_NAME, "SupplierId", 0&)
            End Get
            Set(ByVal value As Int32)
                ' Records one Int32 condition on SupplierId.
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for SupplierId, labelled "SupplierIds"; the last of the eleven list setters,
        ''' all of which are Id columns.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        ''' <summary>
        '''  SupplierCode
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored SupplierCode value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on SupplierCode.
                SetFilter(TABLE_NAME, "SupplierCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  SupplierDescription
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored SupplierDescription value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on SupplierDescription.
                SetFilter(TABLE_NAME, "SupplierDescription", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  Quantity
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Quantity is treated as Decimal, not Int32, so fractional quantities can be
                ' compared; returns 0D when unset.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Quantity", 0D)
            End Get
            Set(ByVal value As Decimal)
                ' For example, args.Quantity(">=") = 10D records Quantity with operator ">=" as
                ' DbType.Decimal.
                SetFilter(TABLE_NAME, "Quantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  OrderNumber
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Returns the stored OrderNumber value, or an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(ByVal value As String)
                ' Records a DbType.String condition on OrderNumber, which is text even though
                ' OrderID is an integer.
                SetFilter(TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        '''  PoNumber
        ''' </summary>
        ''' <param name="arithOperator"> Optional Qualifi</param>
        Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Column key is PONumber, matching GetPropertysFieldName's result for PoNumber;
                ' returns an empty string when unset.
                Return GetFilterValue(Of String)(TABLE_NAME, "PONumber", "")
            End Get
            Set(ByVal value As String)
                ' Records a text condition on PONumber with the given operator.
                SetFilter(TABLE_NAME, "PONumber", DbType.String, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as the database spells them, exposed under the property spellings, so code can
    ''' refer to a column without a literal string; CustomerId, OrderId, CustomerGroupId and
    ''' PoNumber hold the case-adjusted spellings.
    ''' </summary>
    Public Class FieldNames
        Public Const DespatchRef As String = "DespatchRef"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const ConsignmentNo As String = "ConsignmentNo"
        Public Const TransportCost As String = "TransportCost"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const Revenue As String = "Revenue"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerDescription As String = "CustomerDescription"
        Public Const CustomerId As String = "CustomerID"
        Public Const OrderId As String = "OrderID"
        Public Const VarietyId As String = "VarietyId"
        Public Const ProductId As String = "ProductId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const CustomerGroupCode As String = "CustomerGroupCode"
        Public Const CustomerGroupDescription As String = "CustomerGroupDescription"
        Public Const GradeId As String = "GradeId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const CustomerGroupId As String = "CustomerGroupID"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const PlantingId As String = "PlantingId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const SupplierId As String = "SupplierId"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const Quantity As String = "Quantity"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const PoNumber As String = "PONumber"
        ''' <summary>
        ''' Same 39 columns in the same order as the query in ListAsDataTable but without the schema
        ''' and view qualifier on each column; ListAsDataTable uses its own constant, so editing
        ''' this one does not change that query.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchRef, DespatchDate, ConsignmentNo, TransportCost, UnitPrice, Revenue, ProductCode, ProductDescription, FruitPerPack, CustomerCode, CustomerDescription, CustomerID, OrderID, VarietyId, ProductId, ProduceId, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, HandlingUnitCode, HandlingUnitDescription, GradeCode, GradeDescription, CustomerGroupCode, CustomerGroupDescription, GradeId, HandlingUnitId, CustomerGroupID, BatchId, BatchCode, PlantingId, PlantingCode, SupplierId, SupplierCode, SupplierDescription, Quantity, OrderNumber, PONumber FROM dbo.vw_SalesSummaryReportComplete"

        ''' <summary>
        ''' Builds a new array on each call, so a caller may change its copy freely. Positions match
        ''' ListAsDataTableColumnIndex and the SELECT order, e.g. ToArray()(5) is "Revenue" and
        ''' ToArray()(38) is "PONumber".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchRef, _
            DespatchDate, _
            ConsignmentNo, _
            TransportCost, _
            UnitPrice, _
            Revenue, _
            ProductCode, _
            ProductDescription, _
            FruitPerPack, _
            CustomerCode, _
            CustomerDescription, _
            CustomerId, _
            OrderId, _
            VarietyId, _
            ProductId, _
            ProduceId, _
            ProduceCode, _
            ProduceDescription, _
            VarietyCode, _
            VarietyDescription, _
            HandlingUnitCode, _
            HandlingUnitDescription, _
            GradeCode, _
            GradeDescription, _
            CustomerGroupCode, _
            CustomerGroupDescription, _
            GradeId, _
            HandlingUnitId, _
            CustomerGroupId, _
            BatchId, _
            BatchCode, _
            PlantingId, _
            PlantingCode, _
            SupplierId, _
            SupplierCode, _
            SupplierDescription, _
            Quantity, _
            OrderNumber, _
            PoNumber}
        End Function
    End Class


    ''' <summary>
    ''' Zero-based column positions in the DataTable returned by ListAsDataTable, following the
    ''' order of its SELECT list; for example dt.Columns(ListAsDataTableColumnIndex.Revenue) is
    ''' position 5. Any reordering of the SELECT must be mirrored here, or reads by position land on
    ''' the wrong column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        DespatchRef = 0
        DespatchDate = 1
        ConsignmentNo = 2
        TransportCost = 3
        UnitPrice = 4
        Revenue = 5
        ProductCode = 6
        ProductDescription = 7
        FruitPerPack = 8
        CustomerCode = 9
        CustomerDescription = 10
        CustomerId = 11
        OrderId = 12
        VarietyId = 13
        ProductId = 14
        ProduceId = 15
        ProduceCode = 16
        ProduceDescription = 17
        VarietyCode = 18
        VarietyDescription = 19
        HandlingUnitCode = 20
        HandlingUnitDescription = 21
        GradeCode = 22
        GradeDescription = 23
        CustomerGroupCode = 24
        CustomerGroupDescription = 25
        GradeId = 26
        HandlingUnitId = 27
        CustomerGroupId = 28
        BatchId = 29
        BatchCode = 30
        PlantingId = 31
        PlantingCode = 32
        SupplierId = 33
        SupplierCode = 34
        SupplierDescription = 35
        Quantity = 36
        OrderNumber = 37
        PoNumber = 38
    End Enum
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Stores the system arguments and transaction used by every later ListAsDataTable call on this
    ''' instance; neither is checked here, so problems with them surface only when a query runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region


End Class
