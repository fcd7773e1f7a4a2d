' Reads rows from the database view vw_DebitPackPalletSummary into a DataTable, narrowed by
' criteria gathered in the nested FilterArguments class. A caller builds the outer class with
' system arguments and a transaction, fills a FilterArguments instance through its typed
' properties, and passes it to ListAsDataTable. ListAsDataTable turns those criteria into a WHERE
' clause and runs one SELECT over all thirteen columns. FieldNames holds the column names that the
' filter setters, GetPropertysFieldName and ToArray share. ListAsDataTableColumnIndex numbers the
' columns in the same order as the SELECT list.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces

<DataContract()> _
Public Class vw_DebitPackPalletSummary

    ''' <summary>
    ''' Set only by the constructor and handed to every Torvovia.Core.Data call in ListAsDataTable.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed to both CreateCommand and ExecuteDataTable, so the command is built and executed with
    ''' the transaction the caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction
    ''' <summary>
    ''' Also used by every FilterArguments getter and setter as the table key for its filter entry.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_DebitPackPalletSummary"

    ''' <summary>
    ''' Maps a property member to the view's column name by matching on the member's Name. Most
    ''' names map unchanged, but three differ in case. For example, a member named "PackId" returns
    ''' "PackID", and likewise "OrderLineId" and "DebitNoteId" return names ending in "ID".
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "Pallet" : Return FieldNames.Pallet
            Case "Pack" : Return FieldNames.Pack
            Case "Product" : Return FieldNames.Product
            Case "LineNumber" : Return FieldNames.LineNumber
            Case "PalletProduct" : Return FieldNames.PalletProduct
            Case "PalletId" : Return FieldNames.PalletId
            Case "ProductId" : Return FieldNames.ProductId
            Case "OrderLineId" : Return FieldNames.OrderLineId
            Case "PricePerUnit" : Return FieldNames.PricePerUnit
            Case "DebitNoteId" : Return FieldNames.DebitNoteId
            Case "DeletedDate" : Return FieldNames.DeletedDate
            Case "PackId" : Return FieldNames.PackId
            Case "IsBin" : Return FieldNames.IsBin
            ' Any other name raises NotSupportedException instead of returning Nothing. That
            ' includes the list setters such as PalletIds and the DeletedDateRangeSet method.
            Case Else : Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns only the type name, not any row or filter content.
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
    ''' No ORDER BY or GROUP BY is supplied, because both strings stay empty. Row order is therefore
    ''' whatever the database returns. filterArgs goes to both CreateWhereFromArrayList and
    ''' CreateCommand.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable

        Dim sqlOrderBy As String = String.Empty
        Dim sqlGroupBy As String = String.Empty
        Dim sqlWhere As String
        ' The column order here is the order ListAsDataTableColumnIndex, FieldNames.ToArray and
        ' OpenRecordSelect follow. Adding or reordering a column means changing all four together.
        Dim strSelectStatement As String = "SELECT  dbo.vw_DebitPackPalletSummary.Pallet, dbo.vw_DebitPackPalletSummary.Pack, dbo.vw_DebitPackPalletSummary.Product, dbo.vw_DebitPackPalletSummary.LineNumber, dbo.vw_DebitPackPalletSummary.PalletProduct, dbo.vw_DebitPackPalletSummary.PalletId, dbo.vw_DebitPackPalletSummary.ProductId, dbo.vw_DebitPackPalletSummary.OrderLineID, dbo.vw_DebitPackPalletSummary.PricePerUnit, dbo.vw_DebitPackPalletSummary.DebitNoteID, dbo.vw_DebitPackPalletSummary.DeletedDate, dbo.vw_DebitPackPalletSummary.PackID, dbo.vw_DebitPackPalletSummary.IsBin FROM dbo.vw_DebitPackPalletSummary"
        ' The WHERE clause is built outside the Try, so an exception thrown here reaches the
        ' caller unwrapped.
        sqlWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The Using block disposes the command after ExecuteDataTable has returned its table.
            Using dbCommand As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, Me.mdbTransaction, filterArgs, strSelectStatement, sqlWhere, sqlOrderBy, sqlGroupBy)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)
            End Using
        Catch ex As Exception
            ' Callers receive a plain Exception that holds only the original message. The original
            ' exception type and stack trace are not carried along, so a caller cannot catch a
            ' specific exception type from this method.
            Throw New Exception(ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Only stores the two arguments; no database work happens until ListAsDataTable is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction

    End Sub

    <System.Reflection.DefaultMember("Pallet")> _
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region "Getter and setters"

        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey("vw_DebitPackPalletSummary", "Pallet")> _
        Public Property Pallet(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The fallback argument here is an empty string, while the other String properties
                ' pass CStr(Nothing).
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Pallet, "")
            End Get
            Set(ByVal value As String)
                ' Pallet is sent as DbType.AnsiString, whereas Pack, Product, LineNumber and
                ' PalletProduct use DbType.String.
                SetFilter(TABLE_NAME, FieldNames.Pallet, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property Pack(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Pack, CStr(Nothing))
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Pack, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, CStr(Nothing))
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Product, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LineNumber, CStr(Nothing))
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LineNumber, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PalletProduct(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletProduct, CStr(Nothing))
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletProduct, DbType.String, value, arithOperator)
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                ' CInt(Nothing) evaluates to 0, so 0 is the fallback argument for this and the
                ' other Int32 getters.
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.PalletId, CInt(Nothing))
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only and list-valued: passes the whole list plus two extra name strings to a
        ''' SetFilter overload. It targets the same PalletId column as the single-value property.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of System.Int32)
            Set(ByVal value As System.Collections.Generic.List(Of System.Int32))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.ProductId, CInt(Nothing))
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern as PalletIds, aimed at the ProductId column.
        ''' </summary>
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of System.Int32)
            Set(ByVal value As System.Collections.Generic.List(Of System.Int32))
                SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.OrderLineId, CInt(Nothing))
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern, aimed at the OrderLineID column.
        ''' </summary>
        Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of System.Int32)
            Set(ByVal value As System.Collections.Generic.List(Of System.Int32))
                SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
            End Set
        End Property
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                ' CDec(Nothing) evaluates to 0D, which becomes the fallback argument.
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, FieldNames.PricePerUnit, CDec(Nothing))
            End Get
            Set(ByVal value As System.Decimal)
                SetFilter(TABLE_NAME, FieldNames.PricePerUnit, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property DebitNoteId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.DebitNoteId, CInt(Nothing))
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.DebitNoteId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern, aimed at the DebitNoteID column.
        ''' </summary>
        Public WriteOnly Property DebitNoteIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of System.Int32)
            Set(ByVal value As System.Collections.Generic.List(Of System.Int32))
                SetFilter(TABLE_NAME, FieldNames.DebitNoteId, DbType.Int32, value, arithOperator, "DebitNoteIds", "DebitNoteIds")
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                ' CDate(Nothing) evaluates to DateTime.MinValue, which becomes the fallback
                ' argument.
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, FieldNames.DeletedDate, CDate(Nothing))
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Hands both bounds to SetDateRange for the DeletedDate column and takes no operator
        ''' argument.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub
        Public Property PackId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, FieldNames.PackId, CInt(Nothing))
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Same list pattern, aimed at the PackID column.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of System.Int32)
            Set(ByVal value As System.Collections.Generic.List(Of System.Int32))
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property
        Public Property IsBin(Optional ByVal arithOperator As String = "=") As System.Boolean
            Get
                ' CBool(Nothing) evaluates to False, which becomes the fallback argument.
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, FieldNames.IsBin, CBool(Nothing))
            End Get
            Set(ByVal value As System.Boolean)
                SetFilter(TABLE_NAME, FieldNames.IsBin, DbType.Boolean, value, arithOperator)
            End Set
        End Property

#End Region

    End Class

    ''' <summary>
    ''' The constant values are the view's column names exactly as the SELECT spells them.
    ''' OrderLineId, DebitNoteId and PackId differ in case from the matching property names.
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
        Public Const DebitNoteId As String = "DebitNoteID"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const PackId As String = "PackID"
        Public Const IsBin As String = "IsBin"
        ''' <summary>
        ''' Selects the same thirteen columns in the same order as ListAsDataTable, but without the
        ''' dbo.vw_DebitPackPalletSummary prefix on each column.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  Pallet, Pack, Product, LineNumber, PalletProduct, PalletId, ProductId, OrderLineID, PricePerUnit, DebitNoteID, DeletedDate, PackID, IsBin FROM dbo.vw_DebitPackPalletSummary"

        Public Shared Function ToArray() As String()
            ' An upper bound of 12 gives 13 slots, indices 0 to 12, one per column. The bound must
            ' grow if a column is added.
            Dim arrFields(12) As String
            arrFields(0) = FieldNames.Pallet
            arrFields(1) = FieldNames.Pack
            arrFields(2) = FieldNames.Product
            arrFields(3) = FieldNames.LineNumber
            arrFields(4) = FieldNames.PalletProduct
            arrFields(5) = FieldNames.PalletId
            arrFields(6) = FieldNames.ProductId
            arrFields(7) = FieldNames.OrderLineId
            arrFields(8) = FieldNames.PricePerUnit
            arrFields(9) = FieldNames.DebitNoteId
            arrFields(10) = FieldNames.DeletedDate
            arrFields(11) = FieldNames.PackId
            arrFields(12) = FieldNames.IsBin

            Return arrFields
        End Function

    End Class

    ''' <summary>
    ''' Each value is a column's zero-based position in the SELECT list used by ListAsDataTable. For
    ''' example, PackId = 11 points at PackID, the twelfth column.
    ''' </summary>
    Enum ListAsDataTableColumnIndex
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
