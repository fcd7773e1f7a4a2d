' Reads report rows from the database view through one fixed SELECT, narrowed by filter values the
' caller sets on the nested FilterArguments class. A caller builds the object with system
' arguments and a transaction, fills a FilterArguments, and passes it to ListAsDataTable. That
' method turns the filters into a WHERE clause, builds a command that reuses the stored arguments
' and transaction, and returns the rows as a DataTable. FieldNames, ListAsDataTableColumnIndex and
' the SELECT text all list the same sixteen columns in the same order, so a change to one needs
' the same change in the others.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection

<DataContract>
Public Class vw_AllocationMarshallingReportRice

''' <summary>
''' Every filter property uses this name as its table key, and TableName returns it, so changing it
''' moves all filters and the reported name together.
''' </summary>
Public Const TABLE_NAME As String = "vw_AllocationMarshallingReportRice"

   ''' <summary>
   ''' Maps a member's name to its view column name, for example "PoNumber" to "PONumber" and
   ''' "OrderId" to "OrderID"; most names map to themselves. Only the sixteen single-value filter
   ''' properties are matched.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
       Dim mName As String = m.Name
       Select Case mName
           Case "OrderId"
                   Return "OrderID"
           Case "DespatchId"
                   Return "DespatchID"
           Case "OrderNumber"
                   Return "OrderNumber"
           Case "PoNumber"
                   Return "PONumber"
           Case "TransportCompanyCode"
               Return "TransportCompanyCode"
           Case "DespatchRef"
               Return "DespatchRef"
           Case "CustomOrderNumber"
               Return "CustomOrderNumber"
           Case "DespatchDate"
               Return "DespatchDate"
           Case "CustomerDescription"
               Return "CustomerDescription"
           Case "DeliveryAddress"
               Return "DeliveryAddress"
           Case "Comment"
               Return "Comment"
           Case "LineNumber"
               Return "LineNumber"
           Case "Product"
               Return "Product"
           Case "Quantity"
               Return "Quantity"
           Case "PackTypeDescription"
               Return "PackTypeDescription"
           Case "PalletNumber"
               Return "PalletNumber"
           Case Else
               ' Any unlisted name throws here, including the list setters OrderIds and
               ' DespatchIds, so each new column needs its own case.
               Throw New NotSupportedException("Using the property '" & mName & "' in filter expressions is not supported.")
       End Select
   End Function

   ''' <summary>
   ''' Returns only the class name and no row values.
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
   ''' Passes empty fields and orderBy strings to CreateCommand along with the fixed SELECT and the
   ''' WHERE text built from filterArgs, then executes the command on the stored arguments and
   ''' transaction.
   ''' </summary>
   Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

   Dim fields As String = String.Empty
   Dim orderBy As String = String.Empty

   ' The order of columns here sets the DataTable column order that ListAsDataTableColumnIndex
   ' relies on; Quantity is the fourteenth column, so its index is 13.
   Dim sql As String = "SELECT  dbo.vw_AllocationMarshallingReportRice.OrderID, dbo.vw_AllocationMarshallingReportRice.DespatchID, dbo.vw_AllocationMarshallingReportRice.OrderNumber, dbo.vw_AllocationMarshallingReportRice.PONumber, dbo.vw_AllocationMarshallingReportRice.TransportCompanyCode, dbo.vw_AllocationMarshallingReportRice.DespatchRef, dbo.vw_AllocationMarshallingReportRice.CustomOrderNumber, dbo.vw_AllocationMarshallingReportRice.DespatchDate, dbo.vw_AllocationMarshallingReportRice.CustomerDescription, dbo.vw_AllocationMarshallingReportRice.DeliveryAddress, dbo.vw_AllocationMarshallingReportRice.Comment, dbo.vw_AllocationMarshallingReportRice.LineNumber, dbo.vw_AllocationMarshallingReportRice.Product, dbo.vw_AllocationMarshallingReportRice.Quantity, dbo.vw_AllocationMarshallingReportRice.PackTypeDescription, dbo.vw_AllocationMarshallingReportRice.PalletNumber FROM dbo.vw_AllocationMarshallingReportRice"

   ' The WHERE clause is built before the command is created, because CreateCommand receives both
   ' the clause and the same filterArgs.
   Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
   
   Try
       ' Only the command sits in the Using block, so the command is disposed after execution
       ' while the returned DataTable stays with the caller.
       Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, fields, orderBy)
           Dim dt As DataTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
           Return dt
       End Using
   Catch ex As Exception
       ' Callers receive a plain Exception that carries only the message; the original exception
       ' type, stack trace and inner exception are not passed on.
       Throw New Exception(ex.Message)
   End Try

   End Function
   
''' <summary>
''' Stores both arguments for later use by ListAsDataTable, which hands the same transaction to
''' every command it builds; this class neither opens nor commits that transaction.
''' </summary>
Public Sub New( _
	ByVal sysArgs As ISystemArguments, _
	ByVal transaction As DbTransaction)
	mSysArgs = sysArgs
	mdbTransaction = transaction
   End Sub

   ''' <summary>
   ''' Set only by the constructor and read on each call to ListAsDataTable.
   ''' </summary>
   Private mSysArgs As ISystemArguments
Private mdbTransaction As DbTransaction


   ''' <summary>
   ''' Each property takes an optional comparison operator that defaults to "=". A setter records
   ''' the value by table and column name through SetFilter, with an explicit DbType. A getter reads
   ''' the stored value back through GetFilterValue and passes a type-specific default.
   ''' </summary>
   Public Class FilterArguments
       Inherits Global.Torvovia.Core.BaseFilterArguments


       ''' <summary>
       ''' Only OrderId carries these two attributes; they bind it to this table and the OrderID
       ''' column.
       ''' </summary>
       <System.ComponentModel.DisplayName("False")>
       <RadPropertyKey(vw_AllocationMarshallingReportRice.TABLE_NAME, "OrderID")>
       Public Property OrderId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               ' Passes 0 as the default, so this getter gives the same result for an unset filter
               ' and for a filter set to 0.
               Return Me.GetFilterValue(Of Integer)(vw_AllocationMarshallingReportRice.TABLE_NAME, "OrderID", 0)
           End Get
           Set(ByVal value As Integer)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "OrderID", Global.System.Data.DbType.Int32, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Write-only. It sets a list of values against the same OrderID column as OrderId and
       ''' passes the extra "OrderIds" names to SetFilter.
       ''' </summary>
       Public WriteOnly Property OrderIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "OrderID", Global.System.Data.DbType.Int32, Value, arithOperator, "OrderIds", "OrderIds")
           End Set
       End Property

       ''' <summary>
       ''' Works like OrderId on the DespatchID column, with 0 as the default.
       ''' </summary>
       Public Property DespatchId(Optional ByVal arithOperator As String = "=") As Integer
           Get
               Return Me.GetFilterValue(Of Integer)(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchID", 0)
           End Get
           Set(ByVal value As Integer)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchID", Global.System.Data.DbType.Int32, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Write-only list form of DespatchId. It uses the DespatchID column and the "DespatchIds"
       ''' names.
       ''' </summary>
       Public WriteOnly Property DespatchIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
           Set(ByVal value As List(Of Integer))
               SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchID", Global.System.Data.DbType.Int32, Value, arithOperator, "DespatchIds", "DespatchIds")
           End Set
       End Property

       Public Property OrderNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "OrderNumber", "")
           End Get
           Set(ByVal value As String)
              ' Text columns are bound as DbType.AnsiString, so their values go to the database as
              ' non-Unicode parameters.
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "OrderNumber", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       Public Property PoNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "PONumber", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "PONumber", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       Public Property TransportCompanyCode(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "TransportCompanyCode", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "TransportCompanyCode", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       Public Property DespatchRef(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchRef", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchRef", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       Public Property CustomOrderNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "CustomOrderNumber", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "CustomOrderNumber", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' In Visual Basic, Nothing used as a DateTime is DateTime.MinValue, so an unset date reads
       ''' back as that value and not as a null.
       ''' </summary>
       Public Property DespatchDate(Optional ByVal arithOperator As String = "=") As DateTime
           Get
               Return Me.GetFilterValue(Of DateTime)(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchDate", Nothing)
           End Get
           Set(ByVal value As DateTime)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchDate", Global.System.Data.DbType.DateTime, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' Sets a from-and-to range on the same DespatchDate column through SetDateRange, instead of
       ''' a single value with an operator.
       ''' </summary>
       Public Sub DespatchDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
           SetDateRange(vw_AllocationMarshallingReportRice.TABLE_NAME, "DespatchDate", fromDate, toDate)
       End Sub

       Public Property CustomerDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "CustomerDescription", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "CustomerDescription", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       Public Property DeliveryAddress(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "DeliveryAddress", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "DeliveryAddress", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       Public Property Comment(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "Comment", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "Comment", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' LineNumber is handled as a string here, with an empty default and an AnsiString
       ''' parameter, even though it is named as a number.
       ''' </summary>
       Public Property LineNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "LineNumber", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "LineNumber", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       Public Property Product(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "Product", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "Product", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' The only decimal filter. It is bound as DbType.Decimal, and 0D is passed as its default.
       ''' </summary>
       Public Property Quantity(Optional ByVal arithOperator As String = "=") As Decimal
           Get
               Return Me.GetFilterValue(Of Decimal)(vw_AllocationMarshallingReportRice.TABLE_NAME, "Quantity", 0D)
           End Get
           Set(ByVal value As Decimal)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "Quantity", Global.System.Data.DbType.Decimal, Value, arithOperator)
           End Set
       End Property

       Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "PackTypeDescription", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "PackTypeDescription", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property

       ''' <summary>
       ''' The last filter property. It follows the same string pattern as the other text columns.
       ''' </summary>
       Public Property PalletNumber(Optional ByVal arithOperator As String = "=") As String
           Get
               Return Me.GetFilterValue(Of String)(vw_AllocationMarshallingReportRice.TABLE_NAME, "PalletNumber", "")
           End Get
           Set(ByVal value As String)
              SetFilter(vw_AllocationMarshallingReportRice.TABLE_NAME, "PalletNumber", Global.System.Data.DbType.AnsiString, Value, arithOperator)
           End Set
       End Property


   End Class

   ''' <summary>
   ''' The constants hold the view column names, which match what GetPropertysFieldName returns for
   ''' the property of the same name.
   ''' </summary>
   Public Class FieldNames

       Public Const OrderId As String = "OrderID"
       Public Const DespatchId As String = "DespatchID"
       Public Const OrderNumber As String = "OrderNumber"
       Public Const PoNumber As String = "PONumber"
       Public Const TransportCompanyCode As String = "TransportCompanyCode"
       Public Const DespatchRef As String = "DespatchRef"
       Public Const CustomOrderNumber As String = "CustomOrderNumber"
       Public Const DespatchDate As String = "DespatchDate"
       Public Const CustomerDescription As String = "CustomerDescription"
       Public Const DeliveryAddress As String = "DeliveryAddress"
       Public Const Comment As String = "Comment"
       Public Const LineNumber As String = "LineNumber"
       Public Const Product As String = "Product"
       Public Const Quantity As String = "Quantity"
       Public Const PackTypeDescription As String = "PackTypeDescription"
       Public Const PalletNumber As String = "PalletNumber"
       ''' <summary>
       ''' Uses the same sixteen columns in the same order as the SELECT in ListAsDataTable, but
       ''' with unqualified column names.
       ''' </summary>
       Public Const OpenRecordSelect As String = "SELECT  OrderID, DespatchID, OrderNumber, PONumber, TransportCompanyCode, DespatchRef, CustomOrderNumber, DespatchDate, CustomerDescription, DeliveryAddress, Comment, LineNumber, Product, Quantity, PackTypeDescription, PalletNumber FROM dbo.vw_AllocationMarshallingReportRice"

       ''' <summary>
       ''' Builds a new array on each call, in SELECT order, so a caller that changes the returned
       ''' array affects no other caller.
       ''' </summary>
       Public Shared Function ToArray() As String()

           Return New String() { _
   vw_AllocationMarshallingReportRice.FieldNames.OrderId , _
   vw_AllocationMarshallingReportRice.FieldNames.DespatchId , _
   vw_AllocationMarshallingReportRice.FieldNames.OrderNumber , _
   vw_AllocationMarshallingReportRice.FieldNames.PoNumber , _
   vw_AllocationMarshallingReportRice.FieldNames.TransportCompanyCode , _
   vw_AllocationMarshallingReportRice.FieldNames.DespatchRef , _
   vw_AllocationMarshallingReportRice.FieldNames.CustomOrderNumber , _
   vw_AllocationMarshallingReportRice.FieldNames.DespatchDate , _
   vw_AllocationMarshallingReportRice.FieldNames.CustomerDescription , _
   vw_AllocationMarshallingReportRice.FieldNames.DeliveryAddress , _
   vw_AllocationMarshallingReportRice.FieldNames.Comment , _
   vw_AllocationMarshallingReportRice.FieldNames.LineNumber , _
   vw_AllocationMarshallingReportRice.FieldNames.Product , _
   vw_AllocationMarshallingReportRice.FieldNames.Quantity , _
   vw_AllocationMarshallingReportRice.FieldNames.PackTypeDescription , _
   vw_AllocationMarshallingReportRice.FieldNames.PalletNumber  _
}

       End Function

   End Class

   ''' <summary>
   ''' Each value is the zero-based position of its column in the DataTable from ListAsDataTable.
   ''' Inserting a column in the middle of the SELECT shifts every later value by one.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex As Integer
       OrderId = 0
       DespatchId = 1
       OrderNumber = 2
       PoNumber = 3
       TransportCompanyCode = 4
       DespatchRef = 5
       CustomOrderNumber = 6
       DespatchDate = 7
       CustomerDescription = 8
       DeliveryAddress = 9
       Comment = 10
       LineNumber = 11
       Product = 12
       Quantity = 13
       PackTypeDescription = 14
       PalletNumber = 15
   End Enum

   End Class
