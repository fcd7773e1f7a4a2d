' Reads the view vw_ReceiptedPalletsPurchaseOrder, which pairs inwards receipt, pallet and
' purchase order identifiers with a purchase order number. A caller fills a FilterArguments object
' with per-column conditions, then passes it to ListAsDataTable on an instance built with system
' arguments and a transaction. The method turns the filters into a where clause, runs the
' four-column SELECT and returns a DataTable. FieldNames, the column-index enum and the SELECT
' keep the same column order, and GetPropertysFieldName accepts only those four member names.
Option Explicit On
Option Strict On

Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.Runtime.Serialization.DataContract()>
Public Class vw_ReceiptedPalletsPurchaseOrder
  ''' <summary>
  ''' Returns "vw_ReceiptedPalletsPurchaseOrder" whatever the instance state.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  Public ReadOnly Property TableName() As String
    Get
      Return vw_ReceiptedPalletsPurchaseOrder.TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Identity mapping for the four view columns; for example, a member named PalletId returns
  ''' "PalletId".
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "InwardsReceiptId" : Return "InwardsReceiptId"
      Case "PalletId" : Return "PalletId"
      Case "PurchaseOrderId" : Return "PurchaseOrderId"
      Case "PurchaseOrderNumber" : Return "PurchaseOrderNumber"
      ' Any other member name is rejected with NotSupportedException. This includes list property
      ' names such as PalletIds.
      Case Else : Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Holds only integer and string conditions, so there are no range setters. Each setter records
  ''' TABLE_NAME, the column, a DbType, the value and an operator that defaults to "=".
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <System.ComponentModel.DisplayName("False")>
    <Torvovia.Interfaces.RadPropertyKey("vw_ReceiptedPalletsPurchaseOrder", "InwardsReceiptId")>
    Public Property InwardsReceiptId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' Integer columns pass 0 as the default argument to GetFilterValue.
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "InwardsReceiptId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property InwardsReceiptIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        ' Filters the singular InwardsReceiptId column from a list of values. It is write-only,
        ' like the other list properties.
        SetFilter(TABLE_NAME, "InwardsReceiptId", System.Data.DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
      End Set
    End Property


    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PalletId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        ' With an operator, for example PalletIds(">=") = list, ">=" is passed along with the list
        ' for the PalletId column.
        SetFilter(TABLE_NAME, "PalletId", System.Data.DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
      End Set
    End Property


    Public Property PurchaseOrderId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderId", 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, "PurchaseOrderId", System.Data.DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property PurchaseOrderIds(Optional ByVal arithOperator As String = "=") As System.Collections.Generic.List(Of Integer)
      Set(ByVal value As System.Collections.Generic.List(Of Integer))
        SetFilter(TABLE_NAME, "PurchaseOrderId", System.Data.DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
      End Set
    End Property


    Public Property PurchaseOrderNumber(Optional ByVal arithOperator As String = "=") As String
      Get
        Return Me.GetFilterValue(Of String)(TABLE_NAME, "PurchaseOrderNumber", "")
      End Get
      Set(ByVal value As String)
        ' Sent with DbType.String and read back with an empty-string default argument.
        SetFilter(TABLE_NAME, "PurchaseOrderNumber", System.Data.DbType.String, value, arithOperator)
      End Set
    End Property


    Public Sub New()
    End Sub
  End Class

  ''' <summary>
  ''' The constants, OpenRecordSelect and ToArray list the four columns in the same order as the
  ''' enum and ListAsDataTable.
  ''' </summary>
  Public Class FieldNames
    Public Const InwardsReceiptId As String = "InwardsReceiptId"
    Public Const PalletId As String = "PalletId"
    Public Const PurchaseOrderId As String = "PurchaseOrderId"
    Public Const PurchaseOrderNumber As String = "PurchaseOrderNumber"
    Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, PalletId, PurchaseOrderId, PurchaseOrderNumber FROM dbo.vw_ReceiptedPalletsPurchaseOrder"

    Public Shared Function ToArray() As String()
      Return New String() {InwardsReceiptId, PalletId, PurchaseOrderId, PurchaseOrderNumber}
    End Function

    Public Sub New()
    End Sub
  End Class

  ''' <summary>
  ''' Positions in the returned DataTable are InwardsReceiptId 0, PalletId 1, PurchaseOrderId 2 and
  ''' PurchaseOrderNumber 3. They hold only while the SELECT keeps this order.
  ''' </summary>
  Enum ListAsDataTableColumnIndex
    InwardsReceiptId
    PalletId
    PurchaseOrderId
    PurchaseOrderNumber
  End Enum

  ''' <summary>
  ''' Lists the rows of the view as a DataTable.
  ''' </summary>
  ''' <param name="filterArgs">           Filter criteria. </param>
  ''' <returns>           A System.Data.DataTable. </returns>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    ' No key fields or ordering are requested, so this method does not fix the row order.
    Dim primaryKeyFields As String = String.Empty
    Dim orderByClause As String = String.Empty


    'Build a list of the selected Fields, in the correct order. 
    Dim sqlCmd As String = "SELECT " & _
    " dbo.vw_ReceiptedPalletsPurchaseOrder.InwardsReceiptId, " & _
     "dbo.vw_ReceiptedPalletsPurchaseOrder.PalletId, " & _
     "dbo.vw_ReceiptedPalletsPurchaseOrder.PurchaseOrderId, " & _
     "dbo.vw_ReceiptedPalletsPurchaseOrder.PurchaseOrderNumber" & _
        " FROM dbo.vw_ReceiptedPalletsPurchaseOrder"

    ' Computed outside the Try, so its exceptions are not reduced to a message-only Exception.
    Dim whereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

    ' Errors from CreateCommand or ExecuteDataTable are rethrown as a plain Exception carrying
    ' just the message, with no inner exception.
    Try
      Using sqlCom As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlCmd, whereClause, orderByClause, primaryKeyFields)
        Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCom)
      End Using
    Catch ex As Exception
      ' throw Exception with the Message text only. 
      Throw New System.Exception(ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Set once in the constructor and reused for every query made through this instance.
  ''' </summary>
  Private mSysArgs As Torvovia.Interfaces.ISystemArguments
  Private mdbTransaction As DbTransaction


  ''' <summary>
  ''' This is the only constructor, so an instance cannot exist without system arguments and a
  ''' transaction.
  ''' </summary>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub


  ''' <summary>
  ''' Table key used by every FilterArguments setter and getter, and returned by TableName.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_ReceiptedPalletsPurchaseOrder"

End Class
