' Describes the vw_InwardsReceiptExternalLoadNumber view for querying. FilterArguments turns typed
' property assignments into filter entries keyed by this table name and a column. FieldNames and
' ListAsDataTableColumnIndex fix the column names and their positions. The constructor captures
' the system arguments and transaction that ListAsDataTable later uses. Callers set the filter
' properties they need, then pass the FilterArguments to ListAsDataTable.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core.Data
Imports Torvovia.Core
Imports System.ComponentModel
Imports System.Data.Common

<DataContract()> _
Partial Public Class vw_InwardsReceiptExternalLoadNumber
  ''' <summary>
  ''' Kept from the constructor and passed to command creation and execution on each ListAsDataTable
  ''' call.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Every command built by ListAsDataTable is created and executed with this transaction, so the
  ''' queries run inside whatever transaction the caller supplied.
  ''' </summary>
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Table key passed with every filter entry and returned by TableName; it is the same name as the
  ''' view in the query text.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_InwardsReceiptExternalLoadNumber"

#Region " ListAsDataTable "
  ''' <summary>
  ''' Each setter hands SetFilter the column, its DbType, the value and an operator that defaults to
  ''' "=". For example, SupplierId("&gt;") = 5 passes column SupplierId, value 5 and operator
  ''' "&gt;".
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    ''' <summary>
    ''' The getter reads back the stored value for this column, passing 0 as the fallback to
    ''' GetFilterValue.
    ''' </summary>
    <RadPropertyKey("vw_InwardsReceiptExternalLoadNumber", "InwardsReceiptId")> _
    <DisplayName("False")> _
    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Targets the same InwardsReceiptId column as the single-value property. Without a getter,
    ''' list filters can be set here but not read back.
    ''' </summary>
    Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
      End Set
    End Property

    Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "SupplierId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "SupplierId", DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
      End Set
    End Property

    Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "SupplierCode", "")
      End Get
      Set(ByVal value As String)
        ' AnsiString sends the code as a non-Unicode string parameter, unlike the Int32 id
        ' columns.
        SetFilter(TABLE_NAME, "SupplierCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ProduceId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, "ProduceId", DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
      End Set
    End Property

    Public Property LabelCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "LabelCode", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "LabelCode", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

    Public Property ExternalLoadNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExternalLoadNumber", "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, "ExternalLoadNumber", DbType.AnsiString, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' ToArray returns these names in the same order as ListAsDataTableColumnIndex, so adding or
  ''' moving a column means changing both.
  ''' </summary>
  Public Class FieldNames
    Public Const InwardsReceiptId As String = "InwardsReceiptId"
    Public Const SupplierId As String = "SupplierId"
    Public Const SupplierCode As String = "SupplierCode"
    Public Const ProduceId As String = "ProduceId"
    Public Const LabelCode As String = "LabelCode"
    Public Const ExternalLoadNumber As String = "ExternalLoadNumber"

    Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, SupplierId, SupplierCode, ProduceId, LabelCode, ExternalLoadNumber FROM dbo.vw_InwardsReceiptExternalLoadNumber"

    Public Shared Function ToArray() As String()
      Return New String() {InwardsReceiptId, SupplierId, SupplierCode, ProduceId, LabelCode, ExternalLoadNumber}
    End Function
  End Class

  ''' <summary>
  ''' Zero-based column positions in a result row; for example, LabelCode is read at position 4.
  ''' </summary>
  Enum ListAsDataTableColumnIndex
    InwardsReceiptId = 0
    SupplierId = 1
    SupplierCode = 2
    ProduceId = 3
    LabelCode = 4
    ExternalLoadNumber = 5
  End Enum

#End Region

#Region " Constructor "
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub
#End Region

End Class
