' Reads tipped pack-out rows from two database views and returns them as DataTables, with typed
' filter helpers for building the query conditions. The outer class keeps the system arguments and
' transaction given to its constructor and passes both to every CreateCommand and ExecuteDataTable
' call. Each list method starts from a fixed SELECT, turns the caller's filter arguments into a
' WHERE clause with CreateWhereFromArrayList, then builds and runs the command. The nested
' FilterArguments class records the conditions that these methods later read. FieldNames and
' ListAsDataTableColumnIndex give callers column names and positions for the ListAsDataTable
' result.
Imports System.Runtime.Serialization
Imports Torvovia.Interfaces
Imports Torvovia.Core

<DataContract()> Public Class vw_RunPackoutTipped

  ''' <summary>
  ''' Set only by the constructor, and passed to every command creation and execution in both list
  ''' methods.
  ''' </summary>
  Private mSysArgs As ISystemArguments
  ''' <summary>
  ''' Passed along with mSysArgs to every command, so both queries run under whatever transaction
  ''' the caller supplied at construction.
  ''' </summary>
  Private mdbTransaction As System.Data.Common.DbTransaction

  Public Const TABLE_NAME As String = "vw_RunPackoutTipped"

  ''' <summary>
  ''' Each supported member name maps to a column of the same name. Any other name throws
  ''' NotSupportedException, including HandlingUnitDescription and the columns only the by-pallet
  ''' view has. For example, "Units" returns "Units", while "PalletNumber" throws.
  ''' </summary>
  Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

    Select Case m.Name
      Case "PackrunId"
        Return "PackrunId"
      Case "StartDateTime"
        Return "StartDateTime"
      Case "EndDateTime"
        Return "EndDateTime"
      Case "FacilityCode"
        Return "FacilityCode"
      Case "FacilityDescription"
        Return "FacilityDescription"
      Case "PackrunTypeDescription"
        Return "PackrunTypeDescription"
      Case "RequiresInwardsWeights"
        Return "RequiresInwardsWeights"
      Case "Units"
        Return "Units"
      Case "PackCount"
        Return "PackCount"
      Case "TippedWeight"
        Return "TippedWeight"
      Case "ProductCode"
        Return "ProductCode"
      Case "ProductDescription"
        Return "ProductDescription"
      Case Else
        Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
    End Select

  End Function
  ''' <summary>
  ''' Uses the runtime type, so a derived class reports its own name rather than
  ''' "vw_RunPackoutTipped".
  ''' </summary>
  Public Overrides Function ToString() As String
    Return Me.GetType().Name
  End Function

  Public ReadOnly Property TableName() As String
    Get
      Return TABLE_NAME
    End Get
  End Property

  Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Dim WhereClause As String
    Dim OrderByColumn As String = String.Empty
    Dim OrderByDirection As String = String.Empty

    ' The first twelve columns follow the order of ListAsDataTableColumnIndex (0 to 11).
    ' HandlingUnitDescription comes last, at position 12, and has no enum member.
    Dim SQLstring As String = "SELECT  dbo.vw_RunPackoutTipped.PackrunId, dbo.vw_RunPackoutTipped.StartDateTime, dbo.vw_RunPackoutTipped.EndDateTime, dbo.vw_RunPackoutTipped.FacilityCode, dbo.vw_RunPackoutTipped.FacilityDescription, dbo.vw_RunPackoutTipped.PackrunTypeDescription, dbo.vw_RunPackoutTipped.RequiresInwardsWeights, dbo.vw_RunPackoutTipped.Units, dbo.vw_RunPackoutTipped.PackCount, dbo.vw_RunPackoutTipped.TippedWeight, dbo.vw_RunPackoutTipped.ProductCode, dbo.vw_RunPackoutTipped.ProductDescription, dbo.vw_RunPackoutTipped.HandlingUnitDescription FROM dbo.vw_RunPackoutTipped"
    ' The conditions use the table name the FilterArguments properties record, which is
    ' TABLE_NAME, so they match this view.
    WhereClause = CreateWhereFromArrayList(filterArgs)


    Try
      ' The sort column and direction are passed empty, so this method adds no ordering of its
      ' own. Using disposes the command after the DataTable has been filled.
      Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQLstring, WhereClause, OrderByColumn, OrderByDirection)
        Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
    Catch ex As System.Exception
      ' Callers receive a plain System.Exception that carries only the message. The original
      ' exception type, inner exception and stack trace are not kept.
      Throw New System.Exception(ex.Message)
    End Try

  End Function

  ''' <summary>
  ''' Both values are stored as given and used by every later query on this instance.
  ''' </summary>
  Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

    mSysArgs = sysArgs
    mdbTransaction = transaction

  End Sub


  ''' <summary>
  ''' Queries vw_RunPackoutTippedByPallet, which returns 18 columns in a different order. For
  ''' example, TippedWeight is at index 8 and PackCount at 16, so ListAsDataTableColumnIndex does
  ''' not apply to this result.
  ''' </summary>
  Public Function ListAsDataTableByPallet(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable

    Dim WhereClause As String
    Dim OrderByColumn As String = String.Empty
    Dim OrderByDirection As String = String.Empty

    Dim SQLstring As String = "SELECT  PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, TippedWeight, ProductCode, ProductDescription, PalletNumber, ProductSizeDescription, HandlingUnitDescription, InwardsReceiptNumber, ExternalLoadNumber, PackCount, ProduceId FROM dbo.vw_RunPackoutTippedByPallet"

    REM Reset the table name associated with the filter criteria.
    Dim originalTableNames As New List(Of String)
    ' The saved names go into a list in enumeration order. The Finally block depends on that order
    ' to put each name back on the right parameter.
    For Each fp In filterArgs.FilterParameters
      ' This changes the caller's filterArgs for the duration of this call; the original table
      ' names are put back before returning. Every parameter must be a FilterParameter, or
      ' CType throws InvalidCastException.
      originalTableNames.Add(CType(fp, FilterParameter).TableName)
      ' Points each condition at the by-pallet view, so the generated WHERE clause names the view
      ' this query actually reads.
      CType(fp, FilterParameter).TableName = "vw_RunPackoutTippedByPallet"
    Next

    ' This block has no Catch, unlike ListAsDataTable, so a failure reaches the caller with its
    ' original type once the Finally block has run.
    Try
      ' Built only after the retargeting loop, so every condition already names the by-pallet
      ' view.
      WhereClause = CreateWhereFromArrayList(filterArgs)

      Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, SQLstring, WhereClause, OrderByColumn, OrderByDirection)
        Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
      End Using
    Finally
      ' Matches each parameter to its saved name by position. FilterParameters must hold the same
      ' items in the same order as in the first loop; otherwise names are restored to the wrong
      ' parameters, or the index runs past the saved list.
      Dim i As Integer = 0
      For Each fp In filterArgs.FilterParameters
        CType(fp, FilterParameter).TableName = originalTableNames(i)
        i += 1
      Next
    End Try

  End Function

  ''' <summary>
  ''' Each setter records a condition keyed by TABLE_NAME and column, with a DbType and an operator
  ''' that defaults to "=". For example, Units("&gt;") = 5 records Units, Int32, "&gt;", 5. Each
  ''' getter reads back the stored value, or the given default when none is stored.
  ''' </summary>
  Public Class FilterArguments
    Inherits BaseFilterArguments

    <System.ComponentModel.DisplayName("False")>
    <RadPropertyKey("vw_RunPackoutTipped", "PackrunId")>
    Public Overloads Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Records a list-valued condition on the PackrunId column. It has no getter, so the list
    ''' cannot be read back through this class.
    ''' </summary>
    Public Overloads WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
      Set(value As List(Of Integer))
        SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
      End Set
    End Property

    Public Overloads Property StartDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        ' For Date, Nothing becomes Date.MinValue, so an unset filter reads back as that value.
        Return GetFilterValue(Of Date)(TABLE_NAME, "StartDateTime", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "StartDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Records a from/to condition on StartDateTime through SetDateRange, instead of a single value
    ''' with an operator.
    ''' </summary>
    Public Overloads Sub StartDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "StartDateTime", fromDate, toDate)
    End Sub

    Public Overloads Property EndDateTime(Optional ByVal arithOperator As String = "=") As Date
      Get
        Return GetFilterValue(Of Date)(TABLE_NAME, "EndDateTime", Nothing)
      End Get
      Set(value As Date)
        SetFilter(TABLE_NAME, "EndDateTime", DbType.DateTime, value, arithOperator)
      End Set
    End Property

    ''' <summary>
    ''' Records a from/to condition on EndDateTime through SetDateRange, the same way
    ''' StartDateTimeRangeSet does for StartDateTime.
    ''' </summary>
    Public Overloads Sub EndDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
      SetDateRange(TABLE_NAME, "EndDateTime", fromDate, toDate)
    End Sub

    Public Overloads Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "FacilityCode", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "FacilityCode", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Overloads Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "FacilityDescription", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "FacilityDescription", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Overloads Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "PackrunTypeDescription", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "PackrunTypeDescription", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Overloads Property RequiresInwardsWeights(Optional ByVal arithOperator As String = "=") As Boolean
      Get
        ' Nothing becomes False for Boolean, so an unset filter and one set to False read back the
        ' same.
        Return GetFilterValue(Of Boolean)(TABLE_NAME, "RequiresInwardsWeights", Nothing)
      End Get
      Set(value As Boolean)
        SetFilter(TABLE_NAME, "RequiresInwardsWeights", DbType.Boolean, value, arithOperator)
      End Set
    End Property

    Public Overloads Property Units(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "Units", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "Units", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property PackCount(Optional ByVal arithOperator As String = "=") As Integer
      Get
        Return GetFilterValue(Of Integer)(TABLE_NAME, "PackCount", 0)
      End Get
      Set(value As Integer)
        SetFilter(TABLE_NAME, "PackCount", DbType.Int32, value, arithOperator)
      End Set
    End Property

    Public Overloads Property TippedWeight(Optional ByVal arithOperator As String = "=") As Decimal
      Get
        ' Nothing becomes 0 for Decimal, so an unset TippedWeight filter reads back as zero.
        Return GetFilterValue(Of Decimal)(TABLE_NAME, "TippedWeight", Nothing)
      End Get
      Set(value As Decimal)
        SetFilter(TABLE_NAME, "TippedWeight", DbType.Decimal, value, arithOperator)
      End Set
    End Property

    Public Overloads Property ProductCode(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProductCode", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
      End Set
    End Property

    Public Overloads Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
      Get
        Return GetFilterValue(Of String)(TABLE_NAME, "ProductDescription", "")
      End Get
      Set(value As String)
        SetFilter(TABLE_NAME, "ProductDescription", DbType.String, value, arithOperator)
      End Set
    End Property

  End Class

  ''' <summary>
  ''' Each constant matches both the filter property and the view column of the same name.
  ''' HandlingUnitDescription has no constant here.
  ''' </summary>
  Public Class FieldNames

    Public Const PackrunId As String = "PackrunId"
    Public Const StartDateTime As String = "StartDateTime"
    Public Const EndDateTime As String = "EndDateTime"
    Public Const FacilityCode As String = "FacilityCode"
    Public Const FacilityDescription As String = "FacilityDescription"
    Public Const PackrunTypeDescription As String = "PackrunTypeDescription"
    Public Const RequiresInwardsWeights As String = "RequiresInwardsWeights"
    Public Const Units As String = "Units"
    Public Const PackCount As String = "PackCount"
    Public Const TippedWeight As String = "TippedWeight"
    Public Const ProductCode As String = "ProductCode"
    Public Const ProductDescription As String = "ProductDescription"

    ''' <summary>
    ''' Lists the same twelve columns as FieldNames and leaves out HandlingUnitDescription, unlike
    ''' the query in ListAsDataTable.
    ''' </summary>
    Public Const OpenRecordSelect As String = "SELECT  PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription, RequiresInwardsWeights, Units, PackCount, TippedWeight, ProductCode, ProductDescription FROM dbo.vw_RunPackoutTipped"

    ''' <summary>
    ''' Returns a new array on each call, in the same order as ListAsDataTableColumnIndex, so
    ''' ToArray()(i) names column i of the ListAsDataTable result.
    ''' </summary>
    Shared Function ToArray() As String()
      Return New String() {PackrunId, StartDateTime, EndDateTime, FacilityCode, FacilityDescription, PackrunTypeDescription,
                           RequiresInwardsWeights, Units, PackCount, TippedWeight, ProductCode, ProductDescription}
    End Function

  End Class

  ''' <summary>
  ''' Positions in the ListAsDataTable result. For example, TippedWeight = 9 is the tenth column.
  ''' The ListAsDataTableByPallet result uses a different order.
  ''' </summary>
  Public Enum ListAsDataTableColumnIndex
    PackrunId = 0
    StartDateTime = 1
    EndDateTime = 2
    FacilityCode = 3
    FacilityDescription = 4
    PackrunTypeDescription = 5
    RequiresInwardsWeights = 6
    Units = 7
    PackCount = 8
    TippedWeight = 9
    ProductCode = 10
    ProductDescription = 11
  End Enum

End Class
