' Describes the vw_CustomerProductPricing view and reads it into a DataTable, using a typed filter
' builder, field-name constants and a column index enum. ListAsDataTable first queries this view
' with all of the caller's filters. It then drops the pricing-period filter and queries
' vw_CustomerProductPricingAll with the remaining filters. If the first query returned rows, that
' second query is limited to their CustomKey values. Both results are merged, and the removed
' period value is written onto every row. FilterArguments turns property assignments into filter
' parameters keyed by the FieldNames constants, which match the SELECT column names, the ToArray
' order and the enum positions.
Imports System.Reflection
Imports Torvovia.Core

<System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_CustomerProductPricing

    ''' <summary>
    ''' Passed to every Torvovia data call in ListAsDataTable, and also handed on to the All view
    ''' object.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Optional transaction set by the constructor; only the first query in ListAsDataTable uses
    ''' it, while the All view object is built with Nothing in its place.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Maps a property's member name to the view column used in filter expressions by matching on
    ''' m.Name, so renaming a property without adding a case here makes filtering on it throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        Select Case m.Name
            Case "Changed"
                Return "Changed"

            Case "Currency"
                Return "Currency"

            Case "Customer"
                Return "Customer"

            Case "CustomerCode"
                Return "CustomerCode"

            Case "Product"
                Return "Product"

            Case "CurrencyId"
                Return "CurrencyId"

            Case "ProductId"
                Return "ProductId"

            ' Returns the upper-case "ID" spelling, the column name used in the SELECT text and in
            ' FieldNames.CustomerId, so a member named "CustomerId" resolves to "CustomerID".
            Case "CustomerId"
                Return "CustomerID"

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

            ' Like CustomerId, returns the "ID" spelling of the column rather than the member
            ' name.
            Case "CustomerGroupId"
                Return "CustomerGroupID"

            Case "HandlingUnitId"
                Return "HandlingUnitId"

            Case "CustomerPricingPeriodId"
                Return "CustomerPricingPeriodId"

            Case "CustomerProductPricingId"
                Return "CustomerProductPricingId"

            ' Any member without a case, including TableName, is rejected here instead of being
            ' passed through as a column name.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

#Region "Class Property Declarations"

    ''' <summary>
    ''' Returns only the type name, "vw_CustomerProductPricing", so all instances print the same
    ''' whatever filters or transaction they hold.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function


    ''' <summary>
    ''' Exposes the TABLE_NAME constant through an instance, matching the view name in the FROM
    ''' clause.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

#End Region


#Region "Class Method Declarations"

    ''' <summary>
    ''' Overrides the default list as datatable
    ''' </summary>
    ''' <param name="filterArgs">The list of filter arguements used to select specific records</param>
    ''' <returns>Datatable</returns>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

        ' Both are passed to CreateCommand empty, so the first query gets no previous WHERE text
        ' and no JOIN.
        Dim prevWhere As String = String.Empty
        Dim join As String = String.Empty

        ' Column order here matches FieldNames.ToArray and ListAsDataTableColumnIndex, for example
        ' CustomKey is the fourteenth column and has index 13.
        Dim selectStr As String = "SELECT  dbo.vw_CustomerProductPricing.Changed, dbo.vw_CustomerProductPricing.Currency, dbo.vw_CustomerProductPricing.Customer, dbo.vw_CustomerProductPricing.CustomerCode, dbo.vw_CustomerProductPricing.Product, dbo.vw_CustomerProductPricing.CurrencyId, dbo.vw_CustomerProductPricing.ProductId, dbo.vw_CustomerProductPricing.CustomerID, dbo.vw_CustomerProductPricing.VarietyId, dbo.vw_CustomerProductPricing.ProduceId, dbo.vw_CustomerProductPricing.ProductSizeId, dbo.vw_CustomerProductPricing.GradeId, dbo.vw_CustomerProductPricing.UnitPrice, dbo.vw_CustomerProductPricing.CustomKey, dbo.vw_CustomerProductPricing.Weight, dbo.vw_CustomerProductPricing.CustomerGroupID, dbo.vw_CustomerProductPricing.HandlingUnitId, dbo.vw_CustomerProductPricing.CustomerPricingPeriodId, dbo.vw_CustomerProductPricing.CustomerProductPricingId FROM dbo.vw_CustomerProductPricing"

        ' build where string
        Dim whereStr As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Any failure inside, including the lookups and casts below, comes out of the catch as a
        ' plain Exception that carries only the original message.
        Try
            ' Set after the first query to the CustomerPricingPeriodId parameter; First throws if
            ' filterArgs holds no such parameter, so callers must always supply a period filter.
            Dim pp As Torvovia.Interfaces.IFilterParameter
            ' Stays Nothing when the first query returns no rows, and the If below uses that to
            ' choose between a key-limited and an unrestricted All view query.
            Dim customKeys As List(Of String) = Nothing
            Dim customKeyDT As DataTable = Nothing

            'first get active products only
            Dim dt As DataTable
            ' The WHERE text was built before the period parameter is removed, so this first query
            ' is filtered by the period as well; the Using disposes the command once its table is
            ' read.
            Using dbCmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStr, whereStr, prevWhere, join)
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using

            ' remove periodIf from the parameter list
            pp = filterArgs.FilterParameters.Where(Function(x) x.FieldName = vw_CustomerProductPricing.FieldNames.CustomerPricingPeriodId).First
            ' Removing the parameter changes the caller's filterArgs, so after this call the
            ' object no longer carries the period filter and its remaining parameters point at the
            ' All view.
            filterArgs.FilterParameters.Remove(pp)

            ' if we have some results then 
            '    bring back all previously sent custom keys as we assume they where the results of the customer/customer group array filter
            If dt.Rows.Count > 0 Then
                ' Collects the CustomKey value of every row returned by the first query, reading
                ' each through NzStr.
                customKeys = dt.AsEnumerable.Select(Function(k) k.NzStr("CustomKey")).ToList
            End If

            ' Name of the second view; it is used both to retarget the remaining filters and as
            ' the view name of the CustomKeys filter.
            Dim vwName As String = "vw_CustomerProductPricingAll"
            ' Points every remaining parameter at the All view so they apply to that view's query
            ' rather than to TABLE_NAME.
            For Each fp In filterArgs.FilterParameters
                fp.TableName = vwName
            Next

            ' With keys from the first query, the All view is read once per batch of keys; without
            ' them, it is read once using only the remaining filters.
            If customKeys IsNot Nothing Then
                ' InBatches(2000) splits the key list, so a long key list leads to several All
                ' view queries instead of one.
                For Each customKeyList In customKeys.InBatches(2000)
                    ' DirectCast requires filterArgs to be this class's FilterArguments, and the
                    ' setter targets the All view by passing vwName as the view name; Select then
                    ' ToList copies the batch into a new List(Of String).
                    DirectCast(filterArgs, vw_CustomerProductPricing.FilterArguments).CustomKeys("=", vwName) = customKeyList.Select(Function(x) x).ToList
                    ' A new All view object is created per batch with the same system arguments
                    ' and Nothing as transaction, and it receives the same filterArgs instance
                    ' that was just changed.
                    customKeyDT = New vw_CustomerProductPricingAll(mSysArgs, Nothing).ListAsDataTable(filterArgs)
                    ' DataTable.Merge adds the batch's rows to dt; rows are matched and combined
                    ' only if dt has a primary key, otherwise they are appended.
                    dt.Merge(customKeyDT)
                Next

            Else
                'secondly get all products (record add status)
                customKeyDT = New vw_CustomerProductPricingAll(mSysArgs, Nothing).ListAsDataTable(filterArgs)
                ' Without keys, dt is still empty at this point, so after the merge the result
                ' holds only the All view rows.
                dt.Merge(customKeyDT)

            End If

            ' re add perioid to each row
            For Each row As DataRow In dt.Rows
                ' The All view query ran without the period filter, so every row, including merged
                ' ones, is stamped with the caller's period value taken from the removed
                ' parameter.
                row.Item("CustomerPricingPeriodId") = pp.FieldValue
            Next

            ' Returns dt only after the period has been written to each row.
            Return dt

        Catch ex As Exception
            ' Only ex.Message is kept; the original exception type and stack trace are not passed
            ' on to callers.
            Throw New Exception(ex.Message)
        End Try

    End Function


#End Region


#Region "Class Constructor Declarations"

    ''' <summary>
    ''' Class New Method
    ''' </summary>
    ''' <param name="sysArgs">The ISystemArguments for database access.</param>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' Both values are stored unchanged and are used by ListAsDataTable; sysArgs is also handed
        ' to each All view object it creates.
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region


#Region "Class Inner Structure"

    ''' <summary>
    ''' Arguments to pass to the build filter as was as closed filter methods
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Properties"

        ''' <summary>
        ''' Write-only list filter on CustomKey whose view name can be overridden, which is how
        ''' ListAsDataTable aims it at vw_CustomerProductPricingAll; the single-value default is
        ''' TABLE_NAME.
        ''' </summary>
        Public WriteOnly Property CustomKeys(Optional ByVal arithOperator As String = "=", Optional ByVal viewName As String = vw_CustomerProductPricing.TABLE_NAME) As System.Collections.Generic.List(Of String)
            Set(ByVal value As System.Collections.Generic.List(Of String))
                ' Uses DbType.String for the list, while the single CustomKey property below uses
                ' AnsiString; the two trailing names are what SetFilter receives to identify this
                ' list filter.
                SetFilter(viewName, FieldNames.CustomKey, System.Data.DbType.String, value, arithOperator, "CustomKeys", "CustomKeys")
            End Set
        End Property

        ''' <summary>
        ''' Each scalar property reads and writes one filter on TABLE_NAME, and the optional
        ''' arithOperator sets the comparison, which is "=" when omitted.
        ''' </summary>
        Public Property Changed(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                ' The last argument is the fallback passed to GetFilterValue, False here, "" for
                ' text and 0 for numbers.
                Return GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.Changed, False)
            End Get
            Set(ByVal value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.Changed, System.Data.DbType.Boolean, value, arithOperator)
            End Set
        End Property

        Public Property Currency(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Currency, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Currency, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Customer(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Customer, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Customer, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Product, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CurrencyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CurrencyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CurrencyId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List properties are write-only and reuse the scalar column name, here CurrencyId, with
        ''' two extra names passed to SetFilter for the list.
        ''' </summary>
        Public WriteOnly Property CurrencyIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                ' The second extra name is camel-cased here but not in every list property, for
                ' example ProductIds passes "ProductIds" twice; both are kept exactly as written.
                SetFilter(TABLE_NAME, FieldNames.CurrencyId, System.Data.DbType.Int32, value, arithOperator, "CurrencyIds", "currencyIds")
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shares FieldNames.ProductId with the scalar ProductId property, so both describe filters
        ''' on the same column.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property CustomerId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CustomerIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerId, System.Data.DbType.Int32, value, arithOperator, "CustomerIds", "customerIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.VarietyId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.VarietyId, System.Data.DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProduceId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProduceId, System.Data.DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
            End Set
        End Property

        Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ProductSizeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.ProductSizeId, System.Data.DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
            End Set
        End Property

        Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.GradeId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.GradeId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.GradeId, System.Data.DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
            End Set
        End Property

        ''' <summary>
        ''' UnitPrice and Weight are the only decimal filters and use DbType.Decimal with a fallback
        ''' of 0.
        ''' </summary>
        Public Property UnitPrice(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.UnitPrice, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.UnitPrice, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Single-value key filter fixed to TABLE_NAME, unlike the CustomKeys list, which can name
        ''' another view.
        ''' </summary>
        Public Property CustomKey(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomKey, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomKey, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerGroupId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CustomerGroupIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, System.Data.DbType.Int32, value, arithOperator, "CustomerGroupIds", "customerGroupIds")
            End Set
        End Property

        Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.HandlingUnitId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, System.Data.DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
            End Set
        End Property

        ''' <summary>
        ''' ListAsDataTable looks up this field in the parameter list after its first query, so
        ''' setting this property or CustomerPricingPeriodIds is how callers provide the period it
        ''' needs.
        ''' </summary>
        Public Property CustomerPricingPeriodId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerPricingPeriodId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerPricingPeriodId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CustomerPricingPeriodIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerPricingPeriodId, System.Data.DbType.Int32, value, arithOperator, "CustomerPricingPeriodIds", "customerPricingPeriodIds")
            End Set
        End Property

        ''' <summary>
        ''' Scalar and list forms both write to FieldNames.CustomerProductPricingId.
        ''' </summary>
        Public Property CustomerProductPricingId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerProductPricingId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductPricingId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CustomerProductPricingIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerProductPricingId, System.Data.DbType.Int32, value, arithOperator, "CustomerProductPricingIds", "customerProductPricingIds")
            End Set
        End Property

#End Region


        ''' <summary>
        ''' Creates an empty set of filters; nothing here adds a default filter.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

#End Region

    ''' <summary>
    ''' Properties and Methods shared with other classes
    ''' </summary>
    Public Class FieldNames

#Region "Field Declarations"

        ''' <summary>
        ''' Each constant is the column name as spelled in the view and in the SELECT text, and
        ''' FilterArguments uses it as the filter's field name.
        ''' </summary>
        Public Const Changed As String = "Changed"

        Public Const Currency As String = "Currency"

        Public Const Customer As String = "Customer"

        Public Const CustomerCode As String = "CustomerCode"

        Public Const Product As String = "Product"

        Public Const CurrencyId As String = "CurrencyId"

        Public Const ProductId As String = "ProductId"

        ''' <summary>
        ''' Holds "CustomerID" with upper-case ID, the same spelling GetPropertysFieldName returns
        ''' for the CustomerId member.
        ''' </summary>
        Public Const CustomerId As String = "CustomerID"

        Public Const VarietyId As String = "VarietyId"

        Public Const ProduceId As String = "ProduceId"

        Public Const ProductSizeId As String = "ProductSizeId"

        Public Const GradeId As String = "GradeId"

        Public Const UnitPrice As String = "UnitPrice"

        Public Const CustomKey As String = "CustomKey"

        Public Const Weight As String = "Weight"

        ''' <summary>
        ''' Holds "CustomerGroupID", matching the SELECT column rather than the constant's own name.
        ''' </summary>
        Public Const CustomerGroupId As String = "CustomerGroupID"

        Public Const HandlingUnitId As String = "HandlingUnitId"

        Public Const CustomerPricingPeriodId As String = "CustomerPricingPeriodId"

        Public Const CustomerProductPricingId As String = "CustomerProductPricingId"

#End Region

        ''' <summary>
        ''' The Select an open record stored procedure text
        ''' </summary>
        Public Const OpenRecordSelect As String = "Select  Changed, Currency, Customer, CustomerCode, Product, CurrencyId, ProductId, CustomerID, VarietyId, ProduceId, ProductSizeId, GradeId, UnitPrice, CustomKey, Weight, CustomerGroupID, HandlingUnitId, CustomerPricingPeriodId, CustomerProductPricingId FROM dbo.vw_CustomerProductPricing"

        ''' <summary>
        ''' Returns an array of the field names
        ''' </summary>
        ''' <returns>A string array of possible field names</returns>
        Public Shared Function ToArray() As String()

            ' Returns all 19 names in the order of the SELECT text, so position 13 gives
            ' CustomKey, matching ListAsDataTableColumnIndex.CustomKey.
            Return {Changed, Currency, Customer, CustomerCode, Product, CurrencyId, ProductId, CustomerId, VarietyId, ProduceId, ProductSizeId, GradeId, UnitPrice, CustomKey, Weight, CustomerGroupId, HandlingUnitId, CustomerPricingPeriodId, CustomerProductPricingId}

        End Function

    End Class

    ''' <summary>
    ''' This enumeration is designed to allow some granularity when adding only some table field to the ListAsDataTable output. The default column numbers must be reset after this table is populated so that where filtering will output correctly.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Values run from 0 to 18 in the same order as FieldNames.ToArray and the SELECT columns,
        ''' so each value is the column's position in that list.
        ''' </summary>
        Changed = 0
        Currency = 1
        Customer = 2
        CustomerCode = 3
        Product = 4
        CurrencyId = 5
        ProductId = 6
        CustomerId = 7
        VarietyId = 8
        ProduceId = 9
        ProductSizeId = 10
        GradeId = 11
        UnitPrice = 12
        ''' <summary>
        ''' Index 13 is the CustomKey column that ListAsDataTable reads by name when collecting
        ''' keys.
        ''' </summary>
        CustomKey = 13
        Weight = 14
        CustomerGroupId = 15
        HandlingUnitId = 16
        CustomerPricingPeriodId = 17
        ''' <summary>
        ''' The last index, 18, is one less than the 19 columns selected.
        ''' </summary>
        CustomerProductPricingId = 18
    End Enum


#Region "Class Member Declarations"

    ''' <summary>
    ''' Used as the view name in every FilterArguments filter and by the TableName property; it is
    ''' also the default view name of the CustomKeys setter.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomerProductPricing"

#End Region


End Class
