' Reads rows from the database view dbo.vw_SalesSummaryReport into a DataTable, and supplies the
' pieces needed to filter that result and index into it. A caller fills a FilterArguments object
' through its typed properties and passes it to ListAsDataTable. That method turns the stored
' filters into a WHERE clause through Torvovia.Core.Data, runs a fixed 38-column SELECT under the
' system arguments and transaction given at construction, and returns the table. FieldNames holds
' the column spellings that the filter keys depend on, ListAsDataTableColumnIndex gives each
' column's position in the result, and GetPropertysFieldName maps a member to its column or
' rejects it.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports System.Reflection

''' <summary>
''' Holds no row data of its own. An instance is a query context: the system arguments and
''' transaction captured by the constructor are reused by every ListAsDataTable call made on it.
''' </summary>
<DataContract()>
Public Class vw_SalesSummaryReport
    ''' <summary>
    ''' Handed unchanged to both CreateCommand and ExecuteDataTable. It is assigned only in the
    ''' constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Handed to both the command builder and the executor, so building and running the query use
    ''' the same transaction object the caller supplied. It is assigned only in the constructor.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Key under which every filter in this file is stored and read, and the RadPropertyKey table
    ''' argument. The SELECT text in ListAsDataTable spells the view out literally, so renaming this
    ''' constant alone does not change which view is queried.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SalesSummaryReport"

    ''' <summary>
    ''' Translates a member, matched on the exact text of m.Name, into the column name used when
    ''' that member appears in a filter expression. For example, a MemberInfo for
    ''' FilterArguments.GradeCode yields "GradeCode". Members with no case reach Case Else and raise
    ''' NotSupportedException naming the member. These include the list-valued CustomerIds and the
    ''' DespatchDateRangeSet method.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name

            Case FieldNames.DespatchRef
                Return "DespatchRef"

            Case FieldNames.DespatchDate
                Return "DespatchDate"

            Case FieldNames.ConsignmentNo
                Return "ConsignmentNo"

            Case FieldNames.TransportCost
                Return "TransportCost"

            Case FieldNames.UnitPrice
                Return "UnitPrice"

            Case FieldNames.Revenue
                Return "Revenue"

            Case FieldNames.ProductCode
                Return "ProductCode"

            Case FieldNames.ProductDescription
                Return "ProductDescription"

            Case FieldNames.FruitPerPack
                Return "FruitPerPack"

            Case FieldNames.CustomerCode
                Return "CustomerCode"

            Case FieldNames.CustomerDescription
                Return "CustomerDescription"

            ' Matched by a literal rather than FieldNames.CustomerId because that constant is
            ' spelled "CustomerID" while the property name arrives as "CustomerId". The returned
            ' text keeps the column's uppercase "ID". OrderId, DespatchId and CustomerGroupId
            ' below follow the same pattern.
            Case "CustomerId"
                Return "CustomerID"

            Case "OrderId"
                Return "OrderID"

            Case "DespatchId"
                Return "DespatchID"

            ' Here the property name and the constant share one spelling, so the FieldNames
            ' constant can serve directly as the case label.
            Case FieldNames.VarietyId
                Return "VarietyId"

            Case FieldNames.ProductId
                Return "ProductId"

            Case FieldNames.ProduceId
                Return "ProduceId"

            Case FieldNames.ProduceCode
                Return "ProduceCode"

            Case FieldNames.ProduceDescription
                Return "ProduceDescription"

            Case FieldNames.VarietyCode
                Return "VarietyCode"

            Case FieldNames.VarietyDescription
                Return "VarietyDescription"

            Case FieldNames.HandlingUnitCode
                Return "HandlingUnitCode"

            Case FieldNames.HandlingUnitDescription
                Return "HandlingUnitDescription"

            Case FieldNames.GradeCode
                Return "GradeCode"

            Case FieldNames.GradeDescription
                Return "GradeDescription"

            Case FieldNames.CustomerGroupCode
                Return "CustomerGroupCode"

            Case FieldNames.CustomerGroupDescription
                Return "CustomerGroupDescription"

            Case FieldNames.GradeId
                Return "GradeId"

            Case FieldNames.HandlingUnitId
                Return "HandlingUnitId"

            Case "CustomerGroupId"
                Return "CustomerGroupID"

            Case FieldNames.BatchId
                Return "BatchId"

            Case FieldNames.BatchCode
                Return "BatchCode"

            Case FieldNames.PlantingId
                Return "PlantingId"

            Case FieldNames.PlantingCode
                Return "PlantingCode"

            Case FieldNames.SupplierId
                Return "SupplierId"

            Case FieldNames.SupplierCode
                Return "SupplierCode"

            Case FieldNames.SupplierDescription
                Return "SupplierDescription"

            Case FieldNames.Quantity
                Return "Quantity"

            ' Unlisted names are rejected rather than passed through. A column added to the view
            ' therefore also needs a case here before it can be used in a filter expression.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns the bare type name "vw_SalesSummaryReport", with no filter or row content.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Instance access to TABLE_NAME; every instance returns the same value.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs one SELECT against the view and returns the rows that pass the filters held in
    ''' filterArgs. The column list is fixed, so the returned table has the same 38 columns in the
    ''' same order whatever filters are set. That order is the one ListAsDataTableColumnIndex
    ''' describes.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' OrderBy and GroupBy are passed empty, so this method itself requests no ordering or
        ' grouping of the rows.
        Dim OrderBy As String = String.Empty
        Dim GroupBy As String = String.Empty
        Dim sqlCommandText As String
        Dim sqlWhereClause As String

        ' Columns are qualified with schema and view name. Their order here is the order that
        ' FieldNames.ToArray and ListAsDataTableColumnIndex follow, so all three must change
        ' together.
        sqlCommandText = "SELECT  dbo.vw_SalesSummaryReport.DespatchRef, dbo.vw_SalesSummaryReport.DespatchDate, dbo.vw_SalesSummaryReport.ConsignmentNo, dbo.vw_SalesSummaryReport.TransportCost, dbo.vw_SalesSummaryReport.UnitPrice, dbo.vw_SalesSummaryReport.Revenue, dbo.vw_SalesSummaryReport.ProductCode, dbo.vw_SalesSummaryReport.ProductDescription, dbo.vw_SalesSummaryReport.FruitPerPack, dbo.vw_SalesSummaryReport.CustomerCode, dbo.vw_SalesSummaryReport.CustomerDescription, dbo.vw_SalesSummaryReport.CustomerID, dbo.vw_SalesSummaryReport.OrderID, dbo.vw_SalesSummaryReport.DespatchID, dbo.vw_SalesSummaryReport.VarietyId, dbo.vw_SalesSummaryReport.ProductId, dbo.vw_SalesSummaryReport.ProduceId, dbo.vw_SalesSummaryReport.ProduceCode, dbo.vw_SalesSummaryReport.ProduceDescription, dbo.vw_SalesSummaryReport.VarietyCode, dbo.vw_SalesSummaryReport.VarietyDescription, dbo.vw_SalesSummaryReport.HandlingUnitCode, dbo.vw_SalesSummaryReport.HandlingUnitDescription, dbo.vw_SalesSummaryReport.GradeCode, dbo.vw_SalesSummaryReport.GradeDescription, dbo.vw_SalesSummaryReport.CustomerGroupCode, dbo.vw_SalesSummaryReport.CustomerGroupDescription, dbo.vw_SalesSummaryReport.GradeId, dbo.vw_SalesSummaryReport.HandlingUnitId, dbo.vw_SalesSummaryReport.CustomerGroupID, dbo.vw_SalesSummaryReport.BatchId, dbo.vw_SalesSummaryReport.BatchCode, dbo.vw_SalesSummaryReport.PlantingId, dbo.vw_SalesSummaryReport.PlantingCode, dbo.vw_SalesSummaryReport.SupplierId, dbo.vw_SalesSummaryReport.SupplierCode, dbo.vw_SalesSummaryReport.SupplierDescription, dbo.vw_SalesSummaryReport.Quantity FROM dbo.vw_SalesSummaryReport"

        ' The WHERE text comes from the same filterArgs that is passed to CreateCommand below, so
        ' the clause text and the command are built from one set of filters.
        sqlWhereClause = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command once ExecuteDataTable has returned its table,
            ' and also when that call throws.
            Using sqlCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCommandText, sqlWhereClause, OrderBy, GroupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCmd)
            End Using
        Catch ex As Exception
            ' Any failure reaches the caller as a plain Exception carrying only the original
            ' message text. The original exception type and inner details are not carried along,
            ' so callers cannot catch provider-specific exceptions from this method.
            Throw New Exception(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Captures the system arguments and transaction used by every later ListAsDataTable call.
    ''' Neither can be replaced afterwards, because no other member assigns these fields.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed front end over BaseFilterArguments. Each setter records a filter under TABLE_NAME plus
    ''' a FieldNames key, with a DbType and a comparison operator, and each getter reads a value
    ''' back by the same key. arithOperator defaults to "=", so Revenue("&gt;") = 100D stores "&gt;"
    ''' with 100, while Revenue = 100D stores "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' DespatchRef is the only property in this class carrying these attributes. RadPropertyKey
        ''' uses the same table and field key as its accessors.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, FieldNames.DespatchRef), DisplayName("False")>
        Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Text filters pass an empty string as the fallback value to GetFilterValue.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.DespatchRef, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.DespatchRef, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' The fallback is a VB date literal holding only a time, which means midnight on 1
                ' January of year 1, the same value as DateTime.MinValue.
                Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DespatchDate, #12:00:00 AM#)
            End Get
            Set(ByVal value As DateTime)
                ' The DbType sent with each value sets the parameter type for the filter store;
                ' dates go as DbType.DateTime.
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to pair on DespatchDate in one call through the base SetDateRange, under the
        ''' same key as the DespatchDate property. No operator is passed on this path.
        ''' </summary>
        Public Sub DespatchDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub
        Public Property ConsignmentNo(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ConsignmentNo, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ConsignmentNo, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Money columns use Decimal, with 0 as the getter's fallback and DbType.Decimal when
        ''' stored.
        ''' </summary>
        Public Property TransportCost(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TransportCost, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TransportCost, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' UnitPrice follows the same Decimal pattern as TransportCost, keyed by "UnitPrice".
        ''' </summary>
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitPrice, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property Revenue(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Revenue, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Revenue, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Code and description filters such as this one are plain strings. A non-default operator
        ''' such as "&lt;&gt;" is stored alongside the value in the same way as for numbers.
        ''' </summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FruitPerPack is a whole-number filter: Integer in the getter with 0 as fallback, and
        ''' DbType.Int32 when stored.
        ''' </summary>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value form of the customer filter. Its key is FieldNames.CustomerId, whose text
        ''' is "CustomerID", matching the column spelling in the SELECT rather than this property's
        ''' name.
        ''' </summary>
        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the customer filter. It stores the list under the same
        ''' FieldNames.CustomerId key as CustomerId, passing "CustomerIds" twice as the extra name
        ''' arguments. With no getter, the list cannot be read back through this class, and
        ''' GetPropertysFieldName has no case for it.
        ''' </summary>
        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.CustomerId, DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
            End Set
        End Property

        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.OrderId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as CustomerIds, keyed by "OrderID" and named "OrderIds".
        ''' </summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property

        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.DespatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Despatch list filter, sharing the "DespatchID" key with the single-value DespatchId
        ''' property.
        ''' </summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Every *Ids property in this class has this shape: Int32 values, the key of its
        ''' single-value sibling, and its own name passed twice as the extra arguments.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' ProduceId, like the other Id filters, reads back with 0 as the fallback.
        ''' </summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        ''' <summary>
        ''' Produce, variety, handling-unit, grade and customer-group codes and descriptions below
        ''' are all string filters with an empty-string fallback.
        ''' </summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GradeCode is stored under "GradeCode", the same text GetPropertysFieldName returns for
        ''' this member.
        ''' </summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerGroupCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerGroupDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' GradeId keeps "Id" in both the property and its key, unlike CustomerId and
        ''' CustomerGroupId.
        ''' </summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' The key here is "CustomerGroupID", so the constant and the property name differ in case,
        ''' as with CustomerId.
        ''' </summary>
        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for customer groups, stored under the "CustomerGroupID" key shared with
        ''' CustomerGroupId.
        ''' </summary>
        Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
            End Set
        End Property

        ''' <summary>
        ''' BatchId, PlantingId and SupplierId repeat the Integer-plus-list pair seen above.
        ''' </summary>
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property

        ''' <summary>
        ''' BatchCode, PlantingCode and the supplier texts have no list form; only single values can
        ''' be set for them.
        ''' </summary>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PlantingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PlantingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PlantingIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.PlantingId, DbType.Int32, value, arithOperator, "PlantingIds", "PlantingIds")
            End Set
        End Property

        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Supplier list filter, keyed by "SupplierId" like its single-value sibling.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
            Set(ByVal value As List(Of Int32))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Quantity is filtered as Decimal, not Integer like the Id and FruitPerPack filters, so
        ''' values with a fractional part can be compared.
        ''' </summary>
        Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Quantity, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Decimal, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names as the view spells them. FilterArguments stores its filters under these keys,
    ''' and GetPropertysFieldName matches most of them as case labels. CustomerId, OrderId,
    ''' DespatchId and CustomerGroupId hold texts ending in uppercase "ID", while their own names
    ''' end in "Id".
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
        Public Const DespatchId As String = "DespatchID"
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
        ''' <summary>
        ''' The same 38 columns in the same order as the SELECT in ListAsDataTable, but without the
        ''' schema and view qualifier. ListAsDataTable builds its own text and does not read this
        ''' constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  DespatchRef, DespatchDate, ConsignmentNo, TransportCost, UnitPrice, Revenue, ProductCode, ProductDescription, FruitPerPack, CustomerCode, CustomerDescription, CustomerID, OrderID, DespatchID, VarietyId, ProductId, ProduceId, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, HandlingUnitCode, HandlingUnitDescription, GradeCode, GradeDescription, CustomerGroupCode, CustomerGroupDescription, GradeId, HandlingUnitId, CustomerGroupID, BatchId, BatchCode, PlantingId, PlantingCode, SupplierId, SupplierCode, SupplierDescription, Quantity FROM dbo.vw_SalesSummaryReport"

        ''' <summary>
        ''' Returns the 38 column names in SELECT order, so element i names the column at
        ''' ListAsDataTableColumnIndex value i; for example, element 5 is "Revenue". A new array is
        ''' built on each call, so changing it does not affect later calls.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {DespatchRef, DespatchDate, ConsignmentNo, TransportCost, UnitPrice, Revenue, ProductCode, ProductDescription, FruitPerPack, CustomerCode, CustomerDescription, CustomerId, OrderId, DespatchId, VarietyId, ProductId, ProduceId, ProduceCode, ProduceDescription, VarietyCode, VarietyDescription, HandlingUnitCode, HandlingUnitDescription, GradeCode, GradeDescription, CustomerGroupCode, CustomerGroupDescription, GradeId, HandlingUnitId, CustomerGroupId, BatchId, BatchCode, PlantingId, PlantingCode, SupplierId, SupplierCode, SupplierDescription, Quantity}
        End Function
    End Class


    ''' <summary>
    ''' Positions of the columns in the table ListAsDataTable returns. They stay valid only while
    ''' its SELECT keeps this order. Reading row(ListAsDataTableColumnIndex.Revenue) reads column 5,
    ''' the sixth column in the SELECT.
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
        ''' <summary>
        ''' Index 11 holds the column spelled "CustomerID" in the SELECT; the enum member keeps the
        ''' "Id" spelling.
        ''' </summary>
        CustomerId = 11
        OrderId = 12
        DespatchId = 13
        VarietyId = 14
        ProductId = 15
        ProduceId = 16
        ProduceCode = 17
        ProduceDescription = 18
        VarietyCode = 19
        VarietyDescription = 20
        HandlingUnitCode = 21
        HandlingUnitDescription = 22
        GradeCode = 23
        GradeDescription = 24
        CustomerGroupCode = 25
        CustomerGroupDescription = 26
        GradeId = 27
        HandlingUnitId = 28
        CustomerGroupId = 29
        BatchId = 30
        BatchCode = 31
        PlantingId = 32
        PlantingCode = 33
        SupplierId = 34
        SupplierCode = 35
        SupplierDescription = 36
        ''' <summary>
        ''' The last index is 37, so a returned table has 38 columns in total, matching
        ''' FieldNames.ToArray's length.
        ''' </summary>
        Quantity = 37
    End Enum
End Class
