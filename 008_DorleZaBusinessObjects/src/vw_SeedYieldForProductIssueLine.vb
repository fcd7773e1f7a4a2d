' Reads rows of the dbo.vw_SeedYieldForProductIssueLine view into a DataTable, optionally
' filtered. A caller fills a FilterArguments instance, whose properties each record a column, a
' DbType, a value and a comparison operator. ListAsDataTable passes those arguments to the shared
' Data helpers to build a where clause and a command, run with the system arguments and
' transaction captured by the constructor. FieldNames, GetPropertysFieldName and
' ListAsDataTableColumnIndex all describe the same four columns in the same order, so they must
' change together.
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
<DataContract> Public Class vw_SeedYieldForProductIssueLine

  ''' <summary>
  ''' Set once in the constructor and passed to every Data call in ListAsDataTable.
  ''' </summary>
  Private mSysArgs As ISystemArguments

  Private mdbTransaction As System.Data.Common.DbTransaction

  Public Const TABLE_NAME As String = "vw_SeedYieldForProductIssueLine"

  ''' <summary>
  ''' Maps a member's name to the view column it filters on; here each supported name maps to the
  ''' same text, and any other name raises NotSupportedException instead of returning a value.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Dim reply As String
    Select Case m.Name
      Case "ProductId" : reply = "ProductId"
      Case "ProductIssueId" : reply = "ProductIssueId"
      Case "MultiplicationFactor" : reply = "MultiplicationFactor"
      Case "FillByWeight" : reply = "FillByWeight"
      Case Else : Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select
    Return reply
  End Function

  Public Overrides Function ToString() As String
    Return Me.GetType.Name
  End Function

  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Queries the view using the filters held in filterArgs and returns a DataTable whose column
  ''' order matches ListAsDataTableColumnIndex.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
    Dim selectTop As String = String.Empty
    Dim parameterizedTop As String = String.Empty
    ' Columns are qualified with schema and view name, unlike FieldNames.OpenRecordSelect, which
    ' lists them bare.
    Dim sql As String = "SELECT  dbo.vw_SeedYieldForProductIssueLine.ProductId, dbo.vw_SeedYieldForProductIssueLine.ProductIssueId, dbo.vw_SeedYieldForProductIssueLine.MultiplicationFactor, dbo.vw_SeedYieldForProductIssueLine.FillByWeight FROM dbo.vw_SeedYieldForProductIssueLine"
    ' Built outside the Try, so an exception here reaches the caller unwrapped.
    Dim whereClause As String = Data.CreateWhereFromArrayList(filterArgs)

    Try
      Dim dt As System.Data.DataTable
      Using cmd As System.Data.Common.DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, whereClause, selectTop, parameterizedTop)
        dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
      Return dt
    Catch ex As Exception
      ' Rethrown as a plain Exception carrying only the message, so the original exception type
      ' and inner exception are not available to callers.
      Throw New Exception(ex.Message)
    End Try

  End Function

  Sub New(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)

    mSysArgs = sysArgs
    mdbTransaction = transaction

  End Sub

  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary> Gets/sets the filter value for the ProductId field.</summary>
    <DisplayName("False"), RadPropertyKey(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.ProductId)>
    Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        ' The default argument Nothing arrives as 0 because the type argument is Integer.
        Return GetFilterValue(Of Integer)(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.ProductId, Nothing)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.ProductId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Write-only: stores a list of ids against the ProductId column, with "ProductIds" passed as
    ''' the extra name arguments; no getter can read it back.
    ''' </summary>
    Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.ProductId, DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
      End Set
    End Property

    Public Property ProductIssueId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.ProductIssueId, Nothing)
      End Get
      Set(ByVal value As Integer)
        SetFilter(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.ProductIssueId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property ProductIssueIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.ProductIssueId, DbType.Int32, value, arithOperator, "ProductIssueIds", "ProductIssueIds")
      End Set
    End Property

    Public Property MultiplicationFactor(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        Return GetFilterValue(Of Decimal)(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.MultiplicationFactor, Nothing)
      End Get
      Set(ByVal value As Decimal)
        SetFilter(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.MultiplicationFactor, DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Property FillByWeight(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        ' The default argument Nothing arrives as False because the type argument is Boolean.
        Return GetFilterValue(Of Boolean)(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.FillByWeight, Nothing)
      End Get
      Set(ByVal value As Boolean)
        SetFilter(vw_SeedYieldForProductIssueLine.TABLE_NAME, vw_SeedYieldForProductIssueLine.FieldNames.FillByWeight, DbType.Boolean, value, arithOperator)
      End Set
    End Property

  End Class

  Public Class FieldNames

    Public Const ProductId As String = "ProductId"
    Public Const ProductIssueId As String = "ProductIssueId"
    Public Const MultiplicationFactor As String = "MultiplicationFactor"
    Public Const FillByWeight As String = "FillByWeight"

    Public Const OpenRecordSelect As String = "SELECT  ProductId, ProductIssueId, MultiplicationFactor, FillByWeight FROM dbo.vw_SeedYieldForProductIssueLine"

    ''' <summary>
    ''' Returns the names in select order, so position i matches ListAsDataTableColumnIndex value i.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return {ProductId, ProductIssueId, MultiplicationFactor, FillByWeight}
    End Function

  End Class

  ''' <summary>
  ''' Zero-based column positions in the ListAsDataTable result; for example, MultiplicationFactor
  ''' is 2 because it is the third column selected.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    ProductId = 0
    ProductIssueId = 1
    MultiplicationFactor = 2
    FillByWeight = 3
  End Enum

End Class
