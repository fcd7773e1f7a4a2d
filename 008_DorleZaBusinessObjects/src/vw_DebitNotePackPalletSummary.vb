' Reads rows of the debit note pack and pallet summary view into a DataTable, and supplies the
' filter, column-name and column-index helpers that go with that query. A caller constructs the
' class with system arguments and a transaction, fills a FilterArguments object through its typed
' properties, and passes it to ListAsDataTable. ListAsDataTable turns those filters into a WHERE
' clause and selects the view's thirteen columns. FieldNames, GetPropertysFieldName, the filter
' properties, the two SELECT strings and the column-index enum all spell the same thirteen
' columns, including the upper-case endings of OrderLineID, DebitNoteID and PackID, so renaming or
' reordering a column has to be done in each of them. The visible-column helpers pick display
' subsets of these names.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Holds no row data of its own; an instance only carries the system arguments and transaction that
''' ListAsDataTable hands on to command creation and execution.
''' </summary>
<DataContract()> _
Public Class vw_DebitNotePackPalletSummary

#Region " Class Declaration "

    ''' <summary>
    ''' Set only in the constructor and passed unchanged to CreateCommand and ExecuteDataTable, so
    ''' every query from one instance runs with the same arguments.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed with mSysArgs on every call, so all queries from one instance share this transaction.
    ''' </summary>
    Private mdbTransaction As DbTransaction


    ''' <summary>
    ''' Keys every filter that FilterArguments stores and every RadPropertyKey attribute; it has to
    ''' match the view name used in the FROM clauses below.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DebitNotePackPalletSummary"

#Region "Basic Property/Field Name Retriver Function"

    ''' <summary>
    ''' Translates a member name into the view's column name. Most names pass through unchanged, but
    ''' OrderLineId, DebitNoteId and PackId come back as OrderLineID, DebitNoteID and PackID; for
    ''' example, a member named "PackId" yields "PackID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
        Select Case m.Name
            Case "Pallet"
                Return "Pallet"
            Case "Pack"
                Return "Pack"
            Case "Product"
                Return "Product"
            Case "LineNumber"
                Return "LineNumber"
            Case "PalletProduct"
                Return "PalletProduct"
            Case "PalletId"
                Return "PalletId"
            Case "ProductId"
                Return "ProductId"
            Case "OrderLineId"
                Return "OrderLineID"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "DebitNoteId"
                Return "DebitNoteID"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "PackId"
                Return "PackID"
            Case "IsBin"
                Return "IsBin"

            ' Any member outside the thirteen listed columns lands here, including the plural
            ' setters such as PalletIds.
            Case Else
                ' Fails loudly with NotSupportedException instead of returning a column name the
                ' view does not have.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

#End Region

    ''' <summary>
    ''' Returns the class name, which has the same text as TABLE_NAME.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the summary query with a WHERE clause built from filterArgs and returns the resulting
    ''' rows. ORDER BY and GROUP BY are passed empty, so row order is whatever the database returns.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        Dim sClauseWhere As String
        Dim sOrderBy As String = String.Empty
        Dim sGroupBy As String = String.Empty

        ' Columns are qualified with the view name and listed in the order of
        ' ListAsDataTableColumnIndex, so Pallet is column 0 and IsBin is column 12; adding or
        ' moving a column here means changing the enum to match.
        Dim sSQLSelectCommand As String = "SELECT  dbo.vw_DebitNotePackPalletSummary.Pallet, dbo.vw_DebitNotePackPalletSummary.Pack, dbo.vw_DebitNotePackPalletSummary.Product, dbo.vw_DebitNotePackPalletSummary.LineNumber, dbo.vw_DebitNotePackPalletSummary.PalletProduct, dbo.vw_DebitNotePackPalletSummary.PalletId, dbo.vw_DebitNotePackPalletSummary.ProductId, dbo.vw_DebitNotePackPalletSummary.OrderLineID, dbo.vw_DebitNotePackPalletSummary.PricePerUnit, dbo.vw_DebitNotePackPalletSummary.DebitNoteID, dbo.vw_DebitNotePackPalletSummary.DeletedDate, dbo.vw_DebitNotePackPalletSummary.PackID, dbo.vw_DebitNotePackPalletSummary.IsBin FROM dbo.vw_DebitNotePackPalletSummary"

        ' Built before the Try, so a failure while turning filterArgs into a WHERE clause reaches
        ' the caller as thrown, without the rewrapping below.
        sClauseWhere = CreateWhereFromArrayList(filterArgs)

        Try

            ' The Using block disposes the command once the DataTable has been returned, and also
            ' when execution throws.
            Using SQLCmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sSQLSelectCommand, sClauseWhere, sOrderBy, sGroupBy)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, SQLCmd)
            End Using

        Catch ex As Exception

            ' Callers receive a plain Exception that carries only the original message; the
            ' original type is not passed on, so a catch outside this method for a specific
            ' database exception type will not match.
            Throw New Exception(ex.Message)
        End Try

    End Function


    ''' <summary>
    ''' Both arguments are kept for the lifetime of the instance, and ListAsDataTable reuses them on
    ''' each call.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

#End Region

#Region "Cross Class Collections"

    ''' <summary>
    ''' Three columns in the order LineNumber, Pack, Product, taken from FieldNames so that the
    ''' names match the query's columns.
    ''' </summary>
    Public Shared Function GetVisibleColumns() As String()
        Return New String() {FieldNames.LineNumber, FieldNames.Pack, FieldNames.Product}
    End Function
    ''' <summary>
    ''' Returns a String array typed as IEnumerable(Of String), unlike GetVisibleColumns, so a
    ''' caller that needs indexing has to convert it.
    ''' </summary>
    Public Shared Function GetPalletVisibleColumns() As IEnumerable(Of String)
        Return New String() {FieldNames.Pallet, FieldNames.PalletProduct}
    End Function

    ''' <summary>
    ''' Names the Pack and Product columns of the same rows, again through FieldNames constants.
    ''' </summary>
    Public Shared Function GetPackVisibleColumns() As IEnumerable(Of String)
        Return New String() {FieldNames.Pack, FieldNames.Product}
    End Function
#End Region

#Region "Filter Arguments Property generation"

    ''' <summary>
    ''' Each setter records a filter keyed by TABLE_NAME and a column name, with a comparison
    ''' operator that defaults to "=". Each getter reads the stored value back, passing a fallback
    ''' of an empty string, 0, 0D or False. The column name passed must match the view's spelling,
    ''' which is why the OrderLineId property uses "OrderLineID".
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments



#Region "Property Field Filters"

        ''' <summary>
        ''' Filter on the table field Pallet.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Pallet")> _
        <DisplayName("False")> _
        Public Property Pallet(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Pallet", String.Empty)
            End Get
            Set(ByVal value As String)
                ' Text columns are filtered as DbType.AnsiString, a non-Unicode string type.
                SetFilter(TABLE_NAME, "Pallet", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field Pack.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Pack")> _
        <DisplayName("False")> _
        Public Property Pack(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Pack", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Pack", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field Product.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "Product")> _
        <DisplayName("False")> _
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "Product", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "Product", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field LineNumber.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "LineNumber")> _
        <DisplayName("False")> _
        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "LineNumber", String.Empty)
            End Get
            Set(ByVal value As String)
                ' LineNumber is filtered as a string, the same way as the other text columns, not
                ' as an Int32.
                SetFilter(TABLE_NAME, "LineNumber", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field PalletProduct.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PalletProduct")> _
        <DisplayName("False")> _
        Public Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, "PalletProduct", String.Empty)
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, "PalletProduct", DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field PalletId.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PalletId")> _
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The third argument, 0, is the fallback that GetFilterValue is given for this
                ' column.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Targets the same PalletId column as the single-value property, but passes a list
                ' of values and the name "PalletIds" twice as extra arguments to SetFilter.
                SetFilter(TABLE_NAME, "PalletId", DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property


        ''' <summary>
        ''' Filter on the table field ProductId.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "ProductId")> _
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Uses the same ProductId column key as the single-value ProductId property, with
                ' a list of values.
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field OrderLineId.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "OrderLineId")> _
        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The property is named OrderLineId but the key is "OrderLineID"; the getter and
                ' setter must spell it the same way to reach the same stored entry.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "OrderLineID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Shares the "OrderLineID" key with the single-value property above.
                SetFilter(TABLE_NAME, "OrderLineID", DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field PricePerUnit.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PricePerUnit")> _
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, "PricePerUnit", 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field DebitNoteId.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DebitNoteId")> _
        Public Property DebitNoteId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' As with OrderLineId, the key uses the view's spelling "DebitNoteID" rather than
                ' the property name.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "DebitNoteID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "DebitNoteID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property DebitNoteIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Shares the "DebitNoteID" key with the single-value DebitNoteId property.
                SetFilter(TABLE_NAME, "DebitNoteID", DbType.Int32, value, arithOperator, "DebitNoteIds", "DebitNoteIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field DeletedDate.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                ' Unlike the other getters, no fallback value is passed here.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate")
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Create a filter on the table field DeletedDate
        ''' </summary>
        ''' <param name="fromDate">The minimum value acceptable.</param>
        ''' <param name="toDate">The maximum value acceptable.</param>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            ' Records a bounded filter on DeletedDate from fromDate to toDate in one call, instead
            ' of using the single-operator DeletedDate property.
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Filter on the table field PackId.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "PackId")> _
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The key is "PackID", matching FieldNames.PackId and the SELECT list, not the
                ' property name.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackID", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Shares the "PackID" key with the single-value PackId property.
                SetFilter(TABLE_NAME, "PackID", DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        ''' <summary>
        ''' Filter on the table field IsBin.
        ''' </summary>
        <RadPropertyKey(TABLE_NAME, "IsBin")> _
        Public Property IsBin(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return GetFilterValue(Of Boolean)(TABLE_NAME, "IsBin", False)
            End Get
            Set(ByVal value As Boolean)
                ' Stored as DbType.Boolean with the default operator "=" unless another is given.
                SetFilter(TABLE_NAME, "IsBin", DbType.Boolean, value, arithOperator)
            End Set
        End Property


#End Region

    End Class
#End Region

#Region "Field Names Helper Class"

    ''' <summary>
    ''' Contains all the database table field names as constants for use by the dynamic SQL functions.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>The constant used in SQL calls for field Pallet.</summary>
        Public Const Pallet As String = "Pallet"
        ''' <summary>The constant used in SQL calls for field Pack.</summary>
        Public Const Pack As String = "Pack"
        ''' <summary>The constant used in SQL calls for field Product.</summary>
        Public Const Product As String = "Product"
        ''' <summary>The constant used in SQL calls for field LineNumber.</summary>
        Public Const LineNumber As String = "LineNumber"
        ''' <summary>The constant used in SQL calls for field PalletProduct.</summary>
        Public Const PalletProduct As String = "PalletProduct"
        ''' <summary>The constant used in SQL calls for field PalletId.</summary>
        Public Const PalletId As String = "PalletId"
        ''' <summary>The constant used in SQL calls for field ProductId.</summary>
        Public Const ProductId As String = "ProductId"
        ''' <summary>The constant used in SQL calls for field OrderLineId.</summary>
        Public Const OrderLineId As String = "OrderLineID"
        ''' <summary>The constant used in SQL calls for field PricePerUnit.</summary>
        Public Const PricePerUnit As String = "PricePerUnit"
        ''' <summary>The constant used in SQL calls for field DebitNoteId.</summary>
        Public Const DebitNoteId As String = "DebitNoteID"
        ''' <summary>The constant used in SQL calls for field DeletedDate.</summary>
        Public Const DeletedDate As String = "DeletedDate"
        ''' <summary>The constant used in SQL calls for field PackId.</summary>
        Public Const PackId As String = "PackID"
        ''' <summary>The constant used in SQL calls for field IsBin.</summary>
        Public Const IsBin As String = "IsBin"

        ''' <summary>
        ''' Lists the same thirteen columns in the same order as ListAsDataTable's query, but
        ''' unqualified, so column positions here also follow ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Pallet, Pack, Product, LineNumber, PalletProduct, PalletId, ProductId, OrderLineID, PricePerUnit, DebitNoteID, DeletedDate, PackID, IsBin FROM dbo.vw_DebitNotePackPalletSummary"

#Region "ToArray Function - Useful for Select Statements etc"

        ''' <summary>
        ''' To Array Function returns the database field names as a string array.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Keeps the order of the SELECT lists and the enum, so index i names the column at
            ' ListAsDataTableColumnIndex value i; for example, index 8 is PricePerUnit.
            Return New String() {Pallet, Pack, Product, LineNumber, PalletProduct, PalletId, ProductId, OrderLineId, PricePerUnit, DebitNoteId, DeletedDate, PackId, IsBin}
        End Function

#End Region
    End Class

#End Region

    ''' <summary>
    ''' Positions of columns in the DataTable that ListAsDataTable returns, following its SELECT
    ''' list; for example, DebitNoteId, value 9, is the tenth column.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        Pallet = 0
        Pack = 1
        Product = 2
        LineNumber = 3
        PalletProduct = 4
        PalletId = 5
        ProductId = 6
        OrderLineId = 7
        PricePerUnit = 8
        DebitNoteId = 9
        DeletedDate = 10
        PackId = 11
        IsBin = 12
    End Enum

End Class
