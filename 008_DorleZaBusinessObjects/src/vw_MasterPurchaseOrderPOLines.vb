' Reads rows of the database view vw_MasterPurchaseOrderPOLines into a DataTable and describes the
' view's seven columns for callers. A caller fills the nested FilterArguments by setting its
' properties. Each setter records a column, a DbType, a value and a comparison operator on the
' base filter class. ListAsDataTable then turns those recorded filters into a WHERE clause and
' runs a fixed SELECT through the Torvovia.Core.Data helpers, using the system arguments and
' transaction held since construction. The SELECT list, FieldNames.ToArray and
' ListAsDataTableColumnIndex all use the same column order, so result columns can be read either
' by position or by name.
Imports Torvovia.Core

<System.Runtime.Serialization.DataContract>
Public Class vw_MasterPurchaseOrderPOLines

    ''' <summary>
    ''' Returned by TableName and passed as the table key by every FilterArguments property, so each
    ''' recorded filter is tagged with this view's name.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_MasterPurchaseOrderPOLines"

    ''' <summary>
    ''' Maps a member's Name to the view column it filters on. MpoQuantity becomes MPOQuantity,
    ''' which differs only in case. Any name outside the seven cases throws NotSupportedException,
    ''' and that includes TableName.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "MasterPurchaseOrderId"
                Return "MasterPurchaseOrderId"
            Case "MasterPurchaseOrderPurchasedProductId"
                Return "MasterPurchaseOrderPurchasedProductId"
            Case "ProductId"
                Return "ProductId"
            Case "PalletTypeId"
                Return "PalletTypeId"
            Case "MpoQuantity"
                Return "MPOQuantity"
            Case "PricePerUnit"
                Return "PricePerUnit"
            Case "ReceiptedQuantity"
                Return "ReceiptedQuantity"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.GetType.Name
    End Function

    Public ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Runs the fixed SELECT against the view with the conditions held in filterArgs and returns
    ''' the rows. The FROM and ORDER BY parts are passed empty, so no ordering is requested and row
    ''' order is left to the database.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable


        ' Columns appear in ListAsDataTableColumnIndex order, so index 4 of the result is
        ' MPOQuantity and index 6 is ReceiptedQuantity.
        Dim selectStatement As String = "SELECT  dbo.vw_MasterPurchaseOrderPOLines.MasterPurchaseOrderId, dbo.vw_MasterPurchaseOrderPOLines.MasterPurchaseOrderPurchasedProductId, dbo.vw_MasterPurchaseOrderPOLines.ProductId, dbo.vw_MasterPurchaseOrderPOLines.PalletTypeId, dbo.vw_MasterPurchaseOrderPOLines.MPOQuantity, dbo.vw_MasterPurchaseOrderPOLines.PricePerUnit, dbo.vw_MasterPurchaseOrderPOLines.ReceiptedQuantity FROM dbo.vw_MasterPurchaseOrderPOLines"
        Dim fromStatement As String = String.Empty
        Dim whereStatement As String
        Dim orderByStatement As String = String.Empty

        ' The WHERE text is derived from filterArgs before the command is built, and filterArgs is
        ' then handed to CreateCommand alongside it.
        whereStatement = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Dim dt As DataTable
        Try
            ' Using disposes the command once the table has been filled. The stored system
            ' arguments and transaction go to both helper calls, so the query runs with the
            ' transaction given to the constructor.
            Using cm As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, selectStatement, whereStatement, fromStatement, orderByStatement)
                dt = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, cm)
            End Using
            Return dt
        Catch ex As System.Exception
            Throw New System.Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Only keeps the system arguments and transaction for later ListAsDataTable calls; nothing is
    ''' opened or checked here.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub

    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Collects filter conditions for ListAsDataTable. Each setter records the column name, DbType,
    ''' value and operator through the base class, and each getter reads the recorded value back
    ''' with a typed fallback.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        ''' <summary>
        ''' Only this property carries the DisplayName and RadPropertyKey attributes, and
        ''' RadPropertyKey names this view and column.
        ''' </summary>
        <System.ComponentModel.DisplayName("False"), Torvovia.Interfaces.RadPropertyKey("vw_MasterPurchaseOrderPOLines", "MasterPurchaseOrderId")>
        Public Property MasterPurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' 0 is the fallback value handed to GetFilterValue when reading this filter.
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MasterPurchaseOrderId", 0)
            End Get
            Set(ByVal value As Integer)
                ' The operator defaults to "=". Setting MasterPurchaseOrderId(">") = 100 records a
                ' greater-than test on that column with the value 100 instead.
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MasterPurchaseOrderId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' This list form filters the same MasterPurchaseOrderId column against several values. It
        ''' is write-only, and it passes MasterPurchaseOrderIds twice as extra name arguments to the
        ''' base SetFilter.
        ''' </summary>
        Public WriteOnly Property MasterPurchaseOrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MasterPurchaseOrderId", DbType.Int32, value, arithOperator, "MasterPurchaseOrderIds", "MasterPurchaseOrderIds")
            End Set
        End Property

        Public Property MasterPurchaseOrderPurchasedProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MasterPurchaseOrderPurchasedProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MasterPurchaseOrderPurchasedProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property MasterPurchaseOrderPurchasedProductIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MasterPurchaseOrderPurchasedProductId", DbType.Int32, value, arithOperator, "MasterPurchaseOrderPurchasedProductIds", "MasterPurchaseOrderPurchasedProductIds")
            End Set
        End Property

        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property

        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "PalletTypeId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
            Set(ByVal value As System.Collections.Generic.List(Of Integer))
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' Filters on the column spelled MPOQuantity as a Decimal, matching GetPropertysFieldName
        ''' and FieldNames; the fallback when reading is Decimal.Zero.
        ''' </summary>
        Public Property MpoQuantity(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MPOQuantity", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "MPOQuantity", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PricePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "PricePerUnit", Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "PricePerUnit", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ReceiptedQuantity is read and set as an Integer with DbType.Int32, unlike the Decimal
        ''' MpoQuantity and PricePerUnit above.
        ''' </summary>
        Public Property ReceiptedQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "ReceiptedQuantity", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(vw_MasterPurchaseOrderPOLines.TABLE_NAME, "ReceiptedQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Column-name constants for callers that read results by name. MpoQuantity holds MPOQuantity,
    ''' the spelling the view and the SELECT use.
    ''' </summary>
    Public Class FieldNames
        Public Const MasterPurchaseOrderId As String = "MasterPurchaseOrderId"
        Public Const MasterPurchaseOrderPurchasedProductId As String = "MasterPurchaseOrderPurchasedProductId"
        Public Const ProductId As String = "ProductId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const MpoQuantity As String = "MPOQuantity"
        Public Const PricePerUnit As String = "PricePerUnit"
        Public Const ReceiptedQuantity As String = "ReceiptedQuantity"
        ''' <summary>
        ''' Holds the same seven columns in the same order as the ListAsDataTable SELECT, without
        ''' the table prefix and with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  MasterPurchaseOrderId, MasterPurchaseOrderPurchasedProductId, ProductId, PalletTypeId, MPOQuantity, PricePerUnit, ReceiptedQuantity FROM dbo.vw_MasterPurchaseOrderPOLines"

        ''' <summary>
        ''' Builds a new array on each call, in column-index order, so element i names the column at
        ''' ListAsDataTableColumnIndex i.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {MasterPurchaseOrderId, MasterPurchaseOrderPurchasedProductId, ProductId, PalletTypeId, MpoQuantity, PricePerUnit, ReceiptedQuantity}
        End Function
    End Class

    ''' <summary>
    ''' Gives the column positions in the table ListAsDataTable returns, following its SELECT list
    ''' from 0 to 6.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex

        MasterPurchaseOrderId = 0

        MasterPurchaseOrderPurchasedProductId = 1

        ProductId = 2

        PalletTypeId = 3

        MpoQuantity = 4

        PricePerUnit = 5

        ReceiptedQuantity = 6

    End Enum

End Class
