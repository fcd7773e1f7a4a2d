' Reads rows of the vw_EmptyContainerBalanceReport database view into a DataTable, narrowed by
' filters the caller sets. A caller builds the outer class with system arguments and an optional
' transaction, fills a FilterArguments instance through its properties, and passes it to
' ListAsDataTable. ListAsDataTable hands the fixed column list, the filters and the WHERE text
' derived from them to the Data helpers, which build and run one command. FieldNames holds the
' column strings that the filter properties, GetPropertysFieldName and the SELECT text all share,
' and ListAsDataTableColumnIndex gives each column's position in the result.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Runtime.CompilerServices
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports System.ComponentModel

''' <summary>
''' Holds no row values of its own; every query uses the system arguments and transaction stored by
''' the constructor.
''' </summary>
<DataContract()> Public Class vw_EmptyContainerBalanceReport

  ''' <summary>
  ''' Serves both as the TableName value and as the table key that every FilterArguments getter and
  ''' setter passes to the base class.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_EmptyContainerBalanceReport"

  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Nothing when the constructor gets no transaction; the same value goes to both CreateCommand
  ''' and ExecuteDataTable.
  ''' </summary>
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Matches the member by its Name against the FieldNames constants; because each constant equals
  ''' its column name, a member named Quantity yields "Quantity".
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String
    Dim fieldName As String

    Select Case m.Name
        Case vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerCode
            fieldName = "EmptyContainerCode"
        Case vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerDescription
            fieldName = "EmptyContainerDescription"
        Case vw_EmptyContainerBalanceReport.FieldNames.ValuePerUnit
            fieldName = "ValuePerUnit"
        Case vw_EmptyContainerBalanceReport.FieldNames.Quantity
            fieldName = "Quantity"
        Case vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerTypeId
            fieldName = "EmptyContainerTypeId"
        Case vw_EmptyContainerBalanceReport.FieldNames.TotalPrice
            fieldName = "TotalPrice"
        Case vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountId
            fieldName = "EmptyContainerAccountId"
        Case vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountDescription
            fieldName = "EmptyContainerAccountDescription"
        Case vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountCode
            fieldName = "EmptyContainerAccountCode"
        ' Any other name is rejected, including the list setters EmptyContainerTypeIds and
        ' EmptyContainerAccountIds, since their names match no constant.
        Case Else
          Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

    Return fieldName
  End Function

  ''' <summary>
  ''' Uses the runtime type, so a derived class would report its own name.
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
  ''' filterArgs is used twice: once to derive the WHERE text and once more when CreateCommand
  ''' builds the command.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
    Dim selectSql, whereSql, orderBySql, groupBySql As String

    ' Column order matches ListAsDataTableColumnIndex: position 0 is EmptyContainerCode, 5 is
    ' TotalPrice and 8 is EmptyContainerAccountCode, so a change here needs the same change in the
    ' enum and in FieldNames.ToArray.
    selectSql = "SELECT  dbo.vw_EmptyContainerBalanceReport.EmptyContainerCode, dbo.vw_EmptyContainerBalanceReport.EmptyContainerDescription, dbo.vw_EmptyContainerBalanceReport.ValuePerUnit, dbo.vw_EmptyContainerBalanceReport.Quantity, dbo.vw_EmptyContainerBalanceReport.EmptyContainerTypeId, dbo.vw_EmptyContainerBalanceReport.TotalPrice, dbo.vw_EmptyContainerBalanceReport.EmptyContainerAccountId, dbo.vw_EmptyContainerBalanceReport.EmptyContainerAccountDescription, dbo.vw_EmptyContainerBalanceReport.EmptyContainerAccountCode FROM dbo.vw_EmptyContainerBalanceReport"

    whereSql = Data.CreateWhereFromArrayList(filterArgs)
    ' No ordering or grouping is requested, so row order is left to the database.
    orderBySql = String.Empty
    groupBySql = String.Empty

    Try

      ' The Using block disposes the command after the DataTable is returned or an exception
      ' leaves the block.
      Using command As DbCommand = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectSql, whereSql, orderBySql, groupBySql)

        Return Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)

      End Using

    Catch ex As Exception
      ' Callers receive a plain Exception holding only the message; the original exception type,
      ' stack trace and inner exception are not attached.
      Throw New Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Both arguments are only stored here and are first used when ListAsDataTable runs.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, Optional ByVal transaction As DbTransaction = Nothing)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Each property reads or writes one filter entry keyed by TABLE_NAME and a FieldNames column,
  ''' with a DbType matched to the column's type; setters pass arithOperator, "=" by default, while
  ''' getters do not pass it on.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

      <DisplayName("False")>
      <RadPropertyKey(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerCode)>
      Public Property EmptyContainerCode(Optional ByVal arithOperator As String = "=") As String
        Get
          ' The last argument, an empty string for text columns, is the default handed to
          ' GetFilterValue.
          Return MyBase.GetFilterValue(Of String)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerCode, "")
        End Get
        Set(ByVal value As String)
          ' Text columns are sent as DbType.AnsiString rather than String.
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerCode, DbType.AnsiString, value, arithOperator)
        End Set
      End Property

      Public Property EmptyContainerDescription(Optional ByVal arithOperator As String = "=") As String
        Get
          Return MyBase.GetFilterValue(Of String)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerDescription, "")
        End Get
        Set(ByVal value As String)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerDescription, DbType.AnsiString, value, arithOperator)
        End Set
      End Property

      Public Property ValuePerUnit(Optional ByVal arithOperator As String = "=") As Decimal
        Get
          ' Numeric getters pass 0 as their default, so an unset filter and a filter value of zero
          ' read the same.
          Return MyBase.GetFilterValue(Of Decimal)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.ValuePerUnit, 0)
        End Get
        Set(ByVal value As Decimal)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.ValuePerUnit, DbType.Decimal, value, arithOperator)
        End Set
      End Property

      Public Property Quantity(Optional ByVal arithOperator As String = "=") As Int32
        Get
          Return MyBase.GetFilterValue(Of Int32)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.Quantity, 0)
        End Get
        Set(ByVal value As Int32)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.Quantity, DbType.Int32, value, arithOperator)
        End Set
      End Property

      Public Property EmptyContainerTypeId(Optional ByVal arithOperator As String = "=") As Int32
        Get
          Return MyBase.GetFilterValue(Of Int32)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerTypeId, 0)
        End Get
        Set(ByVal value As Int32)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerTypeId, DbType.Int32, value, arithOperator)
        End Set
      End Property

      ''' <summary>
      ''' List form of the EmptyContainerTypeId filter: it targets the same column and DbType.Int32
      ''' but calls the SetFilter overload that takes two extra name strings, here both
      ''' "EmptyContainerTypeIds".
      ''' </summary>
      Public WriteOnly Property EmptyContainerTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
        Set(ByVal value As List(Of Int32))
        MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerTypeId, DbType.Int32, value, arithOperator, "EmptyContainerTypeIds", "EmptyContainerTypeIds")
      End Set
    End Property

    ''' <summary>
    ''' Decimal columns use DbType.Decimal, matching ValuePerUnit.
    ''' </summary>
    Public Property TotalPrice(Optional ByVal arithOperator As String = "=") As Decimal
        Get
          Return MyBase.GetFilterValue(Of Decimal)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.TotalPrice, 0)
        End Get
        Set(ByVal value As Decimal)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.TotalPrice, DbType.Decimal, value, arithOperator)
        End Set
      End Property

      Public Property EmptyContainerAccountId(Optional ByVal arithOperator As String = "=") As Int32
        Get
          Return MyBase.GetFilterValue(Of Int32)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountId, 0)
        End Get
        Set(ByVal value As Int32)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountId, DbType.Int32, value, arithOperator)
        End Set
      End Property

      ''' <summary>
      ''' List form of the EmptyContainerAccountId filter, built the same way as
      ''' EmptyContainerTypeIds with "EmptyContainerAccountIds" as both extra names.
      ''' </summary>
      Public WriteOnly Property EmptyContainerAccountIds(Optional ByVal arithOperator As String = "=") As List(Of Int32)
        Set(ByVal value As List(Of Int32))
        MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountId, DbType.Int32, value, arithOperator, "EmptyContainerAccountIds", "EmptyContainerAccountIds")
      End Set
    End Property

    Public Property EmptyContainerAccountDescription(Optional ByVal arithOperator As String = "=") As String
        Get
          Return MyBase.GetFilterValue(Of String)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountDescription, "")
        End Get
        Set(ByVal value As String)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountDescription, DbType.AnsiString, value, arithOperator)
        End Set
      End Property

      Public Property EmptyContainerAccountCode(Optional ByVal arithOperator As String = "=") As String
        Get
          Return MyBase.GetFilterValue(Of String)(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountCode, "")
        End Get
        Set(ByVal value As String)
          MyBase.SetFilter(vw_EmptyContainerBalanceReport.TABLE_NAME, vw_EmptyContainerBalanceReport.FieldNames.EmptyContainerAccountCode, DbType.AnsiString, value, arithOperator)
        End Set
      End Property

  End Class

  ''' <summary>
  ''' Each constant's value equals its name, which GetPropertysFieldName depends on when it matches
  ''' member names against these values.
  ''' </summary>
  Public Class FieldNames
    Public Const EmptyContainerCode As String = "EmptyContainerCode"
    Public Const EmptyContainerDescription As String = "EmptyContainerDescription"
    Public Const ValuePerUnit As String = "ValuePerUnit"
    Public Const Quantity As String = "Quantity"
    Public Const EmptyContainerTypeId As String = "EmptyContainerTypeId"
    Public Const TotalPrice As String = "TotalPrice"
    Public Const EmptyContainerAccountId As String = "EmptyContainerAccountId"
    Public Const EmptyContainerAccountDescription As String = "EmptyContainerAccountDescription"
    Public Const EmptyContainerAccountCode As String = "EmptyContainerAccountCode"
    ''' <summary>
    ''' Lists the same nine columns in the same order as ListAsDataTable, but with unqualified
    ''' column names.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  EmptyContainerCode, EmptyContainerDescription, ValuePerUnit, Quantity, EmptyContainerTypeId, TotalPrice, EmptyContainerAccountId, EmptyContainerAccountDescription, EmptyContainerAccountCode FROM dbo.vw_EmptyContainerBalanceReport"

    ''' <summary>
    ''' Builds a new array on each call, in SELECT order, so index i names the column at
    ''' ListAsDataTableColumnIndex value i; OpenRecordSelect is not included.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return New String() {FieldNames.EmptyContainerCode, FieldNames.EmptyContainerDescription, FieldNames.ValuePerUnit, FieldNames.Quantity, FieldNames.EmptyContainerTypeId, FieldNames.TotalPrice, FieldNames.EmptyContainerAccountId, FieldNames.EmptyContainerAccountDescription, FieldNames.EmptyContainerAccountCode}
    End Function

  End Class

  ''' <summary>
  ''' Positions of columns in the DataTable from ListAsDataTable, following the SELECT list, so
  ''' TotalPrice is column 5 and EmptyContainerAccountCode is column 8.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
      EmptyContainerCode = 0
      EmptyContainerDescription = 1
      ValuePerUnit = 2
      Quantity = 3
      EmptyContainerTypeId = 4
      TotalPrice = 5
      EmptyContainerAccountId = 6
      EmptyContainerAccountDescription = 7
      EmptyContainerAccountCode = 8
    End Enum

End Class
