''' <summary>
''' Runs a read-only query against a database view and returns its rows as a DataTable with five
''' columns: a purchase order id, an inwards receipt id and number, a pallet count and a product id.
''' A caller first builds a nested FilterArguments, whose properties record per-column conditions
''' under this view's table name. It then passes those conditions to ListAsDataTable, which turns
''' them into a WHERE clause and runs the SELECT with the system arguments and transaction given to
''' the constructor. FieldNames, the column index enum, CreateTable and both SELECT texts all list
''' the same columns in the same order, and readers of the results rely on that order.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class vw_PurchaseOrderInstorePallets

  ''' <summary>
  ''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable, so every
  ''' query from this instance uses the same system arguments.
  ''' </summary>
  Private mSysArgs As Torvovia.Interfaces.ISystemArguments
  ''' <summary>
  ''' Passed to both command creation and execution. This instance never begins, commits or rolls
  ''' back the transaction itself.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

#Region " Table Constant "

  ''' <summary>
  ''' Names the DataTable that CreateTable builds and serves as the table key for every filter that
  ''' FilterArguments records.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_PurchaseOrderInstorePallets"

#End Region

#Region " Property Name Converter "

  ''' <summary>
  ''' Return the Field/Column Name from the property's display name attribute or actual field/name.
  ''' </summary>
  '''
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    ' Each field constant has the same text as the property it belongs to, so a match returns
    ' m.Name unchanged. For example, a member named "ProductId" yields "ProductId".
    Select Case m.Name
      Case vw_PurchaseOrderInstorePallets.FieldNames.PurchaseOrderId : Return vw_PurchaseOrderInstorePallets.FieldNames.PurchaseOrderId
      Case vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptId : Return vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptId
      Case vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptNumber : Return vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptNumber
      Case vw_PurchaseOrderInstorePallets.FieldNames.InstorePallets : Return vw_PurchaseOrderInstorePallets.FieldNames.InstorePallets
      Case vw_PurchaseOrderInstorePallets.FieldNames.ProductId : Return vw_PurchaseOrderInstorePallets.FieldNames.ProductId
    End Select

    ' Any member not listed above ends here. For example, the write-only list property ProductIds
    ' has the name "ProductIds", so using it in a filter expression throws.
    Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

  End Function

#End Region

  '
  ' DO NOT MODIFY THIS CODE BLOCK
  '
#Region " Generated Section "

  Public Overrides Function ToString() As String
    ' Returns the class name rather than any column values.
    Return Me.GetType().Name
  End Function

  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  '
  ' DO NOT MODIFY THIS CODE BLOCK
  '
#Region " DataTable Support "

  ' Create the Table with the default columns.
  Public Shared Shadows Function CreateTable(Optional ByVal withPropertyNames As Boolean = False) As System.Data.DataTable

    ' The table is named after the view, so its TableName matches the instance property of the
    ' same name.
    Dim table As New System.Data.DataTable(vw_PurchaseOrderInstorePallets.TABLE_NAME)

    With table.Columns

      ' Columns are added in the order of ListAsDataTableColumnIndex, so index 2 is always the
      ' string receipt number and the other four are Int32.
      If (withPropertyNames) Then
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.PurchaseOrderId, GetType(System.Int32))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptId, GetType(System.Int32))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptNumber, GetType(System.String))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.InstorePallets, GetType(System.Int32))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.ProductId, GetType(System.Int32))
      Else
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.PurchaseOrderId, GetType(System.Int32))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptId, GetType(System.Int32))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptNumber, GetType(System.String))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.InstorePallets, GetType(System.Int32))
        .Add(vw_PurchaseOrderInstorePallets.FieldNames.ProductId, GetType(System.Int32))
      End If

    End With

    ' The table has columns but no rows.
    Return table

  End Function

  ' Returns a filtered list of vw_PurchaseOrderInstorePallets's as a datatable.
  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    ' Create the select command.
    Dim sqlSelect As String = "SELECT  dbo.vw_PurchaseOrderInstorePallets.PurchaseOrderId, dbo.vw_PurchaseOrderInstorePallets.InwardsReceiptId, dbo.vw_PurchaseOrderInstorePallets.InwardsReceiptNumber, dbo.vw_PurchaseOrderInstorePallets.InstorePallets, dbo.vw_PurchaseOrderInstorePallets.ProductId FROM dbo.vw_PurchaseOrderInstorePallets"

    ' Create the filter's where clause.
    Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    ' Kept separate from sqlWhere because CreateCommand takes the select, where, order-by and
    ' group-by parts as separate arguments.
    Dim sqlOrderBy As String = String.Empty
    Dim sqlGroupBy As String = String.Empty
    Dim table As System.Data.DataTable

    Try
      ' Create the command object.
      Using command As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(Me.mSysArgs, Me.mdbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
        table = Torvovia.Core.Data.ExecuteDataTable(Me.mSysArgs, Me.mdbTransaction, command)
      End Using

      Return table

    Catch ex As System.Exception
      ' Callers get a plain System.Exception that holds only the original message text, so they
      ' cannot catch provider-specific exception types from this method.
      Throw New System.Exception(ex.Message)

    End Try

  End Function

#End Region

  ' Constructor.
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
    ' Both values must be supplied here, because ListAsDataTable reads them and no other member
    ' sets them.
    Me.mSysArgs = sysArgs
    Me.mdbTransaction = transaction
  End Sub

#End Region

#Region " Filter Arguments "

  ''' <summary>
  ''' Class that holds the (structured) filter for use with the List method.
  ''' </summary>
  '''
  Public Class FilterArguments : Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' Holds no state of its own. Every filter below is stored and read back through the base
    ''' class's SetFilter and GetFilterValue.
    ''' </summary>
    Public Sub New()
      MyBase.New()
    End Sub

    ' Add the filters.
    ' ================

#Region " PurchaseOrderId Filter "

    <System.ComponentModel.DisplayName("False")>
    <Torvovia.Interfaces.RadPropertyKey("vw_PurchaseOrderInstorePallets", "PurchaseOrderId")>
    Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The getter ignores arithOperator and returns the stored value for this column, or 0 if
        ' none has been set. Setting PurchaseOrderId(">=") = 100 records the column, Int32, the
        ' value 100 and the operator ">=".
        Return Me.GetFilterValue(Of Integer)(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.PurchaseOrderId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.PurchaseOrderId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only because it stores a list of values under the same PurchaseOrderId column as the
    ''' single-value property. It passes two extra name arguments through to the base SetFilter
    ''' overload.
    ''' </summary>
    Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.PurchaseOrderId, System.Data.DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
      End Set
    End Property

#End Region

#Region " InwardsReceiptId Filter "

    ''' <summary>
    ''' Works like PurchaseOrderId: the getter returns 0 when no filter has been set, and the setter
    ''' records the value together with the operator.
    ''' </summary>
    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Stores a list of receipt ids against the InwardsReceiptId column, the same column as the
    ''' single-value property above.
    ''' </summary>
    Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptId, System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
      End Set
    End Property

#End Region

#Region " InwardsReceiptNumber Filter "

    ''' <summary>
    ''' The only filter that uses DbType.String. It has no list variant, so a caller can match only
    ''' one receipt number per property call.
    ''' </summary>
    Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptNumber, "")
      End Get
      Set(ByVal value As String)
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.InwardsReceiptNumber, System.Data.DbType.String, value, arithOperator)
      End Set
    End Property

#End Region

#Region " InstorePallets Filter "

    ''' <summary>
    ''' Filters on the pallet count column. An operator such as "&gt;" lets callers select rows
    ''' above a threshold instead of an exact count.
    ''' </summary>
    Public Property InstorePallets(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.InstorePallets, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.InstorePallets, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

#End Region

#Region " ProductId Filter "

    ''' <summary>
    ''' Returns 0 when no product filter has been set, so a stored filter of 0 cannot be told apart
    ''' from having no filter.
    ''' </summary>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.ProductId, 0)
      End Get
      Set(ByVal value As Integer)
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Stores a list of product ids against the ProductId column and shares that column key with
    ''' the single-value property.
    ''' </summary>
    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        Me.SetFilter(vw_PurchaseOrderInstorePallets.TABLE_NAME, vw_PurchaseOrderInstorePallets.FieldNames.ProductId, System.Data.DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
      End Set
    End Property

#End Region

  End Class

#End Region

#Region " Field Names "

  ''' <summary>
  ''' Each constant's text equals both the column name and the property name. GetPropertysFieldName
  ''' and the filter setters depend on that match.
  ''' </summary>
  Public Class FieldNames

    Public Const PurchaseOrderId As String = "PurchaseOrderId"
    Public Const InwardsReceiptId As String = "InwardsReceiptId"
    Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
    Public Const InstorePallets As String = "InstorePallets"
    Public Const ProductId As String = "ProductId"

    ''' <summary>
    ''' Uses unqualified column names, but selects the same five columns in the same order as the
    ''' SELECT built in ListAsDataTable.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderId, InwardsReceiptId, InwardsReceiptNumber, InstorePallets, ProductId FROM dbo.vw_PurchaseOrderInstorePallets"

    ' Returns all fields.
    '
    Public Shared Function ToArray() As String()

      ' The array order matches the enum below, so ToArray()(i) is the name of column index i.
      Return New String() {
        PurchaseOrderId,
        InwardsReceiptId,
        InwardsReceiptNumber,
        InstorePallets,
        ProductId
      }

    End Function

  End Class

#End Region

#Region " Column Index Enumeration "

  ''' <summary>
  ''' Values run from 0 to 4 in SELECT order. For example,
  ''' row(ListAsDataTableColumnIndex.InstorePallets) reads column 3 of a ListAsDataTable result.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer

    PurchaseOrderId
    InwardsReceiptId
    InwardsReceiptNumber
    InstorePallets
    ProductId

  End Enum

#End Region

End Class
