' Reads rows from dbo.vw_ProductionPlanPackToStock into a DataTable, limited by criteria gathered
' in the nested FilterArguments class. A caller sets filter properties, and each one records the
' table, column, DbType, value and operator through the inherited SetFilter. The caller then
' passes that object to ListAsDataTable, which turns it into a WHERE expression and runs a fixed
' column list. The query uses the system arguments and transaction given to the constructor, and
' the method appends a QtyToRequest column set to 0 in every row. FieldNames supplies the column
' names used by the filters, GetPropertysFieldName and ToArray, and the enum gives each column's
' position in the result.
Imports Torvovia.Core

Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Reflection
Imports DorleZa.Models

Imports Torvovia.Interfaces

<DataContract>
Public Class vw_ProductionPlanPackToStock
   ''' <summary>
   ''' Set only by the constructor and passed to both CreateCommand and ExecuteDataTable, so every
   ''' query from this instance runs under the same system arguments.
   ''' </summary>
   Private mSysArgs As ISystemArguments
   ''' <summary>
   ''' Every query from ListAsDataTable is attached to this transaction. The shown code never
   ''' commits, rolls back or disposes it, so its lifetime stays with whoever passed it in.
   ''' </summary>
   Private mdbTransaction As DbTransaction

   ''' <summary>
   ''' Used as the table key in every SetFilter and GetFilterValue call and returned by TableName.
   ''' The FROM clauses spell dbo.vw_ProductionPlanPackToStock out on their own, so changing this
   ''' constant does not change the SQL text.
   ''' </summary>
   Public Const TABLE_NAME As String = "vw_ProductionPlanPackToStock"

   ''' <summary>
   ''' Maps a member's name to its column name for filter expressions. Only the 23 names listed here
   ''' are accepted, and any other name reaches Case Else and throws. For example, a member named
   ''' "BrandId" returns "BrandID", the spelling the select lists use.
   ''' </summary>
   Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
      Select Case m.Name
         Case "ProductId"
            GetPropertysFieldName = FieldNames.ProductId
         Case "ProductCode"
            GetPropertysFieldName = FieldNames.ProductCode
         Case "ProductDescription"
            GetPropertysFieldName = FieldNames.ProductDescription
         Case "ProduceId"
            GetPropertysFieldName = FieldNames.ProduceId
         Case "ProduceCode"
            GetPropertysFieldName = FieldNames.ProduceCode
         Case "ProduceDescription"
            GetPropertysFieldName = FieldNames.ProduceDescription
         Case "VarietyId"
            GetPropertysFieldName = FieldNames.VarietyId
         Case "VarietyCode"
            GetPropertysFieldName = FieldNames.VarietyCode
         Case "VarietyDescription"
            GetPropertysFieldName = FieldNames.VarietyDescription
         Case "GradeId"
            GetPropertysFieldName = FieldNames.GradeId
         Case "GradeCode"
            GetPropertysFieldName = FieldNames.GradeCode
         Case "GradeDescription"
            GetPropertysFieldName = FieldNames.GradeDescription
         Case "ProductSizeId"
            GetPropertysFieldName = FieldNames.ProductSizeId
         Case "ProductSizeCode"
            GetPropertysFieldName = FieldNames.ProductSizeCode
         Case "ProductSizeDescription"
            GetPropertysFieldName = FieldNames.ProductSizeDescription
         Case "HandlingUnitId"
            GetPropertysFieldName = FieldNames.HandlingUnitId
         Case "HandlingUnitCode"
            GetPropertysFieldName = FieldNames.HandlingUnitCode
         Case "HandlingUnitDescription"
            GetPropertysFieldName = FieldNames.HandlingUnitDescription
         ' The only case where the returned string differs from the member name:
         ' FieldNames.BrandId holds "BrandID" with a capital D.
         Case "BrandId"
            GetPropertysFieldName = FieldNames.BrandId
         Case "BrandCode"
            GetPropertysFieldName = FieldNames.BrandCode
         Case "BrandDescription"
            GetPropertysFieldName = FieldNames.BrandDescription
         Case "OrderLineId"
            GetPropertysFieldName = FieldNames.OrderLineId
         Case "InstoreQuantity"
            GetPropertysFieldName = FieldNames.InstoreQuantity
         ' A column added to the view must also get a case here, or any filter expression that
         ' uses it fails with this NotSupportedException, which names the member.
         Case Else
            Throw New NotSupportedException($"Using the property '{m.Name}' in filter expressions is not supported.")
      End Select
   End Function

   ''' <summary>
   ''' Returns the class name for every instance, so it tells instances of this type apart from
   ''' other types but never describes the data or filter state.
   ''' </summary>
   Public Overrides Function ToString() As String
      Return Me.GetType.Name
   End Function

   ''' <summary>
   ''' Exposes TABLE_NAME per instance, giving callers the same key the filters record.
   ''' </summary>
   Public ReadOnly Property TableName As String
      Get
         Return TABLE_NAME
      End Get
   End Property

   ''' <summary>
   ''' Every property takes an optional operator string that defaults to "=". Writing args.GradeId =
   ''' 3 records GradeId with "=", while args.GradeId("&gt;") = 3 passes "&gt;" to SetFilter
   ''' instead. Getters read back through the inherited GetFilterValue, passing 0 for integer
   ''' properties and an empty string for string properties.
   ''' </summary>
   Public Class FilterArguments
      Inherits BaseFilterArguments

      <DisplayName("False")>
      <RadPropertyKey(TABLE_NAME, FieldNames.ProductId)>
      Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProductId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' The list form of the ProductId filter targets the same column and DbType.Int32, but passes
      ''' the whole List plus the two extra "ProductIds" arguments to SetFilter. It has no getter,
      ''' so the list cannot be read back through this class. The same pattern repeats below for
      ''' every other *Ids property.
      ''' </summary>
      Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
         End Set
      End Property

      ''' <summary>
      ''' Code and description filters are recorded as DbType.String. Their getters pass an empty
      ''' string where the integer getters pass 0.
      ''' </summary>
      Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProductCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProductDescription, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property ProduceId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProduceId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property ProduceIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.ProduceId, DbType.Int32, value, arithOperator, "ProduceIds", "ProduceIds")
         End Set
      End Property

      Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProduceCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProduceDescription, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property VarietyId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.VarietyId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property VarietyIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.VarietyId, DbType.Int32, value, arithOperator, "VarietyIds", "VarietyIds")
         End Set
      End Property

      Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.VarietyCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.VarietyDescription, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property GradeId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.GradeId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property GradeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.GradeId, DbType.Int32, value, arithOperator, "GradeIds", "GradeIds")
         End Set
      End Property

      Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.GradeCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.GradeDescription, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property ProductSizeId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property ProductSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.ProductSizeId, DbType.Int32, value, arithOperator, "ProductSizeIds", "ProductSizeIds")
         End Set
      End Property

      Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeDescription, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property HandlingUnitId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property HandlingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.HandlingUnitId, DbType.Int32, value, arithOperator, "HandlingUnitIds", "HandlingUnitIds")
         End Set
      End Property

      Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.BrandId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property BrandIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.BrandId, DbType.Int32, value, arithOperator, "BrandIds", "BrandIds")
         End Set
      End Property

      Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.BrandCode, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.String, value, arithOperator)
         End Set
      End Property

      Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.BrandDescription, "")
         End Get
         Set(ByVal value As String)
            SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.String, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' OrderLineId is filtered like the other Int32 keys and also has a list form below.
      ''' </summary>
      Public Property OrderLineId(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.OrderLineId, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator)
         End Set
      End Property

      Public WriteOnly Property OrderLineIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
         Set(ByVal value As List(Of Integer))
            SetFilter(TABLE_NAME, FieldNames.OrderLineId, DbType.Int32, value, arithOperator, "OrderLineIds", "OrderLineIds")
         End Set
      End Property

      ''' <summary>
      ''' InstoreQuantity can be filtered as an Int32 with any operator, for example "&gt;" with 0
      ''' to keep rows with stock. Unlike the Id columns it has no list form.
      ''' </summary>
      Public Property InstoreQuantity(Optional ByVal arithOperator As String = "=") As Integer
         Get
            Return GetFilterValue(TABLE_NAME, FieldNames.InstoreQuantity, 0)
         End Get
         Set(ByVal value As Integer)
            SetFilter(TABLE_NAME, FieldNames.InstoreQuantity, DbType.Int32, value, arithOperator)
         End Set
      End Property

      ''' <summary>
      ''' Generic list filter keyed by an object name instead of a dedicated property. For example,
      ''' objectName "Grade" with codes {"A", "B"} and values {4, 7} records the column "GradeId"
      ''' with values 4 and 7 and the label "Grade = (A, B)".
      ''' </summary>
      Public Sub SetObjectIds(ByVal objectName As String, ByVal values As List(Of Object), ByVal codes As List(Of Object))
         Dim labels As String
         Dim idFieldName As String

         ' A Nothing codes list and an empty one both end with an empty label. String.Join over no
         ' items returns "", so the Len check below leaves labels as "".
         If codes IsNot Nothing Then
            labels = String.Join(", ", codes)
            ' The object name and parentheses are added only when there is at least one code, so
            ' an empty list never produces a bare "Grade = ()".
            If Len(labels) > 0 Then labels = objectName & " = (" & labels & ")"
         Else
            labels = String.Empty
         End If

         ' The column name is always the object name with "Id" appended. It is not checked against
         ' FieldNames or GetPropertysFieldName, so whatever name the caller passes is recorded as
         ' the field.
         idFieldName = String.Format("{0}Id", objectName)
         ' Unlike the typed properties, the operator here is fixed at "=", and the values are sent
         ' as Int32 whatever objects the list holds.
         SetFilter(TABLE_NAME, idFieldName, DbType.Int32, values, "=", labels, idFieldName)
      End Sub

   End Class

   ''' <summary>
   ''' Single source of the column-name strings shared by the filter properties,
   ''' GetPropertysFieldName and ToArray. Editing a value here changes every filter on that column.
   ''' </summary>
   Public Class FieldNames
      Public Const ProductId As String = "ProductId"
      Public Const ProductCode As String = "ProductCode"
      Public Const ProductDescription As String = "ProductDescription"
      Public Const ProduceId As String = "ProduceId"
      Public Const ProduceCode As String = "ProduceCode"
      Public Const ProduceDescription As String = "ProduceDescription"
      Public Const VarietyId As String = "VarietyId"
      Public Const VarietyCode As String = "VarietyCode"
      Public Const VarietyDescription As String = "VarietyDescription"
      Public Const GradeId As String = "GradeId"
      Public Const GradeCode As String = "GradeCode"
      Public Const GradeDescription As String = "GradeDescription"
      Public Const ProductSizeId As String = "ProductSizeId"
      Public Const ProductSizeCode As String = "ProductSizeCode"
      Public Const ProductSizeDescription As String = "ProductSizeDescription"
      Public Const HandlingUnitId As String = "HandlingUnitId"
      Public Const HandlingUnitCode As String = "HandlingUnitCode"
      Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
      ''' <summary>
      ''' The only constant whose value differs from its name: it holds "BrandID" to match the
      ''' column as written in both select lists.
      ''' </summary>
      Public Const BrandId As String = "BrandID"
      Public Const BrandCode As String = "BrandCode"
      Public Const BrandDescription As String = "BrandDescription"
      Public Const OrderLineId As String = "OrderLineId"
      Public Const InstoreQuantity As String = "InstoreQuantity"

      ''' <summary>
      ''' Unqualified column list in the same order as ToArray and the enum. ListAsDataTable builds
      ''' its own table-qualified text and does not read this constant, so edits here do not affect
      ''' that method.
      ''' </summary>
      Public Const OpenRecordSelect As String = "SELECT " _
            & " ProductId" _
            & ", ProductCode" _
            & ", ProductDescription" _
            & ", ProduceId" _
            & ", ProduceCode" _
            & ", ProduceDescription" _
            & ", VarietyId" _
            & ", VarietyCode" _
            & ", VarietyDescription" _
            & ", GradeId" _
            & ", GradeCode" _
            & ", GradeDescription" _
            & ", ProductSizeId" _
            & ", ProductSizeCode" _
            & ", ProductSizeDescription" _
            & ", HandlingUnitId" _
            & ", HandlingUnitCode" _
            & ", HandlingUnitDescription" _
            & ", BrandID" _
            & ", BrandCode" _
            & ", BrandDescription" _
            & ", OrderLineId" _
            & ", InstoreQuantity" _
         & " FROM dbo.vw_ProductionPlanPackToStock"

      ''' <summary>
      ''' Builds a new array on each call, in the same order as ListAsDataTableColumnIndex. For
      ''' example, ToArray()(ListAsDataTableColumnIndex.BrandId) is element 18, "BrandID".
      ''' </summary>
      Public Shared Function ToArray() As String()
         Return New String() {ProductId, ProductCode, ProductDescription, ProduceId, ProduceCode, ProduceDescription, VarietyId, VarietyCode, VarietyDescription, GradeId, GradeCode, GradeDescription, ProductSizeId, ProductSizeCode, ProductSizeDescription, HandlingUnitId, HandlingUnitCode, HandlingUnitDescription, BrandId, BrandCode, BrandDescription, OrderLineId, InstoreQuantity}
      End Function
   End Class

   ''' <summary>
   ''' Ordinals run from 0 for ProductId to 22 for InstoreQuantity, matching the column order of the
   ''' select in ListAsDataTable, so they can index result columns by position. QtyToRequest,
   ''' appended after the query, lands at position 23 and has no member. Reordering the select
   ''' without reordering this enum shifts every positional read.
   ''' </summary>
   Public Enum ListAsDataTableColumnIndex
      ProductId
      ProductCode
      ProductDescription
      ProduceId
      ProduceCode
      ProduceDescription
      VarietyId
      VarietyCode
      VarietyDescription
      GradeId
      GradeCode
      GradeDescription
      ProductSizeId
      ProductSizeCode
      ProductSizeDescription
      HandlingUnitId
      HandlingUnitCode
      HandlingUnitDescription
      BrandId
      BrandCode
      BrandDescription
      OrderLineId
      InstoreQuantity
   End Enum

   ''' <summary>
   ''' Builds the WHERE expression from filterArgs and runs a select of all 23 view columns under
   ''' the stored system arguments and transaction. It then returns the resulting table with one
   ''' extra QtyToRequest column.
   ''' </summary>
   Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
      Dim result As DataTable

      ' Both stay empty, so no ORDER BY or GROUP BY is requested, and rows come back in whatever
      ' order the database returns them.
      Dim orderBy As String = String.Empty
      Dim groupBy As String = String.Empty
      ' Column names are qualified with dbo.vw_ProductionPlanPackToStock, and their order must
      ' stay in step with ListAsDataTableColumnIndex and FieldNames.ToArray.
      Dim openRecordSelect As String = "SELECT " _
            & " dbo.vw_ProductionPlanPackToStock.ProductId" _
            & ", dbo.vw_ProductionPlanPackToStock.ProductCode" _
            & ", dbo.vw_ProductionPlanPackToStock.ProductDescription" _
            & ", dbo.vw_ProductionPlanPackToStock.ProduceId" _
            & ", dbo.vw_ProductionPlanPackToStock.ProduceCode" _
            & ", dbo.vw_ProductionPlanPackToStock.ProduceDescription" _
            & ", dbo.vw_ProductionPlanPackToStock.VarietyId" _
            & ", dbo.vw_ProductionPlanPackToStock.VarietyCode" _
            & ", dbo.vw_ProductionPlanPackToStock.VarietyDescription" _
            & ", dbo.vw_ProductionPlanPackToStock.GradeId" _
            & ", dbo.vw_ProductionPlanPackToStock.GradeCode" _
            & ", dbo.vw_ProductionPlanPackToStock.GradeDescription" _
            & ", dbo.vw_ProductionPlanPackToStock.ProductSizeId" _
            & ", dbo.vw_ProductionPlanPackToStock.ProductSizeCode" _
            & ", dbo.vw_ProductionPlanPackToStock.ProductSizeDescription" _
            & ", dbo.vw_ProductionPlanPackToStock.HandlingUnitId" _
            & ", dbo.vw_ProductionPlanPackToStock.HandlingUnitCode" _
            & ", dbo.vw_ProductionPlanPackToStock.HandlingUnitDescription" _
            & ", dbo.vw_ProductionPlanPackToStock.BrandID" _
            & ", dbo.vw_ProductionPlanPackToStock.BrandCode" _
            & ", dbo.vw_ProductionPlanPackToStock.BrandDescription" _
            & ", dbo.vw_ProductionPlanPackToStock.OrderLineId" _
            & ", dbo.vw_ProductionPlanPackToStock.InstoreQuantity" _
         & " FROM dbo.vw_ProductionPlanPackToStock"
      ' Built before the Try block, so an exception raised while turning filterArgs into a WHERE
      ' expression reaches the caller unwrapped, unlike failures in the query itself.
      Dim whereExpr As String = CreateWhereFromArrayList(filterArgs)

      Try
         ' The Using block disposes the command as soon as ExecuteDataTable has returned its
         ' DataTable. The rest of the method only works on that table.
         Using cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, openRecordSelect, whereExpr, orderBy, groupBy)
            result = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
         End Using

         ' QtyToRequest does not come from the database. It is appended as the last column,
         ' position 23, for callers to fill in.
         result.Columns.Add("QtyToRequest", GetType(Integer))
         ' Each existing row is set to 0 explicitly, because a column added to a filled DataTable
         ' without a default leaves those rows as DBNull. With no rows returned the loop does
         ' nothing, but the column is still present.
         For Each row As DataRow In result.Rows
            row.Item("QtyToRequest") = 0
         Next

         Return result
      Catch ex As Exception
         ' Any failure while running the query or adding the column reaches the caller as a plain
         ' Exception that carries only the original message. The original exception type and stack
         ' trace are not passed on.
         Throw New Exception(ex.Message)
      End Try
   End Function

   ''' <summary>
   ''' The system arguments and transaction are stored without checks and used for every later
   ''' ListAsDataTable call on this instance.
   ''' </summary>
   Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
      mSysArgs = sysArgs
      mdbTransaction = transaction
   End Sub

End Class
