' Reads rows from the database view named in TABLE_NAME and returns them as a DataTable,
' optionally filtered. The caller first creates the class with system arguments and an optional
' transaction, then builds a FilterArguments whose properties record column conditions.
' ListAsDataTable turns those conditions into a WHERE clause, runs the query through the
' Torvovia.Core.Data helpers and post-processes the rows. FieldNames supplies the column names
' used by the filters and by GetPropertysFieldName, and ListAsDataTableColumnIndex fixes each
' name's position in the array built by FieldNames.ToArray.
Imports System.Reflection
Imports FieldNames = DorleZa.BusinessObjects.vw_PalletPacksOriginalsPreRework.FieldNames
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
<Runtime.Serialization.DataContract()> _
Public Class vw_PalletPacksOriginalsPreRework

#Region "Data"

  ''' <summary>
  ''' Set only by the constructor and passed unchanged to every Torvovia.Core.Data call in
  ''' ListAsDataTable.
  ''' </summary>
  Private mSysArgs As ISystemArguments

  ''' <summary>
  ''' Handed to both the command builder and the executor, so the query runs inside the caller's
  ''' transaction when one is supplied.
  ''' </summary>
  Private mdbTransaction As DbTransaction

  Public Const TABLE_NAME As String = "vw_PalletPacksOriginalsPreRework"

  ''' <summary>
  ''' Maps a filter property to its column name by matching the member's Name, e.g. a member named
  ''' Weight gives "Weight". Any other name, including the list properties PalletIds and
  ''' ReportingUnitIds, throws NotSupportedException, so a new filterable property needs a new Case
  ''' here.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Dim asFieldName As String
    Select Case m.Name
      Case "PalletId" : asFieldName = FieldNames.PalletId
      Case "InwardsReceiptNumber" : asFieldName = FieldNames.InwardsReceiptNumber
      Case "Quantity" : asFieldName = FieldNames.Quantity
      Case "Product" : asFieldName = FieldNames.Product
      Case "ProductDescription" : asFieldName = FieldNames.ProductDescription
      Case "BatchCode" : asFieldName = FieldNames.BatchCode
      Case "PlantingCode" : asFieldName = FieldNames.PlantingCode
      Case "SupplierCode" : asFieldName = FieldNames.SupplierCode
      Case "Weight" : asFieldName = FieldNames.Weight
      ' The property is spelled ReportingUnitId, but the column constant holds "ReportingUnitID"
      ' with a capital D, matching the SELECT lists.
      Case "ReportingUnitId" : asFieldName = FieldNames.ReportingUnitID
      Case Else
        Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return asFieldName
  End Function

  ''' <summary>
  ''' Returns the class name only, not any row or filter content.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

#End Region

  Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
    Dim groupBy As String = String.Empty ' Overrides from the Selected Fields may be provided when calling this procedure from report writer.
    Dim orderBy As String = String.Empty ' Overrides from the Selected Fields may be provided when calling this procedure from report writer.
    ' The ten columns are selected in the same order as ListAsDataTableColumnIndex, so positional
    ' column access on the result agrees with that enum.
    Dim sqlSelect As String = "SELECT  dbo.vw_PalletPacksOriginalsPreRework.PalletId, dbo.vw_PalletPacksOriginalsPreRework.InwardsReceiptNumber, dbo.vw_PalletPacksOriginalsPreRework.Quantity, dbo.vw_PalletPacksOriginalsPreRework.Product, dbo.vw_PalletPacksOriginalsPreRework.ProductDescription, dbo.vw_PalletPacksOriginalsPreRework.BatchCode, dbo.vw_PalletPacksOriginalsPreRework.PlantingCode, dbo.vw_PalletPacksOriginalsPreRework.SupplierCode, dbo.vw_PalletPacksOriginalsPreRework.Weight, dbo.vw_PalletPacksOriginalsPreRework.ReportingUnitID FROM dbo.vw_PalletPacksOriginalsPreRework"
    ' Built outside the Try block, so an exception raised while composing the WHERE clause reaches
    ' the caller unwrapped.
    Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
    Try
      Dim dt As DataTable
      ' The command is disposed as soon as the DataTable is filled; the returned table does not
      ' depend on it.
      Using sqlCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sqlSelect, sqlWhere, groupBy, orderBy)
        dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, sqlCommand)
      End Using
      ' Rows with ReportingUnitID 1 have their Quantity cell replaced by the row's Weight value.
      ' For example, a row with ReportingUnitID 1, Quantity 3 and Weight 12.5 leaves with Quantity
      ' taking the 12.5 value, while a row with ReportingUnitID 2 keeps Quantity 3. A DBNull
      ' ReportingUnitID makes CInt throw, which the Catch below rewraps.
      For Each dr As DataRow In dt.Rows
        With dr
          If CInt(dr.Item("ReportingUnitID")) = 1 Then
            dr.Item("Quantity") = dr.Item("Weight")
          End If
        End With
      Next
      Return dt
    Catch ex As Exception
      ' Callers receive a plain Exception carrying only the message text; the original exception
      ' type and stack are not attached as an inner exception.
      Throw New Exception(ex.Message)
    End Try
  End Function
  ''' <summary>
  ''' Generate an instance of this class by passing in the system args and transaction if applicable.
  ''' </summary>
  ''' <param name="sysArgs">SystemArguements</param>
  ''' <param name="transaction">Database transation if applicable</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
    ' Both fields are kept for the lifetime of the instance and reused by each ListAsDataTable
    ' call.
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Each property is indexed by an optional comparison operator that defaults to "=". For example,
  ''' setting PalletId("&gt;") = 5 records a PalletId &gt; 5 condition for TABLE_NAME through
  ''' SetFilter. The getters read back the stored value via GetFilterValue, falling back to 0 or ""
  ''' when no condition has been set.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <System.Runtime.CompilerServices.IndexerName("PalletId")>
    <System.ComponentModel.DisplayName("False")>
    <RadPropertyKey("vw_PalletPacksOriginalsPreRework", "PalletId")>
    Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only, so there is no way to read the list back. It targets the same PalletId column as
    ''' the single-value property.
    ''' </summary>
    Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
      End Set
    End Property

    Public Property [InwardsReceiptNumber](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.InwardsReceiptNumber, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.InwardsReceiptNumber, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [Quantity](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.Quantity, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.Quantity, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property [Product](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Product, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.Product, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [ProductDescription](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [BatchCode](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [PlantingCode](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property [SupplierCode](Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The fallback value is Nothing, which for a Decimal means 0.
    ''' </summary>
    Public Property [Weight](Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Nothing)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Reads and writes the "ReportingUnitID" column, the same column ListAsDataTable tests when
    ''' deciding whether to copy Weight into Quantity.
    ''' </summary>
    Public Property [ReportingUnitId](Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReportingUnitID, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.ReportingUnitID, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only list form of ReportingUnitId. It is built the same way as PalletIds, with the two
    ''' extra name arguments passed to SetFilter.
    ''' </summary>
    Public WriteOnly Property ReportingUnitIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.ReportingUnitID, DbType.Int32, value, arithOperator, "ReportingUnitIds", "ReportingUnitIds")
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Column names of the view. These strings are used as filter keys and array entries, so they
  ''' must match the view's column spelling exactly.
  ''' </summary>
  Public Class FieldNames

    Public Const PalletId As String = "PalletId"
    Public Const InwardsReceiptNumber As String = "InwardsReceiptNumber"
    Public Const Quantity As String = "Quantity"
    Public Const Product As String = "Product"
    Public Const ProductDescription As String = "ProductDescription"
    Public Const BatchCode As String = "BatchCode"
    Public Const PlantingCode As String = "PlantingCode"
    Public Const SupplierCode As String = "SupplierCode"
    Public Const Weight As String = "Weight"
    Public Const ReportingUnitId As String = "ReportingUnitID"

    ''' <summary>
    ''' Selects the same ten columns as ListAsDataTable but without the dbo.view prefix on each
    ''' column and with no WHERE clause.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PalletId, InwardsReceiptNumber, Quantity, Product, ProductDescription, BatchCode, PlantingCode, SupplierCode, Weight, ReportingUnitID FROM dbo.vw_PalletPacksOriginalsPreRework"

    ''' <summary>
    ''' Dim a(9) allocates ten slots, indices 0 through 9, filled by enum position. Adding a column
    ''' therefore needs both a larger bound here and a new enum member.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Dim a(9) As String
      a(ListAsDataTableColumnIndex.PalletId) = PalletId
      a(ListAsDataTableColumnIndex.InwardsReceiptNumber) = InwardsReceiptNumber
      a(ListAsDataTableColumnIndex.Quantity) = Quantity
      a(ListAsDataTableColumnIndex.Product) = Product
      a(ListAsDataTableColumnIndex.ProductDescription) = ProductDescription
      a(ListAsDataTableColumnIndex.BatchCode) = BatchCode
      a(ListAsDataTableColumnIndex.PlantingCode) = PlantingCode
      a(ListAsDataTableColumnIndex.SupplierCode) = SupplierCode
      a(ListAsDataTableColumnIndex.Weight) = Weight
      a(ListAsDataTableColumnIndex.ReportingUnitId) = ReportingUnitId
      Return a
    End Function

  End Class

  ''' <summary>
  ''' Positions follow the column order of both SELECT statements. ToArray depends on these values
  ''' staying contiguous from 0 to 9.
  ''' </summary>
  Enum ListAsDataTableColumnIndex As Integer
    PalletId = 0
    InwardsReceiptNumber = 1
    Quantity = 2
    Product = 3
    ProductDescription = 4
    BatchCode = 5
    PlantingCode = 6
    SupplierCode = 7
    [Weight] = 8
    [ReportingUnitId] = 9
  End Enum


End Class
