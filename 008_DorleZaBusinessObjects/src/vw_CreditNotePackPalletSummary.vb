''' <summary>
''' Reads rows of the dbo.vw_CreditNotePackPalletSummary view into a DataTable and supplies the
''' column names, column positions and filter builder that callers use around that read. A caller
''' builds a FilterArguments, sets the properties for the columns it wants to restrict, and passes
''' it to ListAsDataTable on an instance made with system arguments and a transaction.
''' ListAsDataTable turns the filter into a WHERE clause and runs one fixed SELECT through the
''' shared data helpers. FieldNames, ListAsDataTableColumnIndex and GetPropertysFieldName all follow
''' the column order and spelling of that SELECT, so a column change must be made in all of them
''' together.
''' </summary>
<Runtime.Serialization.DataContractAttribute()> _
Public Class vw_CreditNotePackPalletSummary

    ''' <summary>
    ''' Maps a property name to its database column name. Most names map to themselves, but three
    ''' differ only in casing. For example, "PackId" returns "PackID", and "OrderLineId" returns
    ''' "OrderLineID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "Pallet" : Return "Pallet"
            Case "Pack" : Return "Pack"
            Case "Product" : Return "Product"
            Case "LineNumber" : Return "LineNumber"
            Case "PalletProduct" : Return "PalletProduct"
            Case "PalletId" : Return "PalletId"
            Case "ProductId" : Return "ProductId"
            Case "OrderLineId" : Return "OrderLineID"
            Case "PricePerUnit" : Return "PricePerUnit"
            Case "CreditNoteId" : Return "CreditNoteID"
            Case "DeletedDate" : Return "DeletedDate"
            Case "PackId" : Return "PackID"
        End Select
        ' Any name not listed falls through the Select Case to this throw. For example, a member
        ' named "Quantity" raises NotSupportedException instead of producing a guessed column.
        Throw New NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Function

    ''' <summary>
    ''' Returns the class name, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function
    ''' <summary>
    ''' This field and the transaction below are set only by the constructor. Every command this
    ''' instance creates and runs receives both of them.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction
    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Besides backing TableName, this constant is the first argument of every FilterArguments
    ''' call, which ties each filter to this view.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CreditNotePackPalletSummary"

    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' Sort columns and extra SQL are always empty here, so the filter argument is the only
        ' part of the query that varies.
        Dim sortColumns As String = String.Empty
        Dim additionalSql As String = String.Empty
        Dim sqlSelect As String = "SELECT  dbo.vw_CreditNotePackPalletSummary.Pallet, dbo.vw_CreditNotePackPalletSummary.Pack, dbo.vw_CreditNotePackPalletSummary.Product, dbo.vw_CreditNotePackPalletSummary.LineNumber, dbo.vw_CreditNotePackPalletSummary.PalletProduct, dbo.vw_CreditNotePackPalletSummary.PalletId, dbo.vw_CreditNotePackPalletSummary.ProductId, dbo.vw_CreditNotePackPalletSummary.OrderLineID, dbo.vw_CreditNotePackPalletSummary.PricePerUnit, dbo.vw_CreditNotePackPalletSummary.CreditNoteID, dbo.vw_CreditNotePackPalletSummary.DeletedDate, dbo.vw_CreditNotePackPalletSummary.PackID, dbo.vw_CreditNotePackPalletSummary.IsBin FROM dbo.vw_CreditNotePackPalletSummary"
        ' The WHERE clause is built from the same filter object that CreateCommand later receives.
        Dim sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Try
            ' Using disposes the command once the DataTable has been returned.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, sortColumns, additionalSql)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Callers receive a plain System.Exception that carries only the original message. The
            ' original exception type is not kept.
            Throw New System.Exception(ex.Message)
        End Try
    End Function

#Region "Constructors"
    ''' <summary>
    ''' Stores the context and transaction for later ListAsDataTable calls and performs no database
    ''' work itself.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region " Fields "
    ''' <summary>
    ''' Holds the column names spelled exactly as in SQL, so "OrderLineID", "CreditNoteID" and
    ''' "PackID" use uppercase ID, matching GetPropertysFieldName.
    ''' </summary>
    Public Class FieldNames
        Public Const Pallet As String = "Pallet"
        Public Const Pack As String = "Pack"
        Public Const Product As String = "Product"
        Public Const LineNumber As String = "LineNumber"
        Public Const PalletProduct As String = "PalletProduct"
        Public Const PalletId As String = "PalletId"
        Public Const ProductId As String = "ProductId"
        Public Const OrderLineId As String = "OrderLineID"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const CreditNoteId As String = "CreditNoteID"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PackId As String = "PackID"

        ''' <summary>
        ''' Selects the same twelve columns without the table prefix and with no WHERE clause. Line
        ''' continuation joins the two string parts into one constant.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Pallet, Pack, Product, LineNumber, PalletProduct, PalletId, " _
                   & "ProductId, OrderLineID, PricePerUnit, CreditNoteID, DeletedDate, PackID FROM dbo.vw_CreditNotePackPalletSummary"

        ''' <summary>
        ''' Returns a new array on each call. Its order matches ListAsDataTableColumnIndex, so index
        ''' 7 is "OrderLineID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {FieldNames.Pallet, FieldNames.Pack, FieldNames.Product, FieldNames.LineNumber, FieldNames.PalletProduct, FieldNames.PalletId _
                                 , FieldNames.ProductId, FieldNames.OrderLineId, FieldNames.PricePerUnit, FieldNames.CreditNoteId, FieldNames.DeletedDate _
                                 , FieldNames.PackId}
        End Function
    End Class

#End Region

#Region " ListAsDataTableColumnIndex "
    ''' <summary>
    ''' Values 0 to 11 follow the order of the first twelve columns in the ListAsDataTable SELECT.
    ''' For example, a row's PricePerUnit is at item index 8.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        Pallet
        Pack
        Product
        LineNumber
        PalletProduct
        PalletId
        ProductId
        OrderLineId
        PricePerUnit
        CreditNoteId
        DeletedDate
        PackId
    End Enum

#End Region

#Region " GetVisibleColumns "
    ''' <summary>
    ''' Names the three columns shown in the general list view. Pallet-level and pack-level views
    ''' use the two smaller sets below.
    ''' </summary>
    Public Shared Function GetVisibleColumns() As String()
        Return New String() {"LineNumber", "Pack", "Product"}
    End Function 'GetVisibleColumns
    ''' <summary>
    ''' Returns an array typed as IEnumerable, so callers can enumerate it but not index it without
    ''' a cast.
    ''' </summary>
    Public Shared Function GetPalletVisibleColumns() As IEnumerable(Of String)
        Return New String() {"Pallet", "PalletProduct"}
    End Function
    Public Shared Function GetPackVisibleColumns() As IEnumerable(Of String)
        Return New String() {"Pack", "Product"}
    End Function
#End Region

#Region " Filter Arguments "

    ''' <summary>
    ''' Each property stores or reads a condition keyed by TABLE_NAME and a column name through the
    ''' base class. The optional operator defaults to "=", so setting Pack("&lt;&gt;") = "A"
    ''' registers a not-equal test instead of equality.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        Public Sub New()
            MyBase.New()
        End Sub

#Region "ScalarTypes"

        ''' <summary>
        ''' Reading the getter returns the stored filter value, or "" when no value has been set.
        ''' The setter registers the value as DbType.String.
        ''' </summary>
        <Torvovia.Interfaces.RadPropertyKey(TABLE_NAME, "Pallet")> _
        <Global.System.ComponentModel.DisplayName("False")> _
        Public Property Pallet(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Pallet", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Pallet", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Pack(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Pack", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Pack", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LineNumber", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "LineNumber", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletProduct", "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletProduct", System.Data.DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The integer getter returns 0 when no filter is set, so a real filter on PalletId 0
        ''' cannot be told apart from no filter.
        ''' </summary>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Write-only list form of the PalletId filter. It targets the same "PalletId" column and
        ''' passes an extra "PalletIds" name pair, so many ids can be matched in one filter.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "ProductId", System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The column key uses the database spelling "OrderLineID", not the property name,
                ' matching FieldNames.OrderLineId.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderLineID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "OrderLineID", System.Data.DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' The Decimal filter defaults to 0 and is sent as DbType.Decimal, so price
                ' comparisons keep exact decimal values.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit", 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PricePerUnit", System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property CreditNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "CreditNoteID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "CreditNoteID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property CreditNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "CreditNoteID", System.Data.DbType.Int32, value, arithOperator, "CreditNoteIds", "CreditNoteIds")
            End Set
        End Property

        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' DateTime.MinValue is the getter's result when no DeletedDate filter is stored.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Passes both bounds together to SetDateRange for the DeletedDate column, instead of
        ''' setting one operator and one value through the property.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackID", System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' List form for PackID, using the same column key as the single-value PackId property
        ''' above.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, "PackID", System.Data.DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property
#End Region

    End Class 'FilterArguments

#End Region

End Class 'vw_CreditNotePackPalletSummary
