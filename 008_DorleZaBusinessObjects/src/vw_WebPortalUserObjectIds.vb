' Reads rows of the vw_WebPortalUserObjectIds database view into a DataTable, with a nested
' FilterArguments class that records conditions on its four columns. A caller sets properties on a
' FilterArguments and passes it to ListAsDataTable. ListAsDataTable turns the filter into WHERE
' text and runs the command with the ISystemArguments and DbTransaction given to the constructor.
' GetPropertysFieldName, FieldNames, ListAsDataTableColumnIndex and the SELECT all describe the
' same four columns, so a column change must be made in each.
Imports System.ComponentModel
Imports System.Data.Common
Imports System.Reflection
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> _
Public Class vw_WebPortalUserObjectIds

  Private mSysArgs As ISystemArguments
  Private mdbTransaction As DbTransaction

  ''' <summary>
  ''' Translates a property name into the view's column name, e.g. AspUserId becomes ASPUserId; any
  ''' other name raises NotSupportedException rather than returning Nothing.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

    Select Case m.Name
      Case "AspUserId"
        Return "ASPUserId"
      Case "AttributeTypeId"
        Return "AttributeTypeId"
      Case "ObjectId"
        Return "ObjectId"
      Case "FunctionalityId"
        Return "FunctionalityId"
      Case Else
        Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
    End Select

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
  ''' Builds a fixed four-column SELECT and adds the WHERE text produced from filterArgs. It passes
  ''' GroupBy and OrderBy empty, so no grouping or ordering is requested.
  ''' </summary>
  Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

    Dim GroupBy As String = String.Empty
    Dim OrderBy As String = String.Empty

    ' Columns are selected in the order 0 to 3 used by ListAsDataTableColumnIndex; adding or
    ' reordering one here shifts those indexes.
    Dim SQLselect As String = _
      "SELECT " & _
        " dbo.vw_WebPortalUserObjectIds.ASPUserId, " & _
        "dbo.vw_WebPortalUserObjectIds.AttributeTypeId, " & _
        "dbo.vw_WebPortalUserObjectIds.ObjectId, " & _
        "dbo.vw_WebPortalUserObjectIds.FunctionalityId " & _
      "FROM dbo.vw_WebPortalUserObjectIds"
    Dim SQLwhere As String = CreateWhereFromArrayList(filterArgs)

    Try

      ' Using disposes the command whether ExecuteDataTable returns or throws.
      Using Cmd As DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQLselect, SQLwhere, GroupBy, OrderBy)

        Return ExecuteDataTable(mSysArgs, mdbTransaction, Cmd)

      End Using

    Catch ex As Exception
      ' Callers receive a plain Exception carrying only the message, so a handler waiting for a
      ' more specific exception type will not match.
      Throw New Exception(ex.Message)
    End Try

  End Function

  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)

    mSysArgs = sysArgs
    mdbTransaction = transaction

  End Sub

  Public Const TABLE_NAME As String = "vw_WebPortalUserObjectIds"

  ''' <summary>
  ''' Positions in the DataTable from ListAsDataTable, e.g. row(ListAsDataTableColumnIndex.ObjectId)
  ''' reads position 2.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex As Integer
    AspUserId = 0
    AttributeTypeId = 1
    ObjectId = 2
    FunctionalityId = 3
  End Enum

  ''' <summary>
  ''' Each property stores or reads its condition through the base class, keyed by TABLE_NAME and
  ''' the database column name rather than the property name.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    Public Sub New()
    End Sub

    ''' <summary>
    ''' arithOperator defaults to "=", so filter.AspUserId = x records an equality, while
    ''' filter.AspUserId("&lt;&gt;") = x passes that operator instead.
    ''' </summary>
    <System.Runtime.CompilerServices.IndexerName("AspUserId")> _
    <DisplayName("False")> _
    <RadPropertyKey(TABLE_NAME, "ASPUserId")> _
    Public Property AspUserId(Optional arithOperator As String = "=") As Guid
      Get
        Return GetFilterValue(Of Guid)(TABLE_NAME, "ASPUserId", New Guid)
      End Get
      Set(value As Guid)
        SetFilter(TABLE_NAME, "ASPUserId", DbType.Guid, value, arithOperator)
      End Set
    End Property

    Public Property AttributeTypeId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "AttributeTypeId", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "AttributeTypeId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' The plural write-only variants pass a whole list for one column plus two extra name strings
    ''' to SetFilter, and they have no getter.
    ''' </summary>
    Public WriteOnly Property AttributeTypeIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "AttributeTypeId", DbType.Int32, value, arithOperator, "AttributeTypeIds", "AttributeTypeIds")
      End Set
    End Property

    Public Property ObjectId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "ObjectId", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "ObjectId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property ObjectIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "ObjectId", DbType.Int32, value, arithOperator, "ObjectIds", "ObjectIds")
      End Set
    End Property

    Public Property FunctionalityId(Optional arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "FunctionalityId", Nothing)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "FunctionalityId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public WriteOnly Property FunctionalityIds(Optional arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "FunctionalityId", DbType.Int32, value, arithOperator, "FunctionalityIds", "FunctionalityIds")
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Column names as the database spells them; ToArray returns them in the same order as
  ''' ListAsDataTableColumnIndex.
  ''' </summary>
  Public Class FieldNames
    Public Const AspUserId As String = "ASPUserId"
    Public Const AttributeTypeId As String = "AttributeTypeId"
    Public Const ObjectId As String = "ObjectId"
    Public Const FunctionalityId As String = "FunctionalityId"
    Public Const OpenRecordSelect As String = "SELECT " & _
                                              " ASPUserId, " & _
                                                "AttributeTypeId, " & _
                                                "ObjectId, " & _
                                                "FunctionalityId " & _
                                              "FROM dbo.vw_WebPortalUserObjectIds"

    Public Shared Function ToArray() As String()
      Return New String() {AspUserId, AttributeTypeId, ObjectId, FunctionalityId}
    End Function

  End Class

End Class
