' Reads rows of the dbo.vw_ProductionPlanOrderLineSelect view into a DataTable and supplies the
' naming and filtering helpers that go with it. A caller fills a FilterArguments object through
' its typed properties, each of which records a filter against the view's column spelling.
' ListAsDataTable turns those arguments into a WHERE string, builds a command from the fixed
' SELECT and runs it with the instance's system arguments and transaction. GetPropertysFieldName
' and FieldNames map property names to column spellings, which differ in case for several ID
' columns, and ListAsDataTableColumnIndex gives each column's position in the result. The column
' list, its order and its spellings are repeated in the SELECT, FieldNames, OpenRecordSelect,
' ToArray and the enum, so a change to one must be made in all of them.
Imports Torvovia.Core.Arguments
Imports Torvovia.Interfaces
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports System.Reflection
Imports System.Data.Common

<DataContract()> _
Partial Public Class vw_ProductionPlanOrderLineSelect

''' <summary>
''' View name passed as the first argument of every SetFilter, GetFilterValue and SetDateRange call
''' in FilterArguments. The TableName property returns the same text from its own literal, so a
''' rename must touch both.
''' </summary>
Public Const TABLE_NAME As String = "vw_ProductionPlanOrderLineSelect"

''' <summary>
''' These two fields are handed unchanged to both CreateCommand and ExecuteDataTable in
''' ListAsDataTable, so building and running the command use the same arguments and the same
''' transaction object.
''' </summary>
Private mSysArgs As ISystemArguments
Private mdbTransaction As DbTransaction

''' <summary>
''' Translates a property name into the column name the view uses, by exact, case-sensitive match on
''' the member's Name. Most names pass through as they are, but several ID properties change case:
''' CustomerId becomes CustomerID, OrderLineId becomes OrderLineID, BrandId becomes BrandID.
''' ProductId, ProduceId and the other ID properties keep their lower-case "Id". The returned
''' spellings agree with the FieldNames constants.
''' </summary>
Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Select Case m.Name
        Case "Selected"
            Return "Selected"
        Case "CustomerId"
            Return "CustomerID"
        Case "CustomerDescription"
            Return "CustomerDescription"
        Case "OrderId"
            Return "OrderID"
        Case "OrderNumber"
            Return "OrderNumber"
        Case "OrderDate"
            Return "OrderDate"
        Case "RequiredDate"
            Return "RequiredDate"
        Case "OrderLineId"
            Return "OrderLineID"
        Case "LineNumber"
            Return "LineNumber"
        Case "ProductId"
            Return "ProductId"
        Case "Product"
            Return "Product"
        Case "ProduceId"
            Return "ProduceId"
        Case "ProduceCode"
            Return "ProduceCode"
        Case "VarietyId"
            Return "VarietyId"
        Case "VarietyCode"
            Return "VarietyCode"
        Case "GradeId"
            Return "GradeId"
        Case "GradeCode"
            Return "GradeCode"
        Case "ProductSizeId"
            Return "ProductSizeId"
        Case "ProductSizeCode"
            Return "ProductSizeCode"
        Case "HandlingUnitId"
            Return "HandlingUnitId"
        Case "HandlingUnitCode"
            Return "HandlingUnitCode"
        Case "BrandId"
            Return "BrandID"
        Case "BrandCode"
            Return "BrandCode"
        Case "OrderUnitTypeId"
            Return "OrderUnitTypeID"
        Case "OrderUnitTypeCode"
            Return "OrderUnitTypeCode"
        Case "OrderedQuantity"
            Return "OrderedQuantity"
        Case "TotalRequested"
            Return "TotalRequested"
        Case "QtyToRequest"
            Return "QtyToRequest"
        Case "OrderStatusId"
            Return "OrderStatusID"
        Case "OrderStatusDescription"
            Return "OrderStatusDescription"
        ' Anything not listed ends up here. That includes TableName and every plural list setter
        ' such as CustomerIds or GradeIds, so a member named "CustomerIds" raises
        ' NotSupportedException even though FilterArguments accepts it.
        Case Else
            Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Select
End Function

''' <summary>
''' Returns the class's simple name without its namespace, "vw_ProductionPlanOrderLineSelect". That
''' equals TABLE_NAME only while the class keeps its current name.
''' </summary>
Public Overrides Function ToString() As String
    Return Me.GetType.Name
End Function

Public ReadOnly Property TableName As String
    Get
        Return "vw_ProductionPlanOrderLineSelect"
    End Get
End Property

Public Function ListAsDataTable(filterArgs As IFilterArguments) As System.Data.DataTable

    Dim SqlCode As String
    Dim Columns = ""
    Dim FromStr = ""
    ' The 30 columns are listed in the same order as ListAsDataTableColumnIndex, so enum values
    ' can index the returned table's columns. Every column is qualified with the dbo view name,
    ' unlike OpenRecordSelect.
    SqlCode = "SELECT  dbo.vw_ProductionPlanOrderLineSelect.Selected, dbo.vw_ProductionPlanOrderLineSelect.CustomerID, dbo.vw_ProductionPlanOrderLineSelect.CustomerDescription, dbo.vw_ProductionPlanOrderLineSelect.OrderID, dbo.vw_ProductionPlanOrderLineSelect.OrderNumber, dbo.vw_ProductionPlanOrderLineSelect.OrderDate, dbo.vw_ProductionPlanOrderLineSelect.RequiredDate, dbo.vw_ProductionPlanOrderLineSelect.OrderLineID, dbo.vw_ProductionPlanOrderLineSelect.LineNumber, dbo.vw_ProductionPlanOrderLineSelect.ProductId, dbo.vw_ProductionPlanOrderLineSelect.Product, dbo.vw_ProductionPlanOrderLineSelect.ProduceId, dbo.vw_ProductionPlanOrderLineSelect.ProduceCode, dbo.vw_ProductionPlanOrderLineSelect.VarietyId, dbo.vw_ProductionPlanOrderLineSelect.VarietyCode, dbo.vw_ProductionPlanOrderLineSelect.GradeId, dbo.vw_ProductionPlanOrderLineSelect.GradeCode, dbo.vw_ProductionPlanOrderLineSelect.ProductSizeId, dbo.vw_ProductionPlanOrderLineSelect.ProductSizeCode, dbo.vw_ProductionPlanOrderLineSelect.HandlingUnitId, dbo.vw_ProductionPlanOrderLineSelect.HandlingUnitCode, dbo.vw_ProductionPlanOrderLineSelect.BrandID, dbo.vw_ProductionPlanOrderLineSelect.BrandCode, dbo.vw_ProductionPlanOrderLineSelect.OrderUnitTypeID, dbo.vw_ProductionPlanOrderLineSelect.OrderUnitTypeCode, dbo.vw_ProductionPlanOrderLineSelect.OrderedQuantity, dbo.vw_ProductionPlanOrderLineSelect.TotalRequested, dbo.vw_ProductionPlanOrderLineSelect.QtyToRequest, dbo.vw_ProductionPlanOrderLineSelect.OrderStatusID, dbo.vw_ProductionPlanOrderLineSelect.OrderStatusDescription FROM dbo.vw_ProductionPlanOrderLineSelect" '###SqlMain###
    ' The WHERE text is built before the Try block. An exception raised while building it reaches
    ' the caller with its original type rather than being rewrapped below.
    Dim whereStr = CreateWhereFromArrayList(filterArgs)
    Try
        ' Columns and FromStr are passed as empty strings, so the command rests on SqlCode,
        ' whereStr and the filter arguments. The Using block disposes the command once
        ' ExecuteDataTable has returned its DataTable.
        Using Cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SqlCode, whereStr, Columns, FromStr)
            Return ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)
        End Using

    Catch Ex As Exception
        Throw New System.Exception(Ex.Message)
    End Try
End Function

''' <summary>
''' Typed filter builder for the view. Each property's setter records a condition through SetFilter
''' against TABLE_NAME, using the view's column spelling and a DbType. Each getter reads the
''' condition back through GetFilterValue, passing a type-suited third argument. Properties take an
''' optional operator, defaulting to "=", as a property parameter. For example,
''' filter.OrderedQuantity("&gt;=") = 10D passes "&gt;=" and 10 to SetFilter for the OrderedQuantity
''' column.
''' </summary>
<System.Reflection.DefaultMember("Selected")> _
Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' Sets a list filter for a whole object family named by objectName. When codes is non-empty,
    ''' the codes are joined into a text such as "Grade = (3, 7)" for objectName "Grade" and codes
    ''' {3, 7}. The values list is then filtered on objectName plus "Id" with DbType.Int32 and no
    ''' operator argument.
    ''' </summary>
    Public Sub SetObjectIds(objectName As String, values As List(Of Object), codes As List(Of Object))
        Dim codeRanges As String
        If codes IsNot Nothing Then
            codeRanges = String.Join(", ", codes)
            ' An empty codes list joins to an empty string. The length check then leaves
            ' codeRanges empty instead of producing "Grade = ()", matching the Nothing branch.
            If Len(codeRanges) > 0 Then
                codeRanges = objectName + " = (" + codeRanges + ")"
            End If
        Else
            codeRanges = String.Empty
        End If
        ' The suffix is appended literally as "Id". "Grade" yields "GradeId" and "Produce" yields
        ' "ProduceId", matching those columns. For "Customer" it yields "CustomerId", while the
        ' CustomerId property files its filter under "CustomerID".
        Dim filterPropertyName As String = objectName & "Id"
        ' The operator argument is skipped. filterPropertyName is passed both as the field and as
        ' the last argument, as the plural setters do with their own names.
        Me.SetFilter(TABLE_NAME, filterPropertyName, DbType.Int32, values, , codeRanges, filterPropertyName)
    End Sub

    ''' <summary>
    ''' Selected is the only property carrying a DisplayName and a RadPropertyKey attribute. The key
    ''' repeats the view name and column, so those must stay in step with TABLE_NAME if the view is
    ''' renamed.
    ''' </summary>
    <System.ComponentModel.DisplayName("False")> _
    <RadPropertyKey("vw_ProductionPlanOrderLineSelect", "Selected")> _
    Public Property Selected(Optional ByVal arithOperator As String = "=") As Boolean
        Get
            ' Boolean filter read back with False as the third argument.
            Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Selected", False)
        End Get
        Set(ByVal value As Boolean)
            Me.SetFilter(TABLE_NAME, "Selected", DbType.Boolean, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Single-value ID filter written under the upper-case "CustomerID" column spelling. Called as
    ''' filter.CustomerId = 12 for equality or filter.CustomerId("&lt;&gt;") = 12 for another
    ''' operator.
    ''' </summary>
    Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "CustomerID", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Write-only list form of CustomerId. It targets the same CustomerID column with DbType.Int32
    ''' and passes the plural name twice as extra arguments, so values such as {4, 9} are recorded
    ''' under "CustomerIds".
    ''' </summary>
    Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "CustomerID", DbType.Int32, value, arithOperator, "CustomerIds", "CustomerIds")
        End Set
    End Property

    ''' <summary>
    ''' Text filter on the customer's description. The getter passes an empty string as its third
    ''' argument.
    ''' </summary>
    Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "CustomerDescription", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "CustomerDescription", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderID", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' List filter on the OrderID column. It follows the same pattern as CustomerIds, with
    ''' "OrderIds" passed twice.
    ''' </summary>
    Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "OrderID", DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
        End Set
    End Property

    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "OrderNumber", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "OrderNumber", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Date filters are sent as DbType.DateTime. The getter's Nothing converts to Date.MinValue in
    ''' VB, because Date is a value type.
    ''' </summary>
    Public Property OrderDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(Of Date)(TABLE_NAME, "OrderDate", Nothing)
        End Get
        Set(ByVal value As Date)
            Me.SetFilter(TABLE_NAME, "OrderDate", DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Range filter on OrderDate. It passes both bounds to SetDateRange instead of setting two
    ''' operator-based filters.
    ''' </summary>
    Public Sub OrderDateRangeSet(fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, "OrderDate", fromDate, toDate)
    End Sub

    Public Property RequiredDate(Optional ByVal arithOperator As String = "=") As Date
        Get
            Return Me.GetFilterValue(Of Date)(TABLE_NAME, "RequiredDate", Nothing)
        End Get
        Set(ByVal value As Date)
            Me.SetFilter(TABLE_NAME, "RequiredDate", DbType.DateTime, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Same range helper as OrderDateRangeSet, applied to the RequiredDate column.
    ''' </summary>
    Public Sub RequiredDateRangeSet(fromDate As Date, toDate As Date)
        SetDateRange(TABLE_NAME, "RequiredDate", fromDate, toDate)
    End Sub

    Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' List filter on OrderLineID. The single and list setters share that column spelling, so both
    ''' filters address the same column.
    ''' </summary>
    Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
        End Set
    End Property

    ''' <summary>
    ''' LineNumber is filtered as text with DbType.String, not as a number. A value such as "10" is
    ''' compared in its string form.
    ''' </summary>
    Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "LineNumber", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "LineNumber", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' ProductId keeps the lower-case "Id" in its column spelling, unlike CustomerID or OrderID.
    ''' </summary>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
        End Set
    End Property

    Public Property Product(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "Product", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "Product", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' ProduceId, VarietyId, GradeId, ProductSizeId and HandlingUnitId also keep lower-case "Id".
    ''' They are the names SetObjectIds produces for objectName values such as "Produce" or "Grade".
    ''' </summary>
    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
        End Set
    End Property

    Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "ProduceCode", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
        End Set
    End Property

    Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "VarietyCode", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
        End Set
    End Property

    Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "GradeCode", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "GradeCode", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
        End Set
    End Property

    Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "ProductSizeCode", DbType.String, value, arithOperator)
        End Set
    End Property

    Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
        End Set
    End Property

    Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' BrandId maps to the upper-case "BrandID" column in both the single setter and the BrandIds
    ''' list setter.
    ''' </summary>
    Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BrandID", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "BrandID", DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
        End Set
    End Property

    Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "BrandCode", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "BrandCode", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' OrderUnitTypeId likewise uses "OrderUnitTypeID" for both its single and list forms.
    ''' </summary>
    Public Property OrderUnitTypeId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderUnitTypeID", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property OrderUnitTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "OrderUnitTypeID", DbType.Int32, value, arithOperator, "OrderUnitTypeIds", "OrderUnitTypeIds")
        End Set
    End Property

    Public Property OrderUnitTypeCode(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "OrderUnitTypeCode", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "OrderUnitTypeCode", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' The only Decimal filter, sent as DbType.Decimal. The getter's 0 converts to 0D.
    ''' </summary>
    Public Property OrderedQuantity(Optional ByVal arithOperator As String = "=") As Decimal
        Get
            Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, "OrderedQuantity", 0)
        End Get
        Set(ByVal value As Decimal)
            Me.SetFilter(TABLE_NAME, "OrderedQuantity", DbType.Decimal, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' TotalRequested and QtyToRequest are filtered as Int32, while OrderedQuantity uses Decimal. A
    ''' fractional value cannot be set here.
    ''' </summary>
    Public Property TotalRequested(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "TotalRequested", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "TotalRequested", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public Property QtyToRequest(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "QtyToRequest", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "QtyToRequest", DbType.Int32, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Status ID filter on "OrderStatusID". The OrderStatusIds setter below provides its list form.
    ''' </summary>
    Public Property OrderStatusId(Optional ByVal arithOperator As String = "=") As Integer
        Get
            Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "OrderStatusID", 0)
        End Get
        Set(ByVal value As Integer)
            Me.SetFilter(TABLE_NAME, "OrderStatusID", DbType.Int32, value, arithOperator)
        End Set
    End Property

    Public WriteOnly Property OrderStatusIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
        Set(ByVal value As List(Of Integer))
            Me.SetFilter(TABLE_NAME, "OrderStatusID", DbType.Int32, value, arithOperator, "OrderStatusIds", "OrderStatusIds")
        End Set
    End Property

    ''' <summary>
    ''' Status description text filter. It is the last column in the SELECT and in every other
    ''' column list.
    ''' </summary>
    Public Property OrderStatusDescription(Optional ByVal arithOperator As String = "=") As String
        Get
            Return Me.GetFilterValue(Of String)(TABLE_NAME, "OrderStatusDescription", "")
        End Get
        Set(ByVal value As String)
            Me.SetFilter(TABLE_NAME, "OrderStatusDescription", DbType.String, value, arithOperator)
        End Set
    End Property

    ''' <summary>
    ''' Parameterless constructor with no body. A new instance holds only what the base type sets up
    ''' until properties are assigned.
    ''' </summary>
    Public Sub New()

    End Sub

End Class

''' <summary>
''' Column spellings as constants, one per view column, in SELECT order. Their values equal the
''' strings GetPropertysFieldName returns, such as "CustomerID" for CustomerId.
''' </summary>
Public Class FieldNames

    Public Const Selected As String = "Selected"
    Public Const CustomerId As String = "CustomerID"
    Public Const CustomerDescription As String = "CustomerDescription"
    Public Const OrderId As String = "OrderID"
    Public Const OrderNumber As String = "OrderNumber"
    Public Const OrderDate As String = "OrderDate"
    Public Const RequiredDate As String = "RequiredDate"
    Public Const OrderLineId As String = "OrderLineID"
    Public Const LineNumber As String = "LineNumber"
    Public Const ProductId As String = "ProductId"
    Public Const Product As String = "Product"
    Public Const ProduceId As String = "ProduceId"
    Public Const ProduceCode As String = "ProduceCode"
    Public Const VarietyId As String = "VarietyId"
    Public Const VarietyCode As String = "VarietyCode"
    Public Const GradeId As String = "GradeId"
    Public Const GradeCode As String = "GradeCode"
    Public Const ProductSizeId As String = "ProductSizeId"
    Public Const ProductSizeCode As String = "ProductSizeCode"
    Public Const HandlingUnitId As String = "HandlingUnitId"
    Public Const HandlingUnitCode As String = "HandlingUnitCode"
    Public Const BrandId As String = "BrandID"
    Public Const BrandCode As String = "BrandCode"
    Public Const OrderUnitTypeId As String = "OrderUnitTypeID"
    Public Const OrderUnitTypeCode As String = "OrderUnitTypeCode"
    Public Const OrderedQuantity As String = "OrderedQuantity"
    Public Const TotalRequested As String = "TotalRequested"
    Public Const QtyToRequest As String = "QtyToRequest"
    Public Const OrderStatusId As String = "OrderStatusID"
    Public Const OrderStatusDescription As String = "OrderStatusDescription"
    ''' <summary>
    ''' Same 30 columns and order as the SELECT in ListAsDataTable, but without the dbo view prefix
    ''' on each column. Both strings must be edited together when a column is added or removed.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  Selected, CustomerID, CustomerDescription, OrderID, OrderNumber, OrderDate, RequiredDate, OrderLineID, LineNumber, ProductId, Product, ProduceId, ProduceCode, VarietyId, VarietyCode, GradeId, GradeCode, ProductSizeId, ProductSizeCode, HandlingUnitId, HandlingUnitCode, BrandID, BrandCode, OrderUnitTypeID, OrderUnitTypeCode, OrderedQuantity, TotalRequested, QtyToRequest, OrderStatusID, OrderStatusDescription FROM dbo.vw_ProductionPlanOrderLineSelect"

    ''' <summary>
    ''' Returns the 30 column spellings in SELECT order, so position i in the array matches enum
    ''' value i. For example, index 21 is "BrandID".
    ''' </summary>
    Public Shared Function ToArray() As String()
        Return {Selected, CustomerId, CustomerDescription, OrderId, OrderNumber, OrderDate, RequiredDate, OrderLineId, LineNumber, ProductId, FieldNames.Product, ProduceId, ProduceCode, VarietyId, VarietyCode, GradeId, GradeCode, ProductSizeId, ProductSizeCode, HandlingUnitId, HandlingUnitCode, BrandId, BrandCode, OrderUnitTypeId, OrderUnitTypeCode, OrderedQuantity, TotalRequested, QtyToRequest, OrderStatusId, OrderStatusDescription}
    End Function

End Class

''' <summary>
''' Zero-based column positions in the table ListAsDataTable returns: Selected is 0, ProductId is 9
''' and OrderStatusDescription is 29. The members must stay in the SELECT's order, or indexes will
''' point at the wrong column.
''' </summary>
Public Enum ListAsDataTableColumnIndex
    Selected
    CustomerId
    CustomerDescription
    OrderId
    OrderNumber
    OrderDate
    RequiredDate
    OrderLineId
    LineNumber
    ProductId
    Product
    ProduceId
    ProduceCode
    VarietyId
    VarietyCode
    GradeId
    GradeCode
    ProductSizeId
    ProductSizeCode
    HandlingUnitId
    HandlingUnitCode
    BrandId
    BrandCode
    OrderUnitTypeId
    OrderUnitTypeCode
    ''' <summary>
    ''' OrderedQuantity has the value 25, the 26th column in the SELECT.
    ''' </summary>
    OrderedQuantity
    TotalRequested
    QtyToRequest
    ''' <summary>
    ''' OrderStatusId is 28, so it reads the OrderStatusID column, the second to last one selected.
    ''' </summary>
    OrderStatusId
    OrderStatusDescription
End Enum

End Class
