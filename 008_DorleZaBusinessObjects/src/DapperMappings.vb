' Two classes read rows from two database views into DataTables: one view of purchase-order
' handling-unit charges and one of purchase-order pallet-type charges. Both classes follow the
' same path. A caller fills a nested FilterArguments object, whose setters record each condition
' on Torvovia.Core.BaseFilterArguments. ListAsDataTable turns those conditions into a WHERE
' string, builds and runs the command through Torvovia.Core.Data, then fills a computed Total
' column row by row. Each instance keeps the system arguments and transaction given to its
' constructor and uses them for every query. FieldNames and the column-index enum list the view's
' columns for callers.
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Core

<DataContract()>
Public Class vw_PurchaseOrderHandlingUnitSummary

   Private mSysArgs As Torvovia.Interfaces.ISystemArguments
   Private mdbTransaction As Common.DbTransaction

   Public Const TABLE_NAME As String = "vw_PurchaseOrderHandlingUnitSummary"

   ''' <summary>
   ''' Maps a reflected member name to its view column. The nine names listed map to themselves. Any
   ''' other name throws NotSupportedException, including the plural list setters such as
   ''' InwardsReceiptIds and the computed Total column.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
      Dim propertyName As String = m.Name

      Select Case propertyName
         Case "InwardsReceiptId"
            Return "InwardsReceiptId"
         Case "PurchaseOrderId"
            Return "PurchaseOrderId"
         Case "GstApplicable"
            Return "GstApplicable"
         Case "Quantity"
            Return "Quantity"
         Case "ChargeRate"
            Return "ChargeRate"
         Case "HandlingUnitId"
            Return "HandlingUnitId"
         Case "HandlingUnitCode"
            Return "HandlingUnitCode"
         Case "HandlingUnitDescription"
            Return "HandlingUnitDescription"
         Case "Id"
            Return "Id"
         Case Else
            Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
      End Select
   End Function

   ''' <summary>
   ''' Reports the runtime type name, so an instance of this class prints as
   ''' "vw_PurchaseOrderHandlingUnitSummary".
   ''' </summary>
   Public Overrides Function ToString() As String
      Return Me.GetType().Name
   End Function

   Public ReadOnly Property TableName As String
      Get
         Return TABLE_NAME
      End Get
   End Property

   ''' <summary>
   ''' Both values are stored unchanged and passed to every Torvovia.Core.Data call that
   ''' ListAsDataTable makes, so the instance's queries all share this transaction.
   ''' </summary>
   Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)
      mSysArgs = sysArgs
      mdbTransaction = transaction
   End Sub


   ''' <summary>
   ''' Returns the view's rows that match filterArgs, with Total set to Quantity times ChargeRate on
   ''' each row. No ORDER BY or GROUP BY is added, because orderStr and groupStr stay empty.
   ''' </summary>
   Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

      Dim whereStr As String
      Dim orderStr As String = String.Empty
      Dim groupStr As String = String.Empty
      Dim datReturn As DataTable
      ' Id comes first and GstApplicable is aliased, so the result column is "GST Applicable", not
      ' "GstApplicable". The literal 0.00 AS Total only creates the Total column that the loop
      ' below overwrites.
      Dim datSelect As String = "SELECT  dbo.vw_PurchaseOrderHandlingUnitSummary.Id, dbo.vw_PurchaseOrderHandlingUnitSummary.InwardsReceiptId, dbo.vw_PurchaseOrderHandlingUnitSummary.PurchaseOrderId, dbo.vw_PurchaseOrderHandlingUnitSummary.GstApplicable AS [GST Applicable], dbo.vw_PurchaseOrderHandlingUnitSummary.Quantity, dbo.vw_PurchaseOrderHandlingUnitSummary.ChargeRate, dbo.vw_PurchaseOrderHandlingUnitSummary.HandlingUnitId, dbo.vw_PurchaseOrderHandlingUnitSummary.HandlingUnitCode, dbo.vw_PurchaseOrderHandlingUnitSummary.HandlingUnitDescription, 0.00 AS Total FROM dbo.vw_PurchaseOrderHandlingUnitSummary"

      ' The WHERE text is built outside the Try, so an exception thrown here reaches the caller
      ' without being rewrapped.
      whereStr = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Try
         ' The Using block disposes the command once the table has been read; the returned
         ' DataTable does not depend on it.
         Using dbCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, datSelect, whereStr, orderStr, groupStr)
            datReturn = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
         End Using

         For Each row As DataRow In datReturn.Rows
            ' Quantity and ChargeRate are both read through NzDec and multiplied. For example,
            ' Quantity 4 and ChargeRate 12.50 give a Total of 50.00.
            row("Total") = row.NzDec("Quantity") * row.NzDec("ChargeRate")
         Next

         Return datReturn

      Catch ex As Exception
         ' The caller receives a plain System.Exception that carries only the original message.
         ' The original exception type, stack trace and inner exception are not kept.
         Throw New System.Exception(ex.Message)
      End Try

   End Function

   ''' <summary>
   ''' Each setter in this class records one condition through SetFilter, giving the view name,
   ''' column, DbType, value and operator. Each getter reads the stored value back through
   ''' GetFilterValue, passing a typed fallback.
   ''' </summary>
   <DefaultMember("InwardsReceiptId")>
   Public Class FilterArguments
      Inherits Torvovia.Core.BaseFilterArguments

      ''' <summary>
      ''' Only this property carries the RadPropertyKey and DisplayName attributes; the other filter
      ''' properties have none.
      ''' </summary>
      <Torvovia.Interfaces.RadPropertyKey("vw_PurchaseOrderHandlingUnitSummary", "InwardsReceiptId"),
      System.ComponentModel.DisplayName("False")>
      Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
         Get
            ' Passes 0 as the fallback, so 0 is what this getter hands GetFilterValue when asking
            ' for InwardsReceiptId.
            Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
         End Get
         Set(value As Integer)
            ' The operator defaults to "=". Writing filter.InwardsReceiptId(">") = 100 passes ">"
            ' and 100 to SetFilter for the InwardsReceiptId column.
            SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Sets a condition on the same InwardsReceiptId column from a list of values. It uses the
      ''' SetFilter overload that takes two extra name arguments, both "InwardsReceiptIds". It is
      ''' write-only, so there is no list getter.
      ''' </summary>
      Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
         End Set
      End Property

      Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderId", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' The list form of PurchaseOrderId targets the same column as the single-value property
      ''' above.
      ''' </summary>
      Public WriteOnly Property PurchaseOrderIds(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
         End Set
      End Property

      ''' <summary>
      ''' Uses DbType.Boolean and a fallback of False. The view column is GstApplicable, not the
      ''' "GST Applicable" alias used in ListAsDataTable's result.
      ''' </summary>
      Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
         Get
            Return GetFilterValue(Of Boolean)(TABLE_NAME, "GstApplicable", False)
         End Get
         Set(value As Boolean)
            SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
         End Set
      End Property

      Public Property Quantity(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' ChargeRate is the only Decimal filter in this class; it passes DbType.Decimal and the
      ''' fallback 0D.
      ''' </summary>
      Public Property ChargeRate(Optional arithOperator As String = "=") As Decimal
         Get
            Return GetFilterValue(Of Decimal)(TABLE_NAME, "ChargeRate", 0D)
         End Get
         Set(value As Decimal)
            SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
         End Set
      End Property

      Public Property HandlingUnitId(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "HandlingUnitId", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property HandlingUnitIds(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "HandlingUnitId", DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
         End Set
      End Property

      ''' <summary>
      ''' The string filters pass an empty string as the fallback and use DbType.String.
      ''' </summary>
      Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode", "")
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription", "")
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property Id(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "Id", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' The list form of Id targets the Id column, using the same two-name overload as the other
      ''' list setters.
      ''' </summary>
      Public WriteOnly Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
         End Set
      End Property

   End Class

   ''' <summary>
   ''' These constants hold the view's column names as GetPropertysFieldName accepts them; Total is
   ''' not among them.
   ''' </summary>
   Public Class FieldNames
      Public Const InwardsReceiptId As String = "InwardsReceiptId"
      Public Const PurchaseOrderId As String = "PurchaseOrderId"
      Public Const GstApplicable As String = "GstApplicable"
      Public Const Quantity As String = "Quantity"
      Public Const ChargeRate As String = "ChargeRate"
      Public Const HandlingUnitId As String = "HandlingUnitId"
      Public Const HandlingUnitCode As String = "HandlingUnitCode"
      Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
      Public Const Id As String = "Id"

      ''' <summary>
      ''' Differs from ListAsDataTable's query: the columns are unqualified, GstApplicable is not
      ''' aliased, Id comes last and there is no Total column.
      ''' </summary>
      Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, PurchaseOrderId, GstApplicable, Quantity, ChargeRate, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, Id FROM dbo.vw_PurchaseOrderHandlingUnitSummary"

      ''' <summary>
      ''' Returns the nine names in the same order as OpenRecordSelect and the enum below.
      ''' </summary>
      Public Shared Function ToArray() As String()
         Return {InwardsReceiptId, PurchaseOrderId, GstApplicable, Quantity, ChargeRate, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, Id}
      End Function
   End Class

   ''' <summary>
   ''' The values run from InwardsReceiptId = 0 to Id = 8 in FieldNames order. ListAsDataTable's
   ''' query puts Id at position 0 and Total at 9, so these values do not match that table's column
   ''' positions.
   ''' </summary>
   Enum ListAsDataTableColumnIndex As Integer
      InwardsReceiptId
      PurchaseOrderId
      GstApplicable
      Quantity
      ChargeRate
      HandlingUnitId
      HandlingUnitCode
      HandlingUnitDescription
      Id
   End Enum

End Class


<DataContract()>
Public Class vw_PurchaseOrderPalletSummary

   Private mSysArgs As Torvovia.Interfaces.ISystemArguments
   Private mdbTransaction As Common.DbTransaction

   Public Const TABLE_NAME As String = "vw_PurchaseOrderPalletSummary"

   ''' <summary>
   ''' Same mapping as the handling-unit class, with PalletTypeId, PalletTypeCode and
   ''' PalletTypeDescription in place of the handling-unit columns. Any unlisted name, including
   ''' PalletTypeIds, throws NotSupportedException.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
      Dim propertyName As String = m.Name

      Select Case propertyName
         Case "InwardsReceiptId"
            Return "InwardsReceiptId"
         Case "PurchaseOrderId"
            Return "PurchaseOrderId"
         Case "GstApplicable"
            Return "GstApplicable"
         Case "Quantity"
            Return "Quantity"
         Case "ChargeRate"
            Return "ChargeRate"
         Case "PalletTypeId"
            Return "PalletTypeId"
         Case "PalletTypeCode"
            Return "PalletTypeCode"
         Case "PalletTypeDescription"
            Return "PalletTypeDescription"
         Case "Id"
            Return "Id"
         Case Else
            Throw New NotSupportedException("Using the property '" & propertyName & "' in filter expressions is not supported.")
      End Select
   End Function

   Public Overrides Function ToString() As String
      Return Me.GetType().Name
   End Function

   Public ReadOnly Property TableName As String
      Get
         Return TABLE_NAME
      End Get
   End Property

   ''' <summary>
   ''' Stores the system arguments and transaction that every ListAsDataTable call on this instance
   ''' passes to Torvovia.Core.Data.
   ''' </summary>
   Public Sub New(sysArgs As Torvovia.Interfaces.ISystemArguments, transaction As Common.DbTransaction)
      mSysArgs = sysArgs
      mdbTransaction = transaction
   End Sub


   ''' <summary>
   ''' Follows the same steps as the handling-unit version against vw_PurchaseOrderPalletSummary:
   ''' build the WHERE text, run the query, then fill Total.
   ''' </summary>
   Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable

      Dim whereStr As String
      Dim orderStr As String = String.Empty
      Dim groupStr As String = String.Empty
      Dim datReturn As DataTable
      ' As in the other class, Id is first, GstApplicable is returned as "GST Applicable", and the
      ' Total column starts at the literal 0.00.
      Dim datSelect As String = "SELECT  dbo.vw_PurchaseOrderPalletSummary.Id, dbo.vw_PurchaseOrderPalletSummary.InwardsReceiptId, dbo.vw_PurchaseOrderPalletSummary.PurchaseOrderId, dbo.vw_PurchaseOrderPalletSummary.GstApplicable AS [GST Applicable], dbo.vw_PurchaseOrderPalletSummary.Quantity, dbo.vw_PurchaseOrderPalletSummary.ChargeRate, dbo.vw_PurchaseOrderPalletSummary.PalletTypeId, dbo.vw_PurchaseOrderPalletSummary.PalletTypeCode, dbo.vw_PurchaseOrderPalletSummary.PalletTypeDescription, 0.00 AS Total FROM dbo.vw_PurchaseOrderPalletSummary"

      whereStr = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
      Try
         Using dbCmd As Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, datSelect, whereStr, orderStr, groupStr)
            datReturn = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
         End Using

         For Each row As DataRow In datReturn.Rows
            ' Total is Quantity times ChargeRate, each read through NzDec. For example, Quantity
            ' 10 at ChargeRate 3.25 gives 32.50.
            row("Total") = row.NzDec("Quantity") * row.NzDec("ChargeRate")
         Next
         Return datReturn

      Catch ex As Exception
         ' Only the message of the caught exception is passed on to the caller.
         Throw New System.Exception(ex.Message)
      End Try

   End Function

   <DefaultMember("InwardsReceiptId")>
   Public Class FilterArguments
      Inherits Torvovia.Core.BaseFilterArguments

      ''' <summary>
      ''' As in the handling-unit filters, only InwardsReceiptId carries these two attributes.
      ''' </summary>
      <Torvovia.Interfaces.RadPropertyKey("vw_PurchaseOrderPalletSummary", "InwardsReceiptId"),
      System.ComponentModel.DisplayName("False")>
      Public Property InwardsReceiptId(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "InwardsReceiptId", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' A list of receipt ids becomes a condition on the single InwardsReceiptId column, set
      ''' through the two-name SetFilter overload.
      ''' </summary>
      Public WriteOnly Property InwardsReceiptIds(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "InwardsReceiptId", DbType.Int32, value, arithOperator, "InwardsReceiptIds", "InwardsReceiptIds")
         End Set
      End Property

      Public Property PurchaseOrderId(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PurchaseOrderId", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property PurchaseOrderIds(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "PurchaseOrderId", DbType.Int32, value, arithOperator, "PurchaseOrderIds", "PurchaseOrderIds")
         End Set
      End Property

      Public Property GstApplicable(Optional arithOperator As String = "=") As Boolean
         Get
            Return GetFilterValue(Of Boolean)(TABLE_NAME, "GstApplicable", False)
         End Get
         Set(value As Boolean)
            SetFilter(TABLE_NAME, "GstApplicable", DbType.Boolean, value, arithOperator)
         End Set
      End Property

      Public Property Quantity(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "Quantity", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' A Decimal filter using DbType.Decimal, with 0D as the fallback passed to GetFilterValue.
      ''' </summary>
      Public Property ChargeRate(Optional arithOperator As String = "=") As Decimal
         Get
            Return GetFilterValue(Of Decimal)(TABLE_NAME, "ChargeRate", 0D)
         End Get
         Set(value As Decimal)
            SetFilter(TABLE_NAME, "ChargeRate", DbType.Decimal, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' The pallet-type id filter replaces the handling-unit id filter of the other class; it has
      ''' an integer fallback of 0.
      ''' </summary>
      Public Property PalletTypeId(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeId", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Write-only list form of PalletTypeId, passing "PalletTypeIds" for both extra names.
      ''' </summary>
      Public WriteOnly Property PalletTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
         End Set
      End Property

      Public Property PalletTypeCode(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "PalletTypeCode", "")
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "PalletTypeCode", DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' String filters such as this one pass "" as the fallback and DbType.String as the parameter
      ''' type.
      ''' </summary>
      Public Property PalletTypeDescription(Optional arithOperator As String = "=") As String
         Get
            Return GetFilterValue(Of String)(TABLE_NAME, "PalletTypeDescription", "")
         End Get
         Set(value As String)
            SetFilter(TABLE_NAME, "PalletTypeDescription", DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property Id(Optional arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(Of Integer)(TABLE_NAME, "Id", 0)
         End Get
         Set(value As Integer)
            SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' The list form of Id, set through the same SetFilter overload as the other list setters.
      ''' </summary>
      Public WriteOnly Property Ids(Optional arithOperator As String = "=") As List(Of Integer)
         Set(value As List(Of Integer))
            SetFilter(TABLE_NAME, "Id", DbType.Int32, value, arithOperator, "Ids", "Ids")
         End Set
      End Property

   End Class

   ''' <summary>
   ''' Column-name constants for the pallet view, with the same nine-column order as the
   ''' handling-unit class.
   ''' </summary>
   Public Class FieldNames
      Public Const InwardsReceiptId As String = "InwardsReceiptId"
      Public Const PurchaseOrderId As String = "PurchaseOrderId"
      Public Const GstApplicable As String = "GstApplicable"
      Public Const Quantity As String = "Quantity"
      Public Const ChargeRate As String = "ChargeRate"
      Public Const PalletTypeId As String = "PalletTypeId"
      Public Const PalletTypeCode As String = "PalletTypeCode"
      Public Const PalletTypeDescription As String = "PalletTypeDescription"
      Public Const Id As String = "Id"

      ''' <summary>
      ''' Unlike ListAsDataTable's query, this one has no alias, no Total column, and Id as the last
      ''' column.
      ''' </summary>
      Public Const OpenRecordSelect As String = "SELECT  InwardsReceiptId, PurchaseOrderId, GstApplicable, Quantity, ChargeRate, PalletTypeId, PalletTypeCode, PalletTypeDescription, Id FROM dbo.vw_PurchaseOrderPalletSummary"

      ''' <summary>
      ''' Returns the names in declaration order, which matches OpenRecordSelect and
      ''' ListAsDataTableColumnIndex.
      ''' </summary>
      Public Shared Function ToArray() As String()
         Return {InwardsReceiptId, PurchaseOrderId, GstApplicable, Quantity, ChargeRate, PalletTypeId, PalletTypeCode, PalletTypeDescription, Id}
      End Function
   End Class

   ''' <summary>
   ''' The values 0 to 8 follow FieldNames order, with PalletTypeId = 5. ListAsDataTable's query
   ''' places Id at position 0, so these values do not match that table's column positions.
   ''' </summary>
   Enum ListAsDataTableColumnIndex As Integer
      InwardsReceiptId
      PurchaseOrderId
      GstApplicable
      Quantity
      ChargeRate
      PalletTypeId
      PalletTypeCode
      PalletTypeDescription
      Id
   End Enum

End Class
