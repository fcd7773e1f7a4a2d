' Reads the database view vw_PurchaseOrderUnpricedData. A caller fills a FilterArguments object
' with per-column conditions, then passes it to ListAsDataTable on an instance built with system
' arguments and a transaction. ListAsDataTable turns the filters into a where clause, builds a
' command with that instance state, and returns a DataTable of the ten view columns. FieldNames,
' ListAsDataTableColumnIndex and the SELECT in ListAsDataTable list the columns in the same order.
' GetPropertysFieldName maps member names to column names for filter expressions and rejects any
' name outside those ten columns.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()>
Public Class vw_PurchaseOrderUnpricedData
  ''' <summary>
  ''' Returns only the type name, so instances with different system arguments or transactions print
  ''' the same text.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  ''' <summary>
  ''' Gives instance-level access to the shared TABLE_NAME constant, so every instance returns the
  ''' same value.
  ''' </summary>
  Public ReadOnly Property TableName() As String
    Get
      Return vw_PurchaseOrderUnpricedData.TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Maps a reflected member to its view column, and each supported name maps to itself: a member
  ''' named SupplierId yields "SupplierId". Only the ten view columns are accepted.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "PurchaseOrderId" : Return "PurchaseOrderId"
      Case "InvoiceDate" : Return "InvoiceDate"
      Case "InwardsReceiptId" : Return "InwardsReceiptId"
      Case "ReceiptedDate" : Return "ReceiptedDate"
      Case "SupplierId" : Return "SupplierId"
      Case "SupplierDescription" : Return "SupplierDescription"
      Case "Priced" : Return "Priced"
      Case "PurchaseOrderGroupNumber" : Return "PurchaseOrderGroupNumber"
      Case "InwardsReceiptNumber" : Return "InwardsReceiptNumber"
      Case "DeletedDate" : Return "DeletedDate"
      ' Any other member raises NotSupportedException with the member name in the message. For
      ' example, the list property name PurchaseOrderIds is not in the list above, so it is
      ' rejected.
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Collects filter conditions for ListAsDataTable. Each setter passes TABLE_NAME, a column, a
  ''' DbType, the value and an operator that defaults to "=". For example, SupplierId("&gt;") = 5
  ''' records SupplierId, Int32, 5 and "&gt;".
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' These two attributes appear on this property only; the other filter properties carry none.
    ''' </summary>
    <System.ComponentModel.DisplayName("False")>
    <Torvovia.Interfaces.RadPropertyKey("vw_PurchaseOrderUnpricedData", "PurchaseOrderId")>
    Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Reads back through GetFilterValue, keyed by table and column, with 0 as the default
        ' argument.
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PurchaseOrderId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        ' Targets the same singular PurchaseOrderId column as the single-value property and adds
        ' the plural name twice as extra arguments. The property is write-only, so a list that has
        ' been set cannot be read back through it.
        SetFilter(TABLE_NAME, "PurchaseOrderId", System.Data.DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
      End Set
    End Property


    Public Property InvoiceDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        ' Date columns pass DateTime.MinValue as the default argument, as integer columns pass 0.
        Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "InvoiceDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, "InvoiceDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Sets both bounds on InvoiceDate in one SetDateRange call, instead of two operator-based
    ''' sets.
    ''' </summary>
    Public Sub InvoiceDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "InvoiceDate", fromDate, toDate)
    End Sub


    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "InwardsReceiptId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        ' Like PurchaseOrderIds, this filters the singular InwardsReceiptId column from a list of
        ' values.
        SetFilter(TABLE_NAME, "InwardsReceiptId", System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
      End Set
    End Property


    Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "ReceiptedDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, "ReceiptedDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Range counterpart of ReceiptedDate; it passes fromDate and toDate on unchanged.
    ''' </summary>
    Public Sub ReceiptedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "ReceiptedDate", fromDate, toDate)
    End Sub


    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        SetFilter(TABLE_NAME, "SupplierId", System.Data.DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property


    Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        ' Text columns use an empty string as the default argument and DbType.String when setting.
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "SupplierDescription", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "SupplierDescription", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property


    Public Property Priced(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        ' Passes False as the default argument and DbType.Boolean when setting.
        Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, "Priced", False)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(TABLE_NAME, "Priced", System.Data.DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Property PurchaseOrderGroupNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "PurchaseOrderGroupNumber", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "PurchaseOrderGroupNumber", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property


    Public Property InwardsReceiptNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "InwardsReceiptNumber", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "InwardsReceiptNumber", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property


    Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, "DeletedDate", System.Data.DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Range form for DeletedDate. The SELECT in ListAsDataTable has no condition of its own, so
    ''' deleted rows are limited only by filters like this one that the caller sets.
    ''' </summary>
    Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
      SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
    End Sub

    ''' <summary>
    ''' Parameterless constructor; conditions are added afterwards through the properties.
    ''' </summary>
    Public Sub New()
    End Sub
  End Class

  ''' <summary>
  ''' Column-name constants for callers. The constants, OpenRecordSelect and ToArray follow the same
  ''' column order as the enum and the SELECT in ListAsDataTable.
  ''' </summary>
  Public Class FieldNames
    Public Const PurchaseOrderId As String = "PurchaseOrderId"
    Public Const InvoiceDate As String = "InvoiceDate"
    Public Const InwardsReceiptId As String = "InwardsReceiptId"
    Public Const ReceiptedDate As String = "ReceiptedDate"
    Public Const SupplierId As String = "SupplierId"
    Public Const SupplierDescription As String = "SupplierDescription"
    Public Const Priced As String = "Priced"
    Public Const PurchaseOrderGroupNumber As String = "PurchaseOrderGroupNumber"
    Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
    Public Const DeletedDate As String = "DeletedDate"
    ''' <summary>
    ''' Selects the same ten columns, without the dbo.vw_PurchaseOrderUnpricedData prefix and with
    ''' no WHERE clause.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PurchaseOrderId, InvoiceDate, InwardsReceiptId, ReceiptedDate, SupplierId, SupplierDescription, Priced, PurchaseOrderGroupNumber, InwardsReceiptNumber, DeletedDate FROM dbo.vw_PurchaseOrderUnpricedData"

    ''' <summary>
    ''' Builds a new array on each call, so a caller can change the result without affecting later
    ''' calls.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {PurchaseOrderId, InvoiceDate, InwardsReceiptId, ReceiptedDate, SupplierId, SupplierDescription, Priced, PurchaseOrderGroupNumber, InwardsReceiptNumber, DeletedDate}
    End Function

    Public Sub New()
    End Sub
  End Class

  ''' <summary>
  ''' Zero-based positions of the columns in the DataTable from ListAsDataTable, matching the SELECT
  ''' order: PurchaseOrderId is 0, Priced is 6 and DeletedDate is 9. Reordering the SELECT without
  ''' this enum would make index-based reads return the wrong column.
  ''' </summary>
  Enum ListAsDataTableColumnIndex
    PurchaseOrderId
    InvoiceDate
    InwardsReceiptId
    ReceiptedDate
    SupplierId
    SupplierDescription
    Priced
    PurchaseOrderGroupNumber
    InwardsReceiptNumber
    DeletedDate
  End Enum

  ''' <summary>
  ''' Lists the rows of the view as a DataTable.
  ''' </summary>
  ''' <param name="filterArgs">           Filter criteria. </param>
  ''' <returns>           A System.Data.DataTable. </returns>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    ' Empty key and order strings are handed to CreateCommand, so this method itself requests no
    ' row ordering.
    Dim primaryKeyFields As String = String.Empty
    Dim orderByClause As String = String.Empty


    'Build a list of the selected Fields, in the correct order. 
    Dim sqlCmd As String = "SELECT " & _
    " dbo.vw_PurchaseOrderUnpricedData.PurchaseOrderId, " & _
     "dbo.vw_PurchaseOrderUnpricedData.InvoiceDate, " & _
     "dbo.vw_PurchaseOrderUnpricedData.InwardsReceiptId, " & _
     "dbo.vw_PurchaseOrderUnpricedData.ReceiptedDate, " & _
     "dbo.vw_PurchaseOrderUnpricedData.SupplierId, " & _
     "dbo.vw_PurchaseOrderUnpricedData.SupplierDescription, " & _
     "dbo.vw_PurchaseOrderUnpricedData.Priced, " & _
     "dbo.vw_PurchaseOrderUnpricedData.PurchaseOrderGroupNumber, " & _
     "dbo.vw_PurchaseOrderUnpricedData.InwardsReceiptNumber, " & _
     "dbo.vw_PurchaseOrderUnpricedData.DeletedDate" & _
        " FROM dbo.vw_PurchaseOrderUnpricedData"

    ' Built before the Try, so an exception raised here reaches the caller unchanged rather than
    ' being rewrapped.
    Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    ' Failures in creating or running the command reach callers as a plain System.Exception. No
    ' inner exception is attached, so the original type and stack trace are not available to them.
    Try
      ' Uses the system arguments and transaction from the constructor. Using disposes the command
      ' once the DataTable is returned or an error occurs.
      Using sqlCom As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCmd, whereClause, orderByClause, primaryKeyFields)
        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCom)
      End Using
    Catch ex As Exception
      ' throw Exception with the Message text only. 
      Throw New System.Exception(ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Set only by the constructor and passed to every CreateCommand and ExecuteDataTable call, so
  ''' one instance always queries within the same transaction object.
  ''' </summary>
  Private mSysArgs As Torvovia.Interfaces.ISystemArguments
  Private mdbTransaction As DbTransaction


  ''' <summary>
  ''' This is the only constructor, so system arguments and a transaction must be supplied before
  ''' ListAsDataTable can run.
  ''' </summary>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub


  ''' <summary>
  ''' Passed by FilterArguments as the table key for every filter, and returned by TableName.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_PurchaseOrderUnpricedData"

End Class
