' Reads per-pallet rows from the vw_ReturnInwardsPalletSummary database view, covering receipt,
' pallet, product, pallet type, variety, batch, pack count and weight columns. The outer class
' keeps the system arguments and transaction from its constructor and uses them in
' ListAsDataTable. That method combines a fixed fifteen-column SELECT with a WHERE clause built
' from a FilterArguments instance and returns a DataTable. FilterArguments stores each criterion
' under a column name from FieldNames, GetPropertysFieldName turns a member name into its column
' name, and ListAsDataTableColumnIndex gives each column's position in the result. Two columns are
' named differently from their properties: "PalletTypeID" and "Pallet Type".
Imports System.Reflection
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract>
Public Class vw_ReturnInwardsPalletSummary

    ''' <summary>
    ''' Supplies the system arguments to CreateCommand and ExecuteDataTable; assigned only in the
    ''' constructor.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Caller's transaction, forwarded unchanged to both data calls in ListAsDataTable so the read
    ''' takes part in it.
    ''' </summary>
    Private mdbTransaction As Common.DbTransaction

    ''' <summary>
    ''' Table key passed by every FilterArguments property and returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME = "vw_ReturnInwardsPalletSummary"

    ''' <summary>
    ''' Translates a member name into the view's column name so filter expressions written against
    ''' properties can refer to columns. Most names pass through unchanged, but "PalletTypeId"
    ''' becomes "PalletTypeID" and "PalletType" becomes "Pallet Type". An unlisted name throws
    ''' NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "InwardsReceiptId"
                fieldName = "InwardsReceiptId"
            Case "PalletId"
                fieldName = "PalletId"
            Case "PalletNumber"
                fieldName = "PalletNumber"
            Case "ProductId"
                fieldName = "ProductId"
            Case "Product"
                fieldName = "Product"
            Case "PalletTypeId"
                ' The column name differs from the property name only in letter case.
                fieldName = "PalletTypeID"
            Case "PalletType"
                ' The column name contains a space, which is why the SELECT in ListAsDataTable
                ' wraps it in square brackets.
                fieldName = "Pallet Type"
            Case "VarietyId"
                fieldName = "VarietyId"
            Case "Variety"
                fieldName = "Variety"
            Case "BatchId"
                fieldName = "BatchId"
            Case "BatchCode"
                fieldName = "BatchCode"
            Case "Packs"
                fieldName = "Packs"
            Case "Weight"
                fieldName = "Weight"
            Case "TotalWeight"
                fieldName = "TotalWeight"
            Case "SubVarietyCode"
                fieldName = "SubVarietyCode"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

        Return fieldName
    End Function

    ''' <summary>
    ''' Returns the class name, "vw_ReturnInwardsPalletSummary", rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

#Region "List Methods - Should be almost auto-generated"

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Queries all fifteen columns of the view filtered by filterArgs and returns them as a
    ''' DataTable laid out as ListAsDataTableColumnIndex describes.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

        ' No sort or top value is set here; both go to CreateCommand as empty strings.
        Dim sortBy As String = String.Empty
        Dim top As String = String.Empty
        ' Columns are listed in the same order as FieldNames.ToArray and
        ' ListAsDataTableColumnIndex; [Pallet Type] needs brackets because of the space in its
        ' name.
        Dim selectStmt As String = "SELECT  dbo.vw_ReturnInwardsPalletSummary.InwardsReceiptId, " &
                        "dbo.vw_ReturnInwardsPalletSummary.PalletId, " &
                        "dbo.vw_ReturnInwardsPalletSummary.PalletNumber, " &
                        "dbo.vw_ReturnInwardsPalletSummary.ProductId, " &
                        "dbo.vw_ReturnInwardsPalletSummary.Product, " &
                        "dbo.vw_ReturnInwardsPalletSummary.PalletTypeID, " &
                        "dbo.vw_ReturnInwardsPalletSummary.[Pallet Type], " &
                        "dbo.vw_ReturnInwardsPalletSummary.VarietyId, " &
                        "dbo.vw_ReturnInwardsPalletSummary.Variety, " &
                        "dbo.vw_ReturnInwardsPalletSummary.BatchId, " &
                        "dbo.vw_ReturnInwardsPalletSummary.BatchCode, " &
                        "dbo.vw_ReturnInwardsPalletSummary.Packs, " &
                        "dbo.vw_ReturnInwardsPalletSummary.Weight, " &
                        "dbo.vw_ReturnInwardsPalletSummary.TotalWeight, " &
                        "dbo.vw_ReturnInwardsPalletSummary.SubVarietyCode " &
                "FROM dbo.vw_ReturnInwardsPalletSummary"


        ' The WHERE text is built from the filters held in filterArgs, and filterArgs itself is
        ' also passed to CreateCommand.
        Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Try
            ' The command is disposed when the Using block ends, whether ExecuteDataTable returns
            ' or throws.
            Using command As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStmt, whereClause, sortBy, top)
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)
            End Using
        Catch ex As Exception
            ' Replaces whatever exception occurred with a plain Exception holding only its
            ' message, so the original type and stack trace do not reach the caller.
            Throw New Exception(ex.Message)
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Filter criteria for ListAsDataTable. Each getter reads back a stored criterion for one
    ''' column, and each setter records a value with a comparison operator, "=" unless another is
    ''' passed. For example, Packs("&gt;") = 10 records Packs with "&gt;" and 10.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_ReturnInwardsPalletSummary", "InwardsReceiptId")>
        Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback value given to GetFilterValue for this Integer column.
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.InwardsReceiptId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets one list-valued criterion on the InwardsReceiptId column; being write-only, the
        ''' list cannot be read back through this property.
        ''' </summary>
        Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.InwardsReceiptId, DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
            End Set
        End Property
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property
        Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                ' String filters in this class are typed DbType.AnsiString, which marks them as
                ' non-Unicode text parameters.
                Me.SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.ProductId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        Public Property Product(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.Product, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Product, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' FieldNames.PalletTypeID resolves to the PalletTypeId constant because Visual
                ' Basic identifiers ignore case; its value is "PalletTypeID".
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PalletTypeID, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.PalletTypeID, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.PalletTypeID, DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property
        Public Property PalletType(Optional ByVal arithOperator As String = "=") As String
            Get
                ' Stores the filter under "Pallet Type", the column name containing a space.
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.PalletType, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.PalletType, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.VarietyId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
            End Set
        End Property
        Public Property Variety(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.Variety, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.Variety, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BatchId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.BatchId, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property BatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                Me.SetFilter(TABLE_NAME, FieldNames.BatchId, DbType.Int32, value, arithOperator, "BatchIds", "BatchIds")
            End Set
        End Property
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Packs is an Integer column but, unlike the Id columns, has no list-valued counterpart.
        ''' </summary>
        Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.Packs, 0)
            End Get
            Set(value As Integer)
                Me.SetFilter(TABLE_NAME, FieldNames.Packs, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' 0D is a Decimal literal, so the fallback matches the Decimal type of Weight.
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.Weight, 0D)
            End Get
            Set(value As Decimal)
                ' Weight and TotalWeight filters are sent as DbType.Decimal, matching their
                ' Decimal property type.
                Me.SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property TotalWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.TotalWeight, 0D)
            End Get
            Set(value As Decimal)
                Me.SetFilter(TABLE_NAME, FieldNames.TotalWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property SubVarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(TABLE_NAME, FieldNames.SubVarietyCode, "")
            End Get
            Set(value As String)
                Me.SetFilter(TABLE_NAME, FieldNames.SubVarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names used as filter keys, a plain select text, and ToArray giving all fifteen names
    ''' in SELECT order.
    ''' </summary>
    Public Class FieldNames
        Public Const InwardsReceiptId As String = "InwardsReceiptId"
        Public Const PalletId As String = "PalletId"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const ProductId As String = "ProductId"
        Public Const Product As String = "Product"
        ''' <summary>
        ''' The value keeps the upper-case "ID" used by the view column, while the constant's own
        ''' name ends in "Id".
        ''' </summary>
        Public Const PalletTypeId As String = "PalletTypeID"
        Public Const PalletType As String = "Pallet Type"
        Public Const VarietyId As String = "VarietyId"
        Public Const Variety As String = "Variety"
        Public Const BatchId As String = "BatchId"
        Public Const BatchCode As String = "BatchCode"
        Public Const Packs As String = "Packs"
        Public Const Weight As String = "Weight"
        Public Const TotalWeight As String = "TotalWeight"
        Public Const SubVarietyCode As String = "SubVarietyCode"

        Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, PalletId, PalletNumber, ProductId, Product, PalletTypeID, Pallet Type, VarietyId, Variety, BatchId, BatchCode, Packs, Weight, TotalWeight, SubVarietyCode FROM dbo.vw_ReturnInwardsPalletSummary"

        Public Shared Function ToArray() As String()
            ' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex,
            ' so ToArray()(6) is "Pallet Type".
            Return New String() {InwardsReceiptId, PalletId, PalletNumber, ProductId, Product, PalletTypeId, PalletType, VarietyId, Variety, BatchId, BatchCode, Packs, Weight, TotalWeight, SubVarietyCode}
        End Function
    End Class

    ''' <summary>
    ''' Zero-based column positions in ListAsDataTable's result. For example, PalletType = 6 is the
    ''' seventh selected column and Weight = 12 the thirteenth, so any change to the SELECT order
    ''' must be mirrored here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        InwardsReceiptId = 0
        PalletId = 1
        PalletNumber = 2
        ProductId = 3
        Product = 4
        PalletTypeId = 5
        PalletType = 6
        VarietyId = 7
        Variety = 8
        BatchId = 9
        BatchCode = 10
        Packs = 11
        Weight = 12
        TotalWeight = 13
        SubVarietyCode = 14
    End Enum

    ''' <summary>
    ''' Keeps both arguments for later ListAsDataTable calls; the class does not begin, commit or
    ''' roll back the transaction.
    ''' </summary>
    Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As System.Data.Common.DbTransaction)
        Me.mSysArgs = sysArgs
        Me.mdbTransaction = transaction
    End Sub

End Class
