' Reads supplier product pricing rows from a database view and adds rows from a second business
' object, vw_SupplierProductPricingAll. ListAsDataTable first queries the view with the caller's
' FilterArguments. It then drops the pricing period filter, adds the keys it found as a CustomKeys
' filter, appends "All" to every filter's table name, and runs the second query with those same
' arguments. The two results are merged, every row is stamped with the requested pricing period,
' and the Finally block restores the caller's filter parameters and table names. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName all describe the same fifteen columns in
' the same order.
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Business class for table/view vw_SupplierProductPricing
''' </summary>
<Runtime.Serialization.DataContract()> _
Public Class vw_SupplierProductPricing

#Region " Constants "

    ''' <summary>
    ''' Every filter property in FilterArguments tags its parameter with this name, and
    ''' ListAsDataTable later rewrites that tag by appending "All" before the second query.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_SupplierProductPricing"

#End Region

#Region "CRUD Methods"


    ''' <summary>
    ''' Get the fields saved against an object property
    ''' </summary>
    ''' <param name="m">The <see cref="System.Reflection.MemberInfo">MemberInfo</see> of the property.</param>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Each supported property name maps to a column of the same spelling; for example
        ' "UnitPrice" returns "UnitPrice". Any other member, such as TableName, reaches Case Else
        ' and throws NotSupportedException.
        Select Case m.Name
            Case "Supplier"
                Return "Supplier"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "Product"
                Return "Product"
            Case "ProductId"
                Return "ProductId"
            Case "SupplierId"
                Return "SupplierId"
            Case "VarietyId"
                Return "VarietyId"
            Case "ProduceId"
                Return "ProduceId"
            Case "ProductSizeId"
                Return "ProductSizeId"
            Case "GradeId"
                Return "GradeId"
            Case "UnitPrice"
                Return "UnitPrice"
            Case "CustomKey"
                Return "CustomKey"
            Case "Weight"
                Return "Weight"
            Case "HandlingUnitId"
                Return "HandlingUnitId"
            Case "PricingPeriodId"
                Return "PricingPeriodId"
            Case "SupplierProductPricingId"
                Return "SupplierProductPricingId"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function


    ''' <summary>
    ''' Returns the runtime type name, which is "vw_SupplierProductPricing" unless the instance is
    ''' of a derived type.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function


    ''' <summary>
    ''' Instance access to the same constant the filter properties use.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Typed filter builder for this view. Each setter hands the value and the optional
    ''' arithOperator (default "=") to SetFilter under TABLE_NAME. Each getter passes a fallback of
    ''' "" or 0 to GetFilterValue and ignores arithOperator.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Write-only list filter on the CustomKey column. ListAsDataTable fills it with the keys
        ''' returned by its first query. Like the other list setters, it passes two extra name
        ''' arguments that differ from the column name.
        ''' </summary>
        Public WriteOnly Property CustomKeys(Optional ByVal arithOperator As String = "=") As List(Of String)
            Set(ByVal value As List(Of String))
                SetFilter(TABLE_NAME, "CustomKey", DbType.String, value, arithOperator, "CustomKeys", "CustomKeys")
            End Set
        End Property

#Region "Filter Properties"

        Public Property Supplier(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The fallback here is "", so an unset Supplier filter and an empty one cannot be
                ' told apart through this getter.
                Return GetFilterValue(Of String)(TABLE_NAME, "Supplier", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Supplier", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Integer filters pass 0 as the fallback, so a getter cannot distinguish an unset filter
        ''' from one set to 0.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List counterpart of ProductId. It targets the same ProductId column but passes
        ''' "ProductIds" as its extra names, so it is recorded apart from the single-value filter.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "VarietyId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "VarietyId", DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductSizeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductSizeId", DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "GradeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "GradeId", DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' Decimal filters use DbType.Decimal and pass 0 as the getter fallback.
        ''' </summary>
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "UnitPrice", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "UnitPrice", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CustomKey(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "CustomKey", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "CustomKey", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "Weight", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' ListAsDataTable looks up the parameter on this column. Its value is stamped onto every
        ''' returned row, so a call without this filter fails.
        ''' </summary>
        Public Property PricingPeriodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PricingPeriodId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PricingPeriodId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PricingPeriodIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PricingPeriodId", DbType.Int32, value, arithOperator, "PricingPeriodIds", "PricingPeriodIds")
            End Set
        End Property


        Public Property SupplierProductPricingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SupplierProductPricingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "SupplierProductPricingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierProductPricingIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "SupplierProductPricingId", DbType.Int32, value, arithOperator, "SupplierProductPricingIds", "SupplierProductPricingIds")
            End Set
        End Property

#End Region

    End Class


#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Field names of the View vw_SupplierProductPricing
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' The constants match the column names in the SELECT statements and the cases in
        ''' GetPropertysFieldName. ListAsDataTable compares the PricingPeriodId constant against
        ''' FieldName to find the pricing period filter.
        ''' </summary>
        Public Const Supplier As String = "Supplier"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const Product As String = "Product"
        Public Const ProductId As String = "ProductId"
        Public Const SupplierId As String = "SupplierId"
        Public Const VarietyId As String = "VarietyId"
        Public Const ProduceId As String = "ProduceId"
        Public Const ProductSizeId As String = "ProductSizeId"
        Public Const GradeId As String = "GradeId"
        Public Const UnitPrice As String = "UnitPrice"
        Public Const CustomKey As String = "CustomKey"
        Public Const Weight As String = "Weight"
        Public Const HandlingUnitId As String = "HandlingUnitId"
        Public Const PricingPeriodId As String = "PricingPeriodId"
        Public Const SupplierProductPricingId As String = "SupplierProductPricingId"

        ''' <summary>
        ''' Returns the fifteen names in the same order as ListAsDataTableColumnIndex, so index n
        ''' here names column n of the query.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {vw_SupplierProductPricing.FieldNames.Supplier, _
                    vw_SupplierProductPricing.FieldNames.SupplierCode, _
                    vw_SupplierProductPricing.FieldNames.Product, _
                    vw_SupplierProductPricing.FieldNames.ProductId, _
                    vw_SupplierProductPricing.FieldNames.SupplierId, _
                    vw_SupplierProductPricing.FieldNames.VarietyId, _
                    vw_SupplierProductPricing.FieldNames.ProduceId, _
                    vw_SupplierProductPricing.FieldNames.ProductSizeId, _
                    vw_SupplierProductPricing.FieldNames.GradeId, _
                    vw_SupplierProductPricing.FieldNames.UnitPrice, _
                    vw_SupplierProductPricing.FieldNames.CustomKey, _
                    vw_SupplierProductPricing.FieldNames.Weight, _
                    vw_SupplierProductPricing.FieldNames.HandlingUnitId, _
                    vw_SupplierProductPricing.FieldNames.PricingPeriodId, _
                    vw_SupplierProductPricing.FieldNames.SupplierProductPricingId}
        End Function

        ''' <summary>
        ''' Selects the same fifteen columns without a WHERE clause, using unqualified column names.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Supplier, SupplierCode, Product, ProductId, SupplierId, VarietyId, ProduceId, ProductSizeId, GradeId, UnitPrice, CustomKey, Weight, HandlingUnitId, PricingPeriodId, SupplierProductPricingId FROM dbo.vw_SupplierProductPricing"
    End Class


    ''' <summary>
    ''' Column positions in the table ListAsDataTable returns. For example, UnitPrice = 9 is the
    ''' tenth column of the SELECT. Merge can append columns from the second query that dt lacks,
    ''' but they come after these fifteen.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        Supplier = 0
        SupplierCode = 1
        Product = 2
        ProductId = 3
        SupplierId = 4
        VarietyId = 5
        ProduceId = 6
        ProductSizeId = 7
        GradeId = 8
        UnitPrice = 9
        CustomKey = 10
        Weight = 11
        HandlingUnitId = 12
        PricingPeriodId = 13
        SupplierProductPricingId = 14
    End Enum

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Takes arguments that must be of the nested FilterArguments type and must include a
    ''' PricingPeriodId filter. It returns rows from this view for that period, merged with rows
    ''' from the second query, with every row's PricingPeriodId set to the requested value.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Dim groupBy As String = String.Empty
        Dim orderBy As String = String.Empty
        Dim dt As DataTable
        Dim sqlSelect As String = "SELECT  dbo.vw_SupplierProductPricing.Supplier, dbo.vw_SupplierProductPricing.SupplierCode, dbo.vw_SupplierProductPricing.Product, dbo.vw_SupplierProductPricing.ProductId, dbo.vw_SupplierProductPricing.SupplierId, dbo.vw_SupplierProductPricing.VarietyId, dbo.vw_SupplierProductPricing.ProduceId, dbo.vw_SupplierProductPricing.ProductSizeId, dbo.vw_SupplierProductPricing.GradeId, dbo.vw_SupplierProductPricing.UnitPrice, dbo.vw_SupplierProductPricing.CustomKey, dbo.vw_SupplierProductPricing.Weight, dbo.vw_SupplierProductPricing.HandlingUnitId, dbo.vw_SupplierProductPricing.PricingPeriodId, dbo.vw_SupplierProductPricing.SupplierProductPricingId FROM dbo.vw_SupplierProductPricing"
        ' The WHERE clause is built while the pricing period filter is still present, so the first
        ' query is limited to the requested period.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim pricingPeriodFilterParam As IFilterParameter
        ' The parameter list and the table names are copied before anything changes, so the
        ' Finally block can rebuild the caller's list in its original order and undo the "All"
        ' renaming by index.
        Dim originalParams As List(Of IFilterParameter) = filterArgs.FilterParameters.ToList()
        Dim originalTableNames As List(Of String) = originalParams.Select(Function(p) p.TableName).ToList()

        Try

            ' The command runs on this object's transaction and is disposed once the table has
            ' been read.
            Using command = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, groupBy, orderBy)

                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)

            End Using

            'ensure that all custom keys are in filterargs before getting the backup...
            pricingPeriodFilterParam = filterArgs.FilterParameters.Where(Function(x) x.FieldName = vw_SupplierProductPricing.FieldNames.PricingPeriodId).First()

            ' The pricing period filter is taken out so that the backup query covers every
            ' period. The parameter is kept so its value can be stamped on the rows at the
            ' end. If filterArgs has no PricingPeriodId parameter, First throws and the whole
            ' call fails. This removal changes the caller's own filterArgs object until the
            ' call ends, when the original parameters are put back.
            filterArgs.FilterParameters.Remove(pricingPeriodFilterParam)

            ' CustomKeys is set only when the first query found rows; with none, the second query
            ' runs with the remaining filters and no key filter. The CType throws
            ' InvalidCastException if filterArgs is not this class's FilterArguments.
            If dt.Rows.Count > 0 Then

                ' For example, two rows with CustomKey "K1" and "K2" give the list {"K1", "K2"},
                ' with the default "=" operator. A Null CustomKey goes through NzStr before it
                ' enters the list.
                CType(filterArgs, FilterArguments).CustomKeys = _
                    (From k In dt _
                     Select k.NzStr("CustomKey")).ToList

            End If


            ' This must run after CustomKeys is set, so the new key filter is redirected too.
            ' For example, "vw_SupplierProductPricing" becomes "vw_SupplierProductPricingAll".
            ' The original table names are put back on the caller's filterArgs when the call ends.
            For Each fp As IFilterParameter In filterArgs.FilterParameters
                ' The loop changes only the TableName property of each existing parameter object.
                ' Those objects are shared with originalParams, which is why the Finally block
                ' resets each one's name.
                fp.TableName = fp.TableName & "All"
            Next

            ' The second object gets Nothing as its transaction, so it does not share
            ' mdbTransaction with the first query. It receives the modified filterArgs: no period
            ' filter, renamed tables, and the CustomKeys filter when one was set.
            Dim backupData As DataTable = New BusinessObjects.vw_SupplierProductPricingAll(mSysArgs, Nothing).ListAsDataTable(filterArgs)

            ' DataTable.Merge combines rows by primary key when dt has one and otherwise appends
            ' backupData's rows. Columns missing from dt are added by default.
            dt.Merge(backupData)

            ' This runs after the merge, so rows from both queries end up with the value of the
            ' removed PricingPeriodId filter in their PricingPeriodId column.
            For Each row As DataRow In dt.Rows
                row("PricingPeriodId") = pricingPeriodFilterParam.FieldValue
            Next


            Return dt

        Catch ex As System.Exception
            ' Only the message is carried over, so callers always see a plain System.Exception
            ' here, whatever the original exception type.
            Throw New System.Exception(ex.Message)
        Finally
            ' Clearing discards the CustomKeys parameter added during the call. The loop then
            ' re-adds the original parameters, including the pricing period filter, with their
            ' saved table names. This runs on success and on failure alike.
            filterArgs.FilterParameters.Clear()
            For i As Integer = 0 To originalParams.Count - 1
                originalParams(i).TableName = originalTableNames(i)
                filterArgs.FilterParameters.Add(originalParams(i))
            Next
        End Try

    End Function

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Both values are kept for the first query in ListAsDataTable. The second query is built with
    ''' mSysArgs and no transaction.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "Private Fields "

    ''' <summary>
    ''' Passed to every data call this class makes and to the vw_SupplierProductPricingAll instance.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' May be Nothing. It is used only for the first query in ListAsDataTable.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

#End Region

End Class
