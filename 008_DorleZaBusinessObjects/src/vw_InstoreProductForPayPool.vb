' Reads in-store product rows from the database view dbo.vw_InstoreProductForPayPool, either as a
' table of unit totals grouped by run, variety, supplier, region and pallet, or as a yes/no check
' that any units exist. A caller creates the class with its system arguments and transaction,
' fills a nested FilterArguments object through its properties, then passes that object to
' ListAsDataTable or AnyInstoreProduct. Both query methods build their SQL text, turn the filter
' object into a where string, and run the command through the shared helpers, using the stored
' system arguments and transaction. FieldNames holds the column names that the filter setters and
' GetPropertysFieldName depend on, and ListAsDataTableColumnIndex gives the column positions of
' the returned table.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()>
Public Class vw_InstoreProductForPayPool

    ''' <summary>
    ''' Connection context passed to every CreateCommand and Execute call; set only by the
    ''' constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Transaction passed alongside mSysArgs, so both queries run inside whatever transaction the
    ''' caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' View name, returned by TableName and used as the table key under which FilterArguments
    ''' records every filter.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InstoreProductForPayPool"

    ''' <summary>
    ''' Maps a FilterArguments property member to the view column it filters on, for filter
    ''' expressions. Only UnitsInstore ("Units Instore", with a space) and PaymentRunId
    ''' ("PaymentRunID", different casing) differ from the member name; the other seven return the
    ''' name unchanged. Any other member, including the plural list properties such as
    ''' PaymentRunIds, throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        Select Case m.Name
            Case "UnitsInstore"
                Return "Units Instore"

            Case "PaymentRunId"
                Return "PaymentRunID"

            Case "VarietyId"
                Return "VarietyId"

            Case "SupplierId"
                Return "SupplierId"

            Case "GrowingRegionId"
                Return "GrowingRegionId"

            Case "PalletNumber"
                Return "PalletNumber"

            Case "ProductDescription"
                Return "ProductDescription"

            Case "SupplierCode"
                Return "SupplierCode"

            Case "PalletId"
                Return "PalletId"

            ' The message names the member, so the caller can see which property was used in the
            ' expression.
            Case Else
                Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' Returns the runtime type name, so a derived class would report its own name rather than the
    ''' view name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType().Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns one row per distinct combination of the eight non-unit columns, with Units Instore
    ''' summed over the view rows in that group. Example: two view rows that are identical from
    ''' PaymentRunID through PalletId, with 5 and 3 units, become one row with 8. Columns come back
    ''' in the order given by ListAsDataTableColumnIndex.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' strTop stays empty here and in AnyInstoreProduct; strGroupBy is filled only in this
        ' method.
        Dim strTop As String = String.Empty
        Dim strGroupBy As String = String.Empty

        Dim strSql As String
        Dim strWhere As String
        strSql = "SELECT" _
            & " " _
            & " dbo.vw_InstoreProductForPayPool.[Units Instore]," _
            & " dbo.vw_InstoreProductForPayPool.PaymentRunID," _
            & " dbo.vw_InstoreProductForPayPool.VarietyId," _
            & " dbo.vw_InstoreProductForPayPool.SupplierId," _
            & " dbo.vw_InstoreProductForPayPool.GrowingRegionId," _
            & " dbo.vw_InstoreProductForPayPool.PalletNumber," _
            & " dbo.vw_InstoreProductForPayPool.ProductDescription," _
            & " dbo.vw_InstoreProductForPayPool.SupplierCode," _
            & " dbo.vw_InstoreProductForPayPool.PalletId" _
            & " FROM dbo.vw_InstoreProductForPayPool" _
            & ""
        ' The where text and the filterArgs object both go to CreateCommand, which builds the
        ' command from them.
        strWhere = CreateWhereFromArrayList(filterArgs)

        ' This assignment replaces the earlier select and is the text actually handed to
        ' CreateCommand. The SUM is aliased back to [Units Instore], so the result column keeps
        ' the view's name and position.
        strSql = "SELECT " _
            & " SUM([Units Instore]) AS [Units Instore]," _
            & " PaymentRunID," _
            & " VarietyId," _
            & " SupplierId," _
            & " GrowingRegionId," _
            & " PalletNumber," _
            & " ProductDescription," _
            & " SupplierCode," _
            & " PalletId" _
            & " FROM dbo.vw_InstoreProductForPayPool" _
            & ""
        ' Must list every non-aggregated column of the select. SQL Server rejects a query in which
        ' a selected column is neither aggregated nor grouped, so a column added to one list has
        ' to be added to the other.
        strGroupBy = "GROUP BY " _
            & " PaymentRunID," _
            & " VarietyId," _
            & " SupplierId," _
            & " GrowingRegionId," _
            & " PalletNumber," _
            & " ProductDescription," _
            & " SupplierCode," _
            & " PalletId" _
            & ""

        Try
            ' The Using block disposes the command once the filled table has been returned.
            Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSql, strWhere, strTop, strGroupBy)
                Dim dt As DataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
                Return dt
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Both values are stored unchanged and reused by every query made through this instance.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Returns True only when the units of the matching rows add up to a positive number. With no
    ''' matching rows, SUM yields NULL, isnull turns it into 0 and the result is False. Rows of 4
    ''' and -4 units also give False.
    ''' </summary>
    Public Function AnyInstoreProduct(ByVal filterargs As IFilterArguments) As Boolean

        Dim strTop As String = String.Empty
        Dim strGroupBy As String = String.Empty

        Dim strSql As String
        Dim strWhere As String
        strSql = "SELECT " _
            & "isnull(Sum([Units Instore]),0)" _
            & " FROM dbo.vw_InstoreProductForPayPool" _
            & ""
        strWhere = CreateWhereFromArrayList(filterargs)

        Try
            Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterargs, strSql, strWhere, strTop, strGroupBy)
                Dim val As Integer = ExecuteScalar(Of Integer)(mSysArgs, cmd, 0)
                ' A zero or negative total counts as no product in store.
                Return (val > 0)
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Filter builder for this view. Each setter records a condition keyed by TABLE_NAME and a
    ''' FieldNames constant, together with the column's DbType and an operator that defaults to
    ''' EQUALS_OPERATOR. Getters read the stored value back through GetFilterValue.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Filters on the raw unit column of the view, the same column ListAsDataTable sums. Its
        ''' FieldNames constant contains a space.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_InstoreProductForPayPool", "Units Instore")>
        Public Property UnitsInstore(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.UnitsInstore)
            End Get
            Set(ByVal value As Integer)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.UnitsInstore, DbType.Int32, value, arithOperator)
            End Set

        End Property

        Public Property PaymentRunId(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PaymentRunId)
            End Get
            Set(ByVal value As Integer)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PaymentRunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Takes a list of run ids and has no getter. It passes the same column constant as
        ''' PaymentRunId, plus the property name twice as extra arguments to SetFilter.
        ''' </summary>
        Public WriteOnly Property PaymentRunIds(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PaymentRunId, DbType.Int32, value, arithOperator, "PaymentRunIds", "PaymentRunIds")
            End Set
        End Property

        Public Property VarietyId(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.VarietyId)
            End Get
            Set(ByVal value As Integer)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as PaymentRunIds, for variety ids.
        ''' </summary>
        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.SupplierId)
            End Get
            Set(ByVal value As Integer)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as PaymentRunIds, for supplier ids.
        ''' </summary>
        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property GrowingRegionId(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.GrowingRegionId)
            End Get
            Set(ByVal value As Integer)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.GrowingRegionId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as PaymentRunIds, for growing region ids.
        ''' </summary>
        Public WriteOnly Property GrowingRegionIds(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.GrowingRegionId, DbType.Int32, value, arithOperator, "GrowingRegionIds", "GrowingRegionIds")
            End Set
        End Property

        ''' <summary>
        ''' String columns are registered with DbType.String, while the integer columns use
        ''' DbType.Int32.
        ''' </summary>
        Public Property PalletNumber(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As String
            Get
                Return MyClass.GetFilterValue(Of String)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PalletNumber)
            End Get
            Set(ByVal value As String)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PalletNumber, DbType.String, value, arithOperator)
            End Set

        End Property

        Public Property ProductDescription(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As String
            Get
                Return MyClass.GetFilterValue(Of String)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.ProductDescription)
            End Get
            Set(ByVal value As String)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set

        End Property

        Public Property SupplierCode(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As String
            Get
                Return MyClass.GetFilterValue(Of String)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.SupplierCode)
            End Get
            Set(ByVal value As String)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set

        End Property

        Public Property PalletId(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As Integer
            Get
                Return MyClass.GetFilterValue(Of Integer)(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PalletId)
            End Get
            Set(ByVal value As Integer)
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Same list pattern as PaymentRunIds, for pallet ids.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = Torvovia.Core.FilterArgumentsHelper.EQUALS_OPERATOR) As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyClass.SetFilter(vw_InstoreProductForPayPool.TABLE_NAME, vw_InstoreProductForPayPool.FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the view, used by the filter setters and by ToArray. They must match the
    ''' names written into the SQL text of ListAsDataTable and AnyInstoreProduct.
    ''' </summary>
    Public Class FieldNames
        Public Const UnitsInstore As String = "Units Instore"
        Public Const PaymentRunId As String = "PaymentRunID"
        Public Const VarietyId As String = "VarietyId"
        Public Const SupplierId As String = "SupplierId"
        Public Const GrowingRegionId As String = "GrowingRegionId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const PalletId As String = "PalletId"

        ''' <summary>
        ''' Lists all nine columns in the same order as ToArray and ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT" _
            & " " _
            & " Units Instore," _
            & " PaymentRunID," _
            & " VarietyId," _
            & " SupplierId," _
            & " GrowingRegionId," _
            & " PalletNumber," _
            & " ProductDescription," _
            & " SupplierCode," _
            & " PalletId" _
            & " FROM dbo.vw_InstoreProductForPayPool" _
            & ""

        ''' <summary>
        ''' Returns the nine column names in select order, as a new array on every call.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() _
                { _
                    UnitsInstore, _
                    PaymentRunId, _
                    VarietyId, _
                    SupplierId, _
                    GrowingRegionId, _
                    PalletNumber, _
                    ProductDescription, _
                    SupplierCode, _
                    PalletId _
                }
        End Function

    End Class

    ''' <summary>
    ''' Zero-based positions of the columns in the DataTable returned by ListAsDataTable. They
    ''' follow that method's select order, so reordering the select list means renumbering these
    ''' values.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        ''' <summary>
        ''' Position of the summed Units Instore column.
        ''' </summary>
        UnitsInstore = 0

        PaymentRunId = 1

        VarietyId = 2

        SupplierId = 3

        GrowingRegionId = 4

        PalletNumber = 5

        ProductDescription = 6

        SupplierCode = 7

        PalletId = 8

    End Enum


End Class
