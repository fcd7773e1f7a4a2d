' Reads the order reconciliation view into a DataTable, evening out ordered quantities and
' kilograms for order lines that span several despatches, and supplies the filter, column-name and
' column-index helpers that callers use with that view. A caller fills a FilterArguments object
' with column conditions, constructs this class with system arguments and a transaction, and calls
' ListAsDataTable. That method builds the where text from the filter, runs the query through
' CreateCommand and ExecuteDataTable, and then rewrites rows in memory before returning the table.
' The constructor sets the system arguments and transaction once, and every query passes them on
' unchanged. FieldNames holds the column spellings used by the SQL and the filters,
' GetPropertysFieldName maps property names onto those spellings, and ListAsDataTableColumnIndex
' numbers the columns in the order the query selects them.
Option Explicit On
Option Strict On
Imports System.Reflection
Imports System.Data.Common
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data
Imports System.ComponentModel
Imports System.Runtime.Serialization

<DataContract()>
Public Class vw_OrderReconciliationOrderData

    ''' <summary>
    ''' System arguments given to the constructor; the shown code reads them only to pass them to
    ''' CreateCommand and ExecuteDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction given to the constructor; it is passed alongside mSysArgs to both data helpers
    ''' on each query.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Name of the view. It is the key for every condition set through FilterArguments and the
    ''' value of TableName, and it matches the view named in the SQL of ListAsDataTable and
    ''' FieldNames.OpenRecordSelect apart from the dbo schema prefix.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_OrderReconciliationOrderData"

    ''' <summary>
    ''' Translates a property's name into the database column spelling, for building filter
    ''' expressions from member references. The result is a FieldNames constant, whose case can
    ''' differ from the property name: OrderId gives OrderID, DespatchId gives DespatchID, ProductId
    ''' gives ProductID and BrandId gives BrandID. Names with no case below throw, and that includes
    ''' the plural list filters such as OrderIds.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "OrderId"
                Return FieldNames.OrderId
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            Case "OrderedQuantity"
                Return FieldNames.OrderedQuantity
            Case "DespatchId"
                Return FieldNames.DespatchId
            Case "SourceFacilityId"
                Return FieldNames.SourceFacilityId
            Case "ProductId"
                Return FieldNames.ProductId
            Case "VarietyId"
                Return FieldNames.VarietyId
            Case "GradeId"
                Return FieldNames.GradeId
            Case "ProduceId"
                Return FieldNames.ProduceId
            Case "HandlingUnitId"
                Return FieldNames.HandlingUnitId
            Case "PackTypeId"
                Return FieldNames.PackTypeId
            Case "ProductSizeId"
                Return FieldNames.ProductSizeId
            Case "PickingMethodId"
                Return FieldNames.PickingMethodId
            Case "ProductColourId"
                Return FieldNames.ProductColourId
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "OrderedWeight"
                Return FieldNames.OrderedWeight
            Case "BrandId"
                Return FieldNames.BrandId
            Case "ProductColourCode"
                Return FieldNames.ProductColourCode
            Case "ProductColourDescription"
                Return FieldNames.ProductColourDescription
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "PickingMethodCode"
                Return FieldNames.PickingMethodCode
            Case "PickingMethodDescription"
                Return FieldNames.PickingMethodDescription
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "PackTypeDescription"
                Return FieldNames.PackTypeDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "Weight"
                Return FieldNames.Weight
            Case "OrderedKgs"
                Return FieldNames.OrderedKgs
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "Exported"
                Return FieldNames.Exported
            Case "SupplierModuleId"
                Return FieldNames.SupplierModuleId
            Case "OrderSupplierModule"
                Return FieldNames.OrderSupplierModule
            ' Any name without a case here raises NotSupportedException naming the property, so a
            ' column added to the view needs a case here as well as a FieldNames constant.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the class name, with no row or filter data, so every instance prints the same
    ''' text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    ''' <summary>
    ''' Same text as the class name, because it comes straight from the TABLE_NAME constant.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property


    ''' <summary>
    ''' Queries the view with the given filter and returns the rows after rewriting OrderedQuantity
    ''' and OrderedKgs for order lines that appear under more than one despatch. Rows are grouped by
    ''' product and then by order. In each such group with more than one DespatchId, the totals of
    ''' the first despatch group are split evenly over every row of the order group. Groups with a
    ''' single despatch keep the database values. Any failure, whether in the query or in the
    ''' rewrite, is rethrown as a plain Exception.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' Holds the text that CreateWhereFromArrayList returns for filterArgs; it is passed
        ' together with sql to CreateCommand.
        Dim filterString As String
        ' Both clauses stay empty, so this method asks for no sort or grouping in SQL; all
        ' grouping is done in memory after the query.
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim dt As DataTable

        ' Selects every column of the view, fully qualified, in the order that
        ' ListAsDataTableColumnIndex numbers them: OrderID is 0, OrderedQuantity 2, DespatchID 3,
        ' ProductID 5 and OrderedKgs 35.
        Dim sql As String = "SELECT " & _
            " dbo.vw_OrderReconciliationOrderData.OrderID, dbo.vw_OrderReconciliationOrderData.OrderNumber, dbo.vw_OrderReconciliationOrderData.OrderedQuantity, dbo.vw_OrderReconciliationOrderData.DespatchID, dbo.vw_OrderReconciliationOrderData.SourceFacilityId, dbo.vw_OrderReconciliationOrderData.ProductID, dbo.vw_OrderReconciliationOrderData.VarietyId, dbo.vw_OrderReconciliationOrderData.GradeId, dbo.vw_OrderReconciliationOrderData.ProduceId, dbo.vw_OrderReconciliationOrderData.HandlingUnitId, dbo.vw_OrderReconciliationOrderData.PackTypeId, dbo.vw_OrderReconciliationOrderData.ProductSizeId, dbo.vw_OrderReconciliationOrderData.PickingMethodId, dbo.vw_OrderReconciliationOrderData.ProductColourId, dbo.vw_OrderReconciliationOrderData.ProductCode, dbo.vw_OrderReconciliationOrderData.ProductDescription, dbo.vw_OrderReconciliationOrderData.OrderedWeight, dbo.vw_OrderReconciliationOrderData.BrandID, dbo.vw_OrderReconciliationOrderData.ProductColourCode, dbo.vw_OrderReconciliationOrderData.ProductColourDescription, dbo.vw_OrderReconciliationOrderData.ProductSizeCode, dbo.vw_OrderReconciliationOrderData.ProductSizeDescription, dbo.vw_OrderReconciliationOrderData.PickingMethodCode, dbo.vw_OrderReconciliationOrderData.PickingMethodDescription, dbo.vw_OrderReconciliationOrderData.BrandCode, dbo.vw_OrderReconciliationOrderData.BrandDescription, dbo.vw_OrderReconciliationOrderData.ProduceCode, dbo.vw_OrderReconciliationOrderData.ProduceDescription, dbo.vw_OrderReconciliationOrderData.PackTypeCode, dbo.vw_OrderReconciliationOrderData.PackTypeDescription, dbo.vw_OrderReconciliationOrderData.HandlingUnitCode, dbo.vw_OrderReconciliationOrderData.HandlingUnitDescription, dbo.vw_OrderReconciliationOrderData.VarietyCode, dbo.vw_OrderReconciliationOrderData.VarietyDescription, dbo.vw_OrderReconciliationOrderData.Weight, dbo.vw_OrderReconciliationOrderData.OrderedKgs, dbo.vw_OrderReconciliationOrderData.FacilityCode, dbo.vw_OrderReconciliationOrderData.FacilityDescription, dbo.vw_OrderReconciliationOrderData.GradeCode, dbo.vw_OrderReconciliationOrderData.GradeDescription, dbo.vw_OrderReconciliationOrderData.Exported, dbo.vw_OrderReconciliationOrderData.SupplierModuleId, dbo.vw_OrderReconciliationOrderData.OrderSupplierModule" & _
            " FROM dbo.vw_OrderReconciliationOrderData"

        'save the filter
        filterString = CreateWhereFromArrayList(filterArgs)

        ' Despatch groups of the current order group. This is a deferred LINQ query, so Count and
        ' ElementAtOrDefault below each run the grouping again over the order rows.
        Dim despatchGroups As IEnumerable(Of IGrouping(Of Object, DataRow))
        ' Totals taken from the first despatch group only: product from OrderedQuantity and totKgs
        ' from OrderedKgs. Both are reassigned for each order group that needs splitting.
        Dim product As Decimal, totKgs As Decimal

        ' The Try covers both the query and the in-memory split, so a failure in either leaves
        ' through the same rethrow.
        Try
            ' Using disposes the command as soon as ExecuteDataTable returns, and also when it
            ' throws, before the Catch runs; only dt is used after that.
            Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, filterString, orderBy, groupBy)
                dt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            ' Groups by the boxed ProductId value. Keys compare with Object.Equals, so equal
            ' integers from different rows share a group and DBNull values form one group of their
            ' own. The lookup finds the ProductID column despite the different case, because
            ' DataTable column lookup falls back to a case-insensitive match.
            For Each pGroup In dt.AsEnumerable.GroupBy(Function(x) x("ProductId"))
                ' Within one product, groups by OrderID, so the split below never mixes rows of
                ' different products or different orders.
                For Each oGroup In pGroup.GroupBy(Function(x) x("OrderID"))
                    ' Groups one product and order by DespatchID. LINQ yields the groups in the
                    ' order their first row appears in dt, and with no sort requested that is the
                    ' order the query returned.
                    despatchGroups = oGroup.GroupBy(Function(y) y("DespatchId"))
                    ' Only an order line found under two or more despatches is rewritten. With a
                    ' single despatch the values stay as the view gave them, even when that
                    ' despatch has several rows.
                    If despatchGroups.Count > 1 Then
                        ' Sums OrderedQuantity over the first despatch group only, not over the
                        ' whole order group. For example, first-despatch rows of 50 and 70 give
                        ' 120. CDec throws InvalidCastException on a DBNull in this column, and
                        ' the Catch below turns that into a plain Exception.
                        product = despatchGroups.ElementAtOrDefault(0).Sum(Function(z) CDec(z.Item("OrderedQuantity")))
                        ' Same sum for OrderedKgs, taken over the same first despatch group.
                        totKgs = despatchGroups.ElementAtOrDefault(0).Sum(Function(z) CDec(z.Item("OrderedKgs")))

                        ' Every row of the order group is overwritten, whichever despatch it
                        ' belongs to, and the divisor counts rows, not despatches. If the first
                        ' despatch has two rows of 60 and the second has one row of 120, the total
                        ' is 120 and each of the three rows becomes 120 / 3 = 40.
                        For Each row As DataRow In oGroup
                            ' Worked example: despatches A and B each hold one row with
                            ' OrderedQuantity 120 and OrderedKgs 600. The first group sums to
                            ' 120 and 600, and the order group holds 2 rows. Both rows become
                            ' 60 and 300, so a total over the order comes back to 120 and 600
                            ' instead of 240 and 1200. Decimal division is not exact for every
                            ' count: 100 over 3 gives a repeating 33.33… on each row, so the
                            ' three shares add up to slightly less than 100.
                            row.Item("OrderedQuantity") = Decimal.Divide(product, oGroup.Count())
                            ' Kilograms are split with the same row count, so each row's quantity
                            ' and kilograms keep the ratio of the first despatch's totals. The
                            ' assignments change the rows of dt itself, and that is the table
                            ' returned.
                            row.Item("OrderedKgs") = Decimal.Divide(totKgs, oGroup.Count())
                        Next
                    End If
                Next
            Next

            ' Returns the queried table with the split applied. An empty result comes back as an
            ' empty table, because the loops find no groups.
            Return dt

        Catch ex As Exception
            ' Wraps any failure, including database errors and the InvalidCastException from CDec,
            ' in a new Exception holding only the message. Callers cannot catch by the original
            ' exception type, and the original is not attached as InnerException.
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Stores the arguments and transaction for later ListAsDataTable calls. Nothing is queried
    ''' here, and neither value is checked for Nothing.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>Use to filter records from the vw_OrderReconciliationOrderData table</summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>Filter property that works with any numeric operator</summary>
        <DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, "OrderID")>
        Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads back the value stored for OrderID under this view, or 0 when none is set,
                ' so an unset filter and a filter for 0 read the same. The getter ignores
                ' arithOperator, so reading with a different operator returns the same value.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
            End Get
            Set(value As Integer)
                ' Stores OrderID as an Int32 condition with the given operator, which defaults to
                ' '='. The column spelling is the one used in the SELECT list of ListAsDataTable.
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when OrderID column IN (Values)</summary>
        Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Same column as OrderId, with the whole list passed as the value and the property
                ' name given twice as extra arguments. There is no getter, so a list that has been
                ' set cannot be read back through this property.
                SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any text operator</summary>
        Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Text filters read back as an empty string when unset, the same as a filter for
                ' an empty string.
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
            End Get
            Set(value As String)
                ' Text columns are sent as DbType.AnsiString, the non-Unicode string type; the
                ' numeric filters use Int32 or Decimal.
                SetFilter(TABLE_NAME, "OrderNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property OrderedQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Decimal filters read back as 0 when unset.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "OrderedQuantity", 0)
            End Get
            Set(value As Decimal)
                ' A condition on OrderedQuantity goes into the query through filterArgs. The even
                ' split in ListAsDataTable happens afterwards on the returned rows, so a returned
                ' quantity can differ from the value the condition was tested against.
                SetFilter(TABLE_NAME, "OrderedQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' DespatchID is also the innermost grouping key in ListAsDataTable. When this
                ' filter narrows the query to one despatch, each order group has a single despatch
                ' group and no split takes place.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DespatchID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when DespatchID column IN (Values)</summary>
        Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for despatches. Like the other list setters, it reuses the scalar
                ' column name and passes the property name twice.
                SetFilter(TABLE_NAME, "DespatchID", DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property SourceFacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' SourceFacilityId has the same spelling in the property, the column and
                ' FieldNames.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SourceFacilityId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when SourceFacilityId column IN (Values)</summary>
        Public WriteOnly Property SourceFacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "SourceFacilityId", DbType.Int32, value, arithOperator, "SourceFacilityIds", "SourceFacilityIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' ProductID is the outermost grouping key in ListAsDataTable. Filtering on it
                ' limits which product groups can be split, but does not change the arithmetic
                ' within a group.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when ProductID column IN (Values)</summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form of ProductId. The column spelling ProductID differs in case from the
                ' property name, as GetPropertysFieldName also reflects.
                SetFilter(TABLE_NAME, "ProductID", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when VarietyId column IN (Values)</summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when GradeId column IN (Values)</summary>
        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for grades, following the same pattern as the other id lists.
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when ProduceId column IN (Values)</summary>
        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when HandlingUnitId column IN (Values)</summary>
        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for handling units, following the same pattern as the other id lists.
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property PackTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackTypeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when PackTypeId column IN (Values)</summary>
        Public WriteOnly Property PackTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackTypeId", DbType.Int32, value, arithOperator, "PackTypeIds", "PackTypeIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when ProductSizeId column IN (Values)</summary>
        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property PickingMethodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PickingMethodId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when PickingMethodId column IN (Values)</summary>
        Public WriteOnly Property PickingMethodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, "PickingMethodId", DbType.Int32, value, arithOperator, "PickingMethodIds", "PickingMethodIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property ProductColourId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductColourId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when ProductColourId column IN (Values)</summary>
        Public WriteOnly Property ProductColourIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for product colours, following the same pattern as the other id lists.
                SetFilter(TABLE_NAME, "ProductColourId", DbType.Int32, value, arithOperator, "ProductColourIds", "ProductColourIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(value As String)
                ' Product code is a text column, so it uses AnsiString with the default '='
                ' operator unless another is given.
                SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property OrderedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' OrderedWeight is not touched by the split in ListAsDataTable, so filter and
                ' returned value refer to the same number.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "OrderedWeight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "OrderedWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' BrandID, with the capital ID used by the view, is one of four columns whose
                ' spelling differs in case from the property.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when BrandID column IN (Values)</summary>
        Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for brands. Like the other list setters, it has no getter.
                SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductColourCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductColourCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductColourDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductColourDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property PickingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickingMethodCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property PickingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PickingMethodDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PickingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "BrandDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Weight is another decimal column left unchanged by ListAsDataTable.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property OrderedKgs(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' OrderedKgs is the second column that ListAsDataTable rewrites. As with
                ' OrderedQuantity, the condition is tested before the split.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "OrderedKgs", 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, "OrderedKgs", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "FacilityDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any text operator</summary>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "GradeDescription", "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property Exported(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' An unset Exported filter reads back as False, the same as a filter set to False.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "Exported", False)
            End Get
            Set(value As Boolean)
                ' Sent as DbType.Boolean with the given operator, which defaults to '='.
                SetFilter(TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that works with any numeric operator</summary>
        Public Property SupplierModuleId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierModuleId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>Filter property that only returns record when SupplierModuleId column IN (Values)</summary>
        Public WriteOnly Property SupplierModuleIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' List form for supplier modules, which is the last of the plural filters.
                SetFilter(TABLE_NAME, "SupplierModuleId", DbType.Int32, value, arithOperator, "SupplierModuleIds", "SupplierModuleIds")
            End Set
        End Property
        ''' <summary>Filter property that works with any text operator</summary>
        Public Property OrderSupplierModule(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "OrderSupplierModule", "")
            End Get
            Set(value As String)
                ' OrderSupplierModule is a text column, unlike SupplierModuleId, and uses
                ' AnsiString.
                SetFilter(TABLE_NAME, "OrderSupplierModule", DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        ''' <summary>
        ''' Parameterless constructor that adds no conditions of its own; conditions are added only
        ''' through the property setters.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Column spellings as the view's SQL uses them. GetPropertysFieldName returns these values,
    ''' and ToArray lists them in SELECT order.
    ''' </summary>
    Public Class FieldNames

        ''' <summary>
        ''' Capital ID, unlike the property OrderId. The other constants spelled this way are
        ''' DespatchId, ProductId and BrandId.
        ''' </summary>
        Public Const OrderId As String = "OrderID"
        Public Const OrderNumber As String = "OrderNumber"
        Public Const OrderedQuantity As String = "OrderedQuantity"
        Public Const DespatchId As String = "DespatchID"
        Public Const SourceFacilityId As String = "SourceFacilityId"
        Public Const ProductId As String = "ProductID"
        Public Const VarietyId As String = "VarietyId"
        Public Const GradeId As String = "GradeId"
        Public Const ProduceId As String = "ProduceId"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const PackTypeId As String = "PackTypeId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const PickingMethodId As String = "PickingMethodId"
        Public Const ProductColourId As String = "ProductColourId"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const OrderedWeight As String = "OrderedWeight"
        Public Const BrandId As String = "BrandID"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const PickingMethodCode As String = "PickingMethodCode"
        Public Const PickingMethodDescription As String = "PickingMethodDescription"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const Weight As String = "Weight"
        Public Const OrderedKgs As String = "OrderedKgs"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const Exported As String = "Exported"
        Public Const SupplierModuleId As String = "SupplierModuleId"
        Public Const OrderSupplierModule As String = "OrderSupplierModule"

        ''' <summary>
        ''' Same columns in the same order as the SELECT in ListAsDataTable, but unqualified and
        ''' with no where text appended.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT " & _
                        " OrderID, OrderNumber, OrderedQuantity, DespatchID, SourceFacilityId, ProductID, VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId, PickingMethodId, ProductColourId, ProductCode, ProductDescription, OrderedWeight, BrandID, ProductColourCode, ProductColourDescription, ProductSizeCode, ProductSizeDescription, PickingMethodCode, PickingMethodDescription, BrandCode, BrandDescription, ProduceCode, ProduceDescription, PackTypeCode, PackTypeDescription, HandlingUnitCode, HandlingUnitDescription, VarietyCode, VarietyDescription, Weight, OrderedKgs, FacilityCode, FacilityDescription, GradeCode, GradeDescription, Exported, SupplierModuleId, OrderSupplierModule" & _
                        " FROM dbo.vw_OrderReconciliationOrderData"

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Builds a new array on each call, in SELECT order, so index i holds the name of the
        ''' column numbered i by ListAsDataTableColumnIndex. For example, index 35 is OrderedKgs.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {OrderId, OrderNumber, OrderedQuantity, DespatchId, SourceFacilityId, ProductId, VarietyId, GradeId, ProduceId, HandlingUnitId, PackTypeId, ProductSizeId, PickingMethodId, ProductColourId, ProductCode, ProductDescription, OrderedWeight, BrandId, ProductColourCode, ProductColourDescription, ProductSizeCode, ProductSizeDescription, PickingMethodCode, PickingMethodDescription, BrandCode, BrandDescription, ProduceCode, ProduceDescription, PackTypeCode, PackTypeDescription, HandlingUnitCode, HandlingUnitDescription, VarietyCode, VarietyDescription, Weight, OrderedKgs, FacilityCode, FacilityDescription, GradeCode, GradeDescription, Exported, SupplierModuleId, OrderSupplierModule}
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the 43 columns in the SELECT of ListAsDataTable. Adding or
    ''' reordering a column in that SQL shifts every later number, so this enum, ToArray and
    ''' OpenRecordSelect have to change with it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' First member with no explicit values, so it is 0 and each later member is one higher.
        ''' </summary>
        OrderId
        OrderNumber
        ''' <summary>
        ''' Position 2, the quantity column that ListAsDataTable divides across rows.
        ''' </summary>
        OrderedQuantity
        ''' <summary>
        ''' Position 3, the despatch key used for the innermost grouping.
        ''' </summary>
        DespatchId
        SourceFacilityId
        ''' <summary>
        ''' Position 5, the product key used for the outermost grouping.
        ''' </summary>
        ProductId
        VarietyId
        GradeId
        ProduceId
        HandlingUnitId
        PackTypeId
        ProductSizeId
        PickingMethodId
        ProductColourId
        ProductCode
        ProductDescription
        OrderedWeight
        BrandId
        ProductColourCode
        ProductColourDescription
        ProductSizeCode
        ProductSizeDescription
        PickingMethodCode
        PickingMethodDescription
        BrandCode
        BrandDescription
        ProduceCode
        ProduceDescription
        PackTypeCode
        PackTypeDescription
        HandlingUnitCode
        HandlingUnitDescription
        VarietyCode
        VarietyDescription
        Weight
        ''' <summary>
        ''' Position 35, the other column that ListAsDataTable rewrites.
        ''' </summary>
        OrderedKgs
        FacilityCode
        FacilityDescription
        GradeCode
        GradeDescription
        Exported
        SupplierModuleId
        ''' <summary>
        ''' Position 42, the last column, making 43 in all, as in the SELECT list.
        ''' </summary>
        OrderSupplierModule
    End Enum

End Class
