' Queries the database view named by TABLE_NAME and returns its rows as a DataTable, with optional
' column filters. Callers build a FilterArguments object whose properties each record a column, a
' DbType, a value and a comparison operator through the inherited SetFilter. ListAsDataTable then
' turns those filters into a WHERE clause and runs the query. The system arguments and transaction
' given to the constructor are kept for the object's lifetime and passed to every data call. The
' column order in FieldNames, its ToArray result, OpenRecordSelect, the ListAsDataTable select
' list and ListAsDataTableColumnIndex is the same, so all five must change together.
Imports Torvovia.Interfaces
Imports System.ServiceModel
Imports System.Runtime.Serialization
Imports System.Data.Common
Imports System.Reflection
Imports System.ComponentModel
Imports Torvovia.Core
<DataContractAttribute()>
Public Class vw_UpdateInvoicesPurchaseOrder

 ''' <summary>
 ''' Set only by the constructor and passed, together with the transaction below, to both the
 ''' command creation and the execution in ListAsDataTable.
 ''' </summary>
 Private mSysArgs As ISystemArguments
 Private mdbTransaction As DbTransaction

 ''' <summary>
 ''' Filter builder for this view: every property keys its filter by TABLE_NAME plus a column name,
 ''' so the WHERE clause built later targets this view's columns.
 ''' </summary>
 Public Class FilterArguments
   Inherits BaseFilterArguments

   Public Sub New()
   End Sub

   ''' <summary>
   ''' Records a from/to pair on the InvoiceDate column through the inherited SetDateRange, unlike
   ''' the InvoiceDate property, which sets one value with one operator.
   ''' </summary>
   Public Sub InvoiceDateRangeSet(fromDate As Date, toDate As Date)
     SetDateRange(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "InvoiceDate", fromDate, toDate)
   End Sub
   
   ''' <summary>
   ''' The optional arithOperator defaults to "="; for example, assigning 100 to Id("&gt;=") hands
   ''' "&gt;=" and 100 to SetFilter for the Id column as Int32. The other filter properties follow
   ''' the same pattern with their own column and DbType.
   ''' </summary>
   <DisplayName("False"), RadPropertyKey("vw_UpdateInvoicesPurchaseOrder", "Id")>
   Public Property Id(Optional arithOperator As String = "=") As Integer
     Get
       Return GetFilterValue(Of Integer)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Id", 0)
     End Get
     Set(value As Integer)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
     End Set
   End Property

   ''' <summary>
   ''' Write-only: a list of ids targets the same Id column as the Id property, with two extra "Ids"
   ''' arguments to SetFilter; there is no getter, so the list cannot be read back here.
   ''' </summary>
   Public WriteOnly Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
     Set(value As List(Of Integer))
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
     End Set
   End Property
#Region "General Fields - to class template"
   Public Property InvoiceType(Optional arithOperator As String = "=") As String
     Get
       Return GetFilterValue(Of String)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "InvoiceType", "")
     End Get
     Set(value As String)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "InvoiceType", DbType.String, value, arithOperator)
     End Set
   End Property

   Public Property InvoiceNumber(Optional arithOperator As String = "=") As String
     Get
       Return GetFilterValue(Of String)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "InvoiceNumber", "")
     End Get
     Set(value As String)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "InvoiceNumber", DbType.String, value, arithOperator)
     End Set
   End Property

   Public Property InvoiceDate(Optional arithOperator As String = "=") As Date
     Get
       ' DateTime.MinValue is the fallback argument here, in the same way the other getters pass
       ' 0, an empty string or False.
       Return GetFilterValue(Of Date)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "InvoiceDate", System.DateTime.MinValue)
     End Get
     Set(value As Date)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "InvoiceDate", DbType.DateTime, value, arithOperator)
     End Set
   End Property

   Public Property Customer(Optional arithOperator As String = "=") As String
     Get
       Return GetFilterValue(Of String)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Customer", "")
     End Get
     Set(value As String)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Customer", DbType.String, value, arithOperator)
     End Set
   End Property

   ''' <summary>
   ''' Finalised and Exported are both filtered as DbType.Boolean values.
   ''' </summary>
   Public Property Finalised(Optional arithOperator As String = "=") As Boolean
     Get
       Return GetFilterValue(Of Boolean)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Finalised", False)
     End Get
     Set(value As Boolean)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Finalised", DbType.Boolean, value, arithOperator)
     End Set
   End Property

   Public Property Exported(Optional arithOperator As String = "=") As Boolean
     Get
       Return GetFilterValue(Of Boolean)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Exported", False)
     End Get
     Set(value As Boolean)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Exported", DbType.Boolean, value, arithOperator)
     End Set
   End Property

   Public Property Supplier(Optional arithOperator As String = "=") As String
     Get
       Return GetFilterValue(Of String)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Supplier", "")
     End Get
     Set(value As String)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Supplier", DbType.String, value, arithOperator)
     End Set
   End Property

   Public Property Debtor(Optional arithOperator As String = "=") As String
     Get
       Return GetFilterValue(Of String)(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Debtor", "")
     End Get
     Set(value As String)
       SetFilter(vw_UpdateInvoicesPurchaseOrder.TABLE_NAME, "Debtor", DbType.String, value, arithOperator)
     End Set
   End Property

#End Region
 End Class

  ''' <summary>
  ''' Translates a reflected member name to its column constant for filter expressions. Only the
  ''' nine column properties are mapped, so a member named Ids, or any other name, reaches Case Else
  ''' and raises NotSupportedException naming that member.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    Select Case m.Name
      Case "Id"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.Id
      Case "InvoiceType"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.InvoiceType
      Case "InvoiceNumber"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.InvoiceNumber
      Case "InvoiceDate"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.InvoiceDate
      Case "Customer"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.Customer
      Case "Finalised"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.Finalised
      Case "Exported"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.Exported
      Case "Supplier"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.Supplier
      Case "Debtor"
        Return vw_UpdateInvoicesPurchaseOrder.FieldNames.Debtor
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  ''' <summary>
  ''' Key for every filter in FilterArguments and the dbo-qualified source in both SELECT strings.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_UpdateInvoicesPurchaseOrder"

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
   mSysArgs = sysArgs
   mdbTransaction = transaction
 End Sub

 ''' <summary>
 ''' Returns the runtime type name, so a derived class reports its own name rather than TABLE_NAME.
 ''' </summary>
 Public Overrides Function ToString() As String
   Return Me.GetType().Name
 End Function

 Public ReadOnly Property TableName() As String
   Get
     Return TABLE_NAME
   End Get
 End Property
 Public Class FieldNames
 	Public Const Id As String = "Id"
 	Public Const InvoiceType As String = "InvoiceType"
 	Public Const InvoiceNumber As String = "InvoiceNumber"
 	Public Const InvoiceDate As String = "InvoiceDate"
 	Public Const Customer As String = "Customer"
 	Public Const Finalised As String = "Finalised"
 	Public Const Exported As String = "Exported"
 	Public Const Supplier As String = "Supplier"
 	Public Const Debtor As String = "Debtor"
   
 	''' <summary>
 	''' Unqualified column list that expands to "SELECT  Id, InvoiceType, InvoiceNumber,
 	''' InvoiceDate, Customer, Finalised, Exported, Supplier, Debtor FROM
 	''' dbo.vw_UpdateInvoicesPurchaseOrder", with two spaces after SELECT because of the leading " "
 	''' piece. It has no WHERE clause and is not used by ListAsDataTable.
 	''' </summary>
 	Public Const OpenRecordSelect As String = "SELECT " _
 															& " " & FieldNames.Id & "" _
 															& ", " & FieldNames.InvoiceType & "" _
 															& ", " & FieldNames.InvoiceNumber & "" _
 															& ", " & FieldNames.InvoiceDate & "" _
 															& ", " & FieldNames.Customer & "" _
 															& ", " & FieldNames.Finalised & "" _
 															& ", " & FieldNames.Exported & "" _
 															& ", " & FieldNames.Supplier & "" _
 															& ", " & FieldNames.Debtor & "" _
 															& " FROM dbo." & TABLE_NAME
 	''' <summary>
 	''' Builds a new array on each call, in the select-list order, so a caller changing the result
 	''' does not affect later calls.
 	''' </summary>
 	Public Shared Function ToArray() As String()
	 Return New String() {FieldNames.Id, FieldNames.InvoiceType, FieldNames.InvoiceNumber, FieldNames.InvoiceDate, FieldNames.Customer, FieldNames.Finalised, FieldNames.Exported, FieldNames.Supplier, FieldNames.Debtor}
	 End Function
	End Class
 ''' <summary>
 ''' Zero-based positions of the columns in the DataTable from ListAsDataTable; for example,
 ''' Supplier = 7 is the eighth column because selectWhat lists Supplier eighth.
 ''' </summary>
 Public Enum ListAsDataTableColumnIndex
 	Id = 0
 	InvoiceType = 1
 	InvoiceNumber = 2
 	InvoiceDate = 3
 	Customer = 4
 	Finalised = 5
 	Exported = 6
 	Supplier = 7
 	Debtor = 8
   
 End Enum
 ''' <summary>
 ''' Builds the select list, asks the core data layer for a WHERE clause from filterArgs, then
 ''' creates and runs the command under the stored transaction.
 ''' </summary>
 Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
   Dim selectWhat As String = String.Empty
   Dim selectWhere As String
   Dim selectSuffix As String = String.Empty

    ' Each column is qualified as dbo.TABLE_NAME.column, for example
    ' "dbo.vw_UpdateInvoicesPurchaseOrder.Id", in the order ListAsDataTableColumnIndex expects.
    selectWhat = "SELECT " _
							& " dbo." & TABLE_NAME & "." & FieldNames.Id & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.InvoiceType & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.InvoiceNumber & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.InvoiceDate & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.Customer & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.Finalised & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.Exported & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.Supplier & "" _
							& ", dbo." & TABLE_NAME & "." & FieldNames.Debtor & "" _
						  & " FROM dbo." & TABLE_NAME

   selectWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

   Try
     ' Both trailing arguments receive the same empty selectSuffix. The Using block disposes the
     ' command once the DataTable has been returned or an error leaves the block.
     Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectWhat, selectWhere, selectSuffix, selectSuffix)
       Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
     End Using
   Catch e As Exception
     ' Rethrows as a plain Exception carrying only the message, so the caller sees neither the
     ' original exception type nor an inner exception.
     Throw New Exception(e.Message)
   End Try

 End Function

End Class
