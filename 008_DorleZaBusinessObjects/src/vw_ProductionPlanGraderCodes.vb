' Reads production plan and grader code pairs from the vw_ProductionPlanGraderCodes view into a
' DataTable, filtered by the nested FilterArguments. The constructor stores the system arguments
' and the transaction, and ListAsDataTable hands both to the command it creates. That method
' builds its SELECT from the FieldNames constants and gets its WHERE clause from the filter
' arguments. The helper functions translate member names and display labels into those same column
' constants.
Option Explicit On
Option Strict On
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Reflection
Imports DorleZa.Interfaces
Imports System.Runtime.Serialization
<DataContract>
Public Class vw_ProductionPlanGraderCodes


  Private mSysArgs As ISystemArguments
  Private mdbTransaction As DbTransaction

  Public Const TABLE_NAME As String = "vw_ProductionPlanGraderCodes"

  ''' <summary>
  ''' Maps a member name to its column, for example a member named GraderCode returns "GraderCode".
  ''' Only the two view columns are accepted, and any other name throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
    Dim result As String

    Select Case m.Name

      Case vw_ProductionPlanGraderCodes.FieldNames.ProductionPlanId

        result = vw_ProductionPlanGraderCodes.FieldNames.ProductionPlanId

      Case vw_ProductionPlanGraderCodes.FieldNames.GraderCode

        result = vw_ProductionPlanGraderCodes.FieldNames.GraderCode


      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

    Return result
  End Function

  Public Overrides Function ToString() As String
    Return MyBase.GetType.Name
  End Function

  Public ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  ''' <summary>
  ''' Selects both columns, qualified with the dbo schema and view name, with no ORDER BY or GROUP
  ''' BY. The WHERE clause comes only from filterArgs, and the command runs under the transaction
  ''' given to the constructor.
  ''' </summary>
  Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable


    Dim OrderBy As String = String.Empty
    Dim GroupBy As String = String.Empty

    Dim sql As String = _
    "SELECT  dbo." & vw_ProductionPlanGraderCodes.TABLE_NAME & "." & vw_ProductionPlanGraderCodes.FieldNames.ProductionPlanId & ", " & _
         "dbo." & vw_ProductionPlanGraderCodes.TABLE_NAME & "." & vw_ProductionPlanGraderCodes.FieldNames.GraderCode & " " & _
    "FROM dbo." & vw_ProductionPlanGraderCodes.TABLE_NAME

    Dim Where As String = CreateWhereFromArrayList(filterArgs)

    Try

      Using cmdDB As DbCommand = CreateCommand(mSysArgs, mdbTransaction, _
                                               filterArgs, sql, Where, OrderBy, GroupBy)

        ListAsDataTable = ExecuteDataTable(mSysArgs, mdbTransaction, cmdDB)
      End Using
    Catch ex As Exception
      Throw New Exception(ex.Message)
    End Try

  End Function

  Public Sub New(sysArgs As ISystemArguments, transaction As DbTransaction)
    mSysArgs = sysArgs
    mdbTransaction = transaction
  End Sub

  ''' <summary>
  ''' Recognised labels all map to the GraderCode column. For example, the input {"Grader", "Other"}
  ''' yields {"Grader" -&gt; "GraderCode"}, and unrecognised names are left out. A repeated
  ''' recognised name makes Dictionary.Add throw ArgumentException.
  ''' </summary>
  Public Function GetFieldnameLookupDictionary(fieldnames As System.Collections.Generic.IEnumerable(Of String)) As System.Collections.Generic.Dictionary(Of String, String)
    Dim result As New Dictionary(Of String, String)
    For Each name As String In fieldnames

      If name = "Grader" OrElse name = "Grader Code" OrElse name = vw_ProductionPlanGraderCodes.FieldNames.GraderCode Then

        result.Add(name, vw_ProductionPlanGraderCodes.FieldNames.GraderCode)

      End If

    Next
    Return result
  End Function

  ''' <summary>
  ''' Pairs the caller's key name with this view's ProductionPlanId column, typed as Integer.
  ''' </summary>
  Friend Function GetKeyFieldnameMap(keyFieldName As String) As Tuple(Of String, String, Type)
    Return New Tuple(Of String, String, Type)(keyFieldName, FieldNames.ProductionPlanId, GetType(Integer))
  End Function

  Public Class FilterArguments
    Inherits BaseFilterArguments

    <RadPropertyKey(vw_ProductionPlanGraderCodes.TABLE_NAME, FieldNames.ProductionPlanId), _
    DisplayName("False")>
    Public Property ProductionPlanId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(vw_ProductionPlanGraderCodes.TABLE_NAME, FieldNames.ProductionPlanId, 0)
      End Get
      Set(value As Integer)
        SetFilter(vw_ProductionPlanGraderCodes.TABLE_NAME, FieldNames.ProductionPlanId, DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The list form filters the same ProductionPlanId column as the scalar property, so either can
    ''' restrict the plan id.
    ''' </summary>
    Public WriteOnly Property ProductionPlanIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(vw_ProductionPlanGraderCodes.TABLE_NAME, FieldNames.ProductionPlanId, DbType.Int32, value, arithOperator, "ProductionPlanIds", "ProductionPlanIds")
      End Set
    End Property

    Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(vw_ProductionPlanGraderCodes.TABLE_NAME, FieldNames.GraderCode, "")
      End Get
      Set(value As String)
        SetFilter(vw_ProductionPlanGraderCodes.TABLE_NAME, FieldNames.GraderCode, DbType.String, value, arithOperator)
      End Set
    End Property


  End Class

  Public Class FieldNames
    Public Const ProductionPlanId As String = "ProductionPlanId"
    Public Const GraderCode As String = "GraderCode"
    ''' <summary>
    ''' Lists the same two columns in the same order as ListAsDataTable, but without the schema and
    ''' view prefix.
    ''' </summary>
    Public Const OpenRecordSelect As String = _
    "SELECT  " & _
            "ProductionPlanId, " & _
            "GraderCode " & _
    "FROM dbo." & vw_ProductionPlanGraderCodes.TABLE_NAME


    Public Shared Function ToArray() As String()
      Return New String() {ProductionPlanId, GraderCode}
    End Function


  End Class

  ''' <summary>
  ''' Values 0 and 1 follow the SELECT column order in ListAsDataTable, so indexing a row with
  ''' GraderCode reads column 1.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    ProductionPlanId
    GraderCode
  End Enum

End Class
