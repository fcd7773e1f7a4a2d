' Reads despatch detail rows from the dbo.vw_ServiceInvoiceDespatchDetails view into a DataTable,
' optionally filtered. A caller builds a FilterArguments instance: single-value properties store
' one column, DbType, value and operator each; the "Ids" properties store lists of ids; and
' DespatchDateRangeSet stores a date range. ListAsDataTable passes those arguments to the shared
' Data helpers, which build the where clause and the command and run it under the system arguments
' and transaction given to the constructor. Several column names differ in case from their member
' names, such as DespatchID and OrderID. FieldNames, GetPropertysFieldName, the SELECT text and
' ListAsDataTableColumnIndex must list the same sixteen columns in the same order.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
<DataContract> Public Class vw_ServiceInvoiceDespatchDetails

  ''' <summary>
  ''' Stored by the constructor and handed to every Data call in ListAsDataTable.
  ''' </summary>
  Private mSysArgs As ISystemArguments

  ''' <summary>
  ''' Passed with mSysArgs so the query runs under the transaction the caller supplied at
  ''' construction.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

  Public Const TABLE_NAME As String = "vw_ServiceInvoiceDespatchDetails"

  ''' <summary>
  ''' Maps a member name to its view column. Most names map unchanged, but "DespatchId" yields
  ''' "DespatchID" and "OrderId" yields "OrderID", so callers must use this result rather than the
  ''' member name. Any name outside the sixteen raises NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Dim reply As String
    Select Case m.Name
      Case "DespatchId" : reply = "DespatchID"
      Case "DespatchRef" : reply = "DespatchRef"
      Case "DespatchDate" : reply = "DespatchDate"
      Case "OrderId" : reply = "OrderID"
      Case "OrderNumber" : reply = "OrderNumber"
      Case "Packs" : reply = "Packs"
      Case "ProductCode" : reply = "ProductCode"
      Case "ProductDescription" : reply = "ProductDescription"
      Case "FruitPerPack" : reply = "FruitPerPack"
      Case "Weight" : reply = "Weight"
      Case "ProductId" : reply = "ProductId"
      Case "Size" : reply = "Size"
      Case "Price" : reply = "Price"
      Case "SupplierId" : reply = "SupplierId"
      Case "SupplierCode" : reply = "SupplierCode"
      Case "SupplierDescription" : reply = "SupplierDescription"
      Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return reply
  End Function

  ''' <summary>
  ''' Returns the runtime type's name, so a derived class would report its own name.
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
  ''' Selects all sixteen view columns with the filters in filterArgs applied and returns them as a
  ''' new DataTable; the same instance can be called repeatedly with different filters.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    ' Both top-related arguments are always empty from this method.
    Dim selectTop As String = String.Empty
    Dim parameterizedTop As String = String.Empty
    ' The column order here fixes the DataTable column order that ListAsDataTableColumnIndex
    ' relies on; inserting or moving a column shifts every index after it.
    Dim sql As String = "SELECT  dbo.vw_ServiceInvoiceDespatchDetails.DespatchID, dbo.vw_ServiceInvoiceDespatchDetails.DespatchRef, dbo.vw_ServiceInvoiceDespatchDetails.DespatchDate, dbo.vw_ServiceInvoiceDespatchDetails.OrderID, dbo.vw_ServiceInvoiceDespatchDetails.OrderNumber, dbo.vw_ServiceInvoiceDespatchDetails.Packs, dbo.vw_ServiceInvoiceDespatchDetails.ProductCode, dbo.vw_ServiceInvoiceDespatchDetails.ProductDescription, dbo.vw_ServiceInvoiceDespatchDetails.FruitPerPack, dbo.vw_ServiceInvoiceDespatchDetails.Weight, dbo.vw_ServiceInvoiceDespatchDetails.ProductId, dbo.vw_ServiceInvoiceDespatchDetails.Size, dbo.vw_ServiceInvoiceDespatchDetails.Price, dbo.vw_ServiceInvoiceDespatchDetails.SupplierId, dbo.vw_ServiceInvoiceDespatchDetails.SupplierCode, dbo.vw_ServiceInvoiceDespatchDetails.SupplierDescription FROM dbo.vw_ServiceInvoiceDespatchDetails"
    ' Built before the Try, so a failure here reaches the caller as the original exception.
    Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

    Try
      Dim dt As System.Data.DataTable
      ' The command is disposed as soon as the table is filled; only the DataTable outlives this
      ' block.
      Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, selectTop, parameterizedTop)
        dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
      Return dt
    Catch ex As Exception
      ' Callers receive a plain Exception holding only the message; the original type and inner
      ' exception are not kept.
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Both values are kept as given and reused by every later ListAsDataTable call on this instance.
  ''' </summary>
  Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)

    mSysArgs = sysArgs
    mdbTransaction = transaction

  End Sub

  ''' <summary>
  ''' Each property names one view column through FieldNames and stores or reads its filter through
  ''' the base class SetFilter and GetFilterValue. The arithOperator index argument defaults to "="
  ''' and is passed with every value set.
  ''' </summary>
  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary> Gets/sets the filter value for the DespatchId field.</summary>
    <DisplayName("False"), RadPropertyKey(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchId)>
    Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The default argument Nothing arrives as 0 because the type argument is Integer.
        Return GetFilterValue(Of Integer)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchId, Nothing)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' Write-only: stores a list of ids against the DespatchID column, with "DespatchIds"
        ' passed as the extra name arguments; no getter can read the list back.
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchId, DbType.Int32, value, arithOperator, "DespatchIds", "DespatchIds")
      End Set
    End Property

    Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
      Get
        ' String filters pass "" as the default, not Nothing.
        Return GetFilterValue(Of String)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchRef, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchRef, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchDate, Nothing)
      End Get
      Set(ByVal value As Date)
        ' Stored with DbType.DateTime, so any time part of the value is included.
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Stores a from/to pair for the DespatchDate column in one call through SetDateRange, rather
    ''' than through two separate operator-based filters.
    ''' </summary>
    Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.DespatchDate, fromDate, toDate)
    End Sub

    Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.OrderId, Nothing)
      End Get
      Set(ByVal value As Integer)
        ' Filters the OrderID column; the FieldNames constant supplies the upper-case D.
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.OrderId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' Id-list counterpart of OrderId, using the same OrderID column with "OrderIds" as the
        ' extra name arguments.
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.OrderId, DbType.Int32, value, arithOperator, "OrderIds", "OrderIds")
      End Set
    End Property

    Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.OrderNumber, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.OrderNumber, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property Packs(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Packs, Nothing)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Packs, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.ProductCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.ProductCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.ProductDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.ProductDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.FruitPerPack, Nothing)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Weight, Nothing)
      End Get
      Set(ByVal value As Decimal)
        ' Weight, like Price, is filtered as DbType.Decimal, and its default argument Nothing
        ' arrives as 0D.
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Weight, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.ProductId, Nothing)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.ProductId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
      End Set
    End Property

    Public Property Size(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Size, Nothing)
      End Get
      Set(ByVal value As Integer)
        ' Size is filtered as an Int32 value.
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Size, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property Price(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Price, Nothing)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.Price, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.SupplierId, Nothing)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.SupplierId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        ' Id-list counterpart of SupplierId, with "SupplierIds" as the extra name arguments.
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property

    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.SupplierCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.SupplierCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.SupplierDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(vw_ServiceInvoiceDespatchDetails.TABLE_NAME, vw_ServiceInvoiceDespatchDetails.FieldNames.SupplierDescription, DbType.String, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Column names as the view spells them; the DespatchId and OrderId constants end in "ID" and
  ''' must keep that casing to match GetPropertysFieldName and the SELECT text.
  ''' </summary>
  Public Class FieldNames

    Public Const DespatchId As String = "DespatchID"
    Public Const DespatchRef As String = "DespatchRef"
    Public Const DespatchDate As String = "DespatchDate"
    Public Const OrderId As String = "OrderID"
    Public Const OrderNumber As String = "OrderNumber"
    Public Const Packs As String = "Packs"
    Public Const ProductCode As String = "ProductCode"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const FruitPerPack As String = "FruitPerPack"
    Public Const Weight As String = "Weight"
    Public Const ProductId As String = "ProductId"
    Public Const Size As String = "Size"
    Public Const Price As String = "Price"
    Public Const SupplierId As String = "SupplierId"
    Public Const SupplierCode As String = "SupplierCode"
    Public Const SupplierDescription As String = "SupplierDescription"

    ''' <summary>
    ''' Lists the same sixteen columns in the same order as ListAsDataTable, but without the schema
    ''' and view prefix.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  DespatchID, DespatchRef, DespatchDate, OrderID, OrderNumber, Packs, ProductCode, ProductDescription, FruitPerPack, Weight, ProductId, Size, Price, SupplierId, SupplierCode, SupplierDescription FROM dbo.vw_ServiceInvoiceDespatchDetails"

    ''' <summary>
    ''' Returns the names in select order, so position i matches ListAsDataTableColumnIndex value i.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {DespatchId, DespatchRef, DespatchDate, OrderId, OrderNumber, Packs, ProductCode, ProductDescription, FruitPerPack, Weight, ProductId, Size, Price, SupplierId, SupplierCode, SupplierDescription}
    End Function

  End Class

  ''' <summary>
  ''' Zero-based column positions in the ListAsDataTable result; for example, Price is 12 because it
  ''' is the thirteenth column in the SELECT, after Size at 11.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    DespatchId = 0
    DespatchRef = 1
    DespatchDate = 2
    OrderId = 3
    OrderNumber = 4
    Packs = 5
    ProductCode = 6
    ProductDescription = 7
    FruitPerPack = 8
    Weight = 9
    ProductId = 10
    Size = 11
    Price = 12
    SupplierId = 13
    SupplierCode = 14
    SupplierDescription = 15
  End Enum

End Class
