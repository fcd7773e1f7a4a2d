' Reads rows from the dbo.vw_PickerStats view and collapses them into one row per picker, day and
' pick rate, summing their pack counts. A FilterArguments instance, filled through its typed
' properties, supplies the where clause for the query. FieldNames provides the column names used
' both for filters and for filling the grouped rows. GetPropertysFieldName maps property names to
' columns for filter expressions. Construct the object with the system arguments and transaction
' first, because ListAsDataTable passes both to command creation and execution.
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports Torvovia.Core
<DataContract()> _
Partial Public Class vw_PickerStats
  ''' <summary>
  ''' Set only by the constructor and handed unchanged to CreateCommand and ExecuteDataTable.
  ''' </summary>
  Private mSysArgs as Torvovia.InterFaces.ISystemArguments
  Private mdbTransaction as DbTransaction

  ''' <summary>
  ''' Maps a member name to its view column, so "PackCount" returns "PackCount"; any member not
  ''' listed, including FilterArguments members such as PickerIds, throws NotSupportedException.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
    Select Case m.Name
      Case "ReceiptedDate" : Return "ReceiptedDate"
      Case "PickerName" : Return "PickerName"
      Case "PackCount" : Return "PackCount"
      Case "PickerId" : Return "PickerId"
      Case "PickerGroupId" : Return "PickerGroupId"
      Case "PickerGroupCode" : Return "PickerGroupCode"
      Case "PickerCode" : Return "PickerCode"
      Case "PickRateCode" : Return "PickRateCode"
      Case Else
        Throw New NotSupportedException("Using the property '" &  m.Name & "' in filter expressions is not supported.")
    End Select
  End Function

  Public Overrides Function [ToString]() As String
    return Me.GetType.Name
  End Function

  ''' <summary>
  ''' Table key passed with every filter that FilterArguments stores.
  ''' </summary>
  Public Const TABLE_NAME As String = "vw_PickerStats"

  Public ReadOnly Property TableName As String
    Get
      Return TABLE_NAME
    End Get
  End Property

   ''' <summary>
   ''' Builds the fixed select, adds a where clause from filterArgs, runs it through the stored
   ''' transaction and returns grouped rows rather than the raw view rows.
   ''' </summary>
   Public Function ListAsDataTable(filterArgs As Torvovia.Interfaces.IFilterArguments) As DataTable
     Dim sortExpression As String = String.Empty
     Dim groupExpression As String = String.Empty
     Dim sqlStatement As String = _
        "SELECT " & _
            " dbo.vw_PickerStats.ReceiptedDate" & _
            ", dbo.vw_PickerStats.PickerName" & _
            ", dbo.vw_PickerStats.PackCount" & _
            ", dbo.vw_PickerStats.PickerId" & _
            ", dbo.vw_PickerStats.PickerGroupId" & _
            ", dbo.vw_PickerStats.PickerGroupCode" & _
            ", dbo.vw_PickerStats.PickerCode" & _
            ", dbo.vw_PickerStats.PickRateCode" & _
            " FROM dbo.vw_PickerStats"
     Dim whereExpression As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
     Try
       Dim currentdt As DataTable
       ' The command is disposed as soon as the table is filled; the filled DataTable outlives it.
       Using currentDbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mDbTransaction, filterArgs, sqlStatement, _
              whereExpression, sortExpression, groupExpression)
        currentdt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, currentDbCommand)
      End Using
      ' Clone copies only the schema, so the result has the view's columns but holds only the rows
      ' built from groups below.
      Dim returnValue As DataTable = currentDT.Clone()
      ' The anonymous type's Key fields make grouping compare by value. For example, two rows for
      ' picker 7 with rate "A", pack counts 3 and 5, and dates with the same StartOfDay value
      ' become one row with PackCount 8. CDate, CInt and CStr on a DBNull value make the whole
      ' call fail.
      For Each grp In currentDT.AsEnumerable(). _
                                      GroupBy(Function(row) New With {Key .receiptedDate = CDate(row("ReceiptedDate")).StartOfDay(), _
                                                                      Key .pickerId = CInt(row("PickerId")), _
                                                                      Key .pickRate = CStr(row("PickRateCode"))})
        Dim newRow As DataRow = returnValue.NewRow()
      ' The date, name and codes come from the group's first row, so ReceiptedDate keeps that
      ' row's own date rather than the StartOfDay key. PickerId and PickerGroupId are not copied
      ' and keep the new row's defaults.
      newRow(FieldNames.ReceiptedDate) = CDate(grp.ElementAtOrDefault(0)("ReceiptedDate"))
      newRow(FieldNames.PickerName) = grp.ElementAtOrDefault(0)("PickerName").ToString()
      ' Each row's PackCount is read through NzInt and summed across the group.
      newRow(FieldNames.PackCount) = grp.Sum(Function(row) row.NzInt("PackCount"))
      newRow(FieldNames.PickerGroupCode) = grp.ElementAtOrDefault(0)("PickerGroupCode").ToString()
      newRow(FieldNames.PickerCode) = grp.ElementAtOrDefault(0)("PickerCode").ToString()
      newRow(FieldNames.PickRateCode) = grp.ElementAtOrDefault(0)("PickRateCode").ToString()
      returnValue.Rows.Add(newRow)
      Next
      return ReturnValue
    Catch e As Exception
      ' Any failure is rethrown as a plain Exception carrying only the message, so callers cannot
      ' catch it by its original type.
      Throw New Exception(e.Message)
    End Try
  End Function
  'ListAsDataTable

  Public Class FilterArguments
    Inherits Torvovia.Core.BaseFilterArguments

    ''' <summary>
    ''' Each getter returns the stored filter value for its column or a default (DateTime.MinValue,
    ''' "" or 0). Each setter stores the value with its DbType and the operator, which defaults to
    ''' "=".
    ''' </summary>
    <System.ComponentModel.DisplayName("False")> _
    <Torvovia.Interfaces.RadPropertyKey("vw_PickerStats", "ReceiptedDate")> _
    Public Property ReceiptedDate(Optional ByVal arithOperator As String = "=") As DateTime
      Get
        Return GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.ReceiptedDate, DateTime.MinValue)
      End Get
      Set(ByVal value As DateTime)
        SetFilter(TABLE_NAME, FieldNames.ReceiptedDate, DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Filters ReceiptedDate between two dates through SetDateRange rather than a single
    ''' comparison.
    ''' </summary>
    Public Sub ReceiptedDateRangeSet(fromDate As DateTime, toDate As DateTime)
      SetDateRange(TABLE_NAME, FieldNames.ReceiptedDate, fromDate, toDate)
    End Sub

    Public Property PickerName(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerName, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.PickerName, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PackCount(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackCount, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PackCount, DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Property PickerId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickerId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PickerId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Filters PickerId against a list of values under the extra name "PickerIds". It is
    ''' write-only, so there is no getter to read the list back.
    ''' </summary>
    Public WriteOnly Property PickerIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.PickerId, DbType.Int32, value, arithOperator, "PickerIds", "PickerIds")
      End Set
    End Property

    Public Property PickerGroupId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PickerGroupId, 0)
      End Get
      Set(ByVal value As Integer)
        SetFilter(TABLE_NAME, FieldNames.PickerGroupId, DbType.Int32, value, arithOperator)
      End Set
    End Property
    ''' <summary>
    ''' Same list filter as PickerIds, applied to PickerGroupId.
    ''' </summary>
    Public WriteOnly Property PickerGroupIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(ByVal value As List(Of Integer))
        SetFilter(TABLE_NAME, FieldNames.PickerGroupId, DbType.Int32, value, arithOperator, "PickerGroupIds", "PickerGroupIds")
      End Set
    End Property

    Public Property PickerGroupCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerGroupCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.PickerGroupCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PickerCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.PickerCode, DbType.String, value, arithOperator)
      End Set
    End Property

    Public Property PickRateCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickRateCode, "")
      End Get
      Set(ByVal value As String)
        SetFilter(TABLE_NAME, FieldNames.PickRateCode, DbType.String, value, arithOperator)
      End Set
    End Property

  End Class
  '  FilterArguments

  Public Enum ListAsDataTableColumnIndex
    ''' <summary>
    ''' Ordinals follow the select's column order, so ReceiptedDate is 0 and PickRateCode is 7.
    ''' </summary>
    ReceiptedDate
    PickerName
    PackCount
    PickerId
    PickerGroupId
    PickerGroupCode
    PickerCode
    PickRateCode
  End Enum

  ''' <summary>
  ''' Column names shared by the filters, the grouping code and GetPropertysFieldName.
  ''' </summary>
  Public Class FieldNames

    '  FieldNames

    Public Const ReceiptedDate As String = "ReceiptedDate"
    Public Const PickerName As String = "PickerName"
    Public Const PackCount As String = "PackCount"
    Public Const PickerId As String = "PickerId"
    Public Const PickerGroupId As String = "PickerGroupId"
    Public Const PickerGroupCode As String = "PickerGroupCode"
    Public Const PickerCode As String = "PickerCode"
    Public Const PickRateCode As String = "PickRateCode"

    ''' <summary>
    ''' Selects the same eight columns, in the same order, as ListAsDataTable, without a filter or
    ''' grouping.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  ReceiptedDate, PickerName, PackCount, PickerId, PickerGroupId, PickerGroupCode, PickerCode, PickRateCode FROM dbo.vw_PickerStats"

    ''' <summary>
    ''' Returns the eight names in select order, matching ListAsDataTableColumnIndex.
    ''' </summary>
    Public Shared Function ToArray() As String()
      Return { ReceiptedDate, PickerName, PackCount, PickerId, PickerGroupId, PickerGroupCode, PickerCode, PickRateCode}
    End Function

  End Class
  '  FieldNames

  Public Sub New(ByVal sysArgs as Torvovia.Interfaces.ISystemArguments, ByVal Transaction as DbTransaction)
    MyBase.New()
    mSysArgs = SysArgs
    mdbTransaction = Transaction
  End Sub

End Class
'  vw_PickerStats
