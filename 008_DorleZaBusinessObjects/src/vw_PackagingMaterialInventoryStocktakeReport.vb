' Reads the packaging material stocktake view into a DataTable sorted by material description,
' filtered by conditions collected in the nested FilterArguments. ListAsDataTable builds its WHERE
' text through the private CreateWhereFromArrayList, which takes an IdentifyingTagIds parameter
' out of the filter list and turns it into a subquery over the tag link tables. Everything else
' goes to the shared Data.CreateWhereFromArrayList. The constructor stores the system arguments
' and transaction that every command uses. FieldNames, the property-to-column map and the column
' index enum all share one list of 13 columns. The SELECT returns three further columns.
Imports System.ComponentModel
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces

<Global.System.Runtime.Serialization.DataContractAttribute()>
Public Class vw_PackagingMaterialInventoryStocktakeReport


#Region " Common Propertys and Methods"
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
    Public Const TABLE_NAME As String = "vw_PackagingMaterialInventoryStocktakeReport"

    ''' <summary>
    ''' Maps a member used in a filter expression to its column name. BatchNumber,
    ''' PackagingLocationCode and PackagingLocationDescription come back from ListAsDataTable but
    ''' have no case here, so using them in a filter expression throws NotSupportedException.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "PackagingMaterialInventoryId"
                Return FieldNames.PackagingMaterialInventoryId
            Case "AvailableStock"
                Return FieldNames.AvailableStock
            Case "FacilityId"
                Return FieldNames.FacilityId
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "PackagingMaterialId"
                Return FieldNames.PackagingMaterialId
            Case "PackagingMaterialCode"
                Return FieldNames.PackagingMaterialCode
            Case "PackagingMaterialDescription"
                Return FieldNames.PackagingMaterialDescription
            Case "InUse"
                Return FieldNames.InUse
            Case "PackagingMaterialTypeDescription"
                Return FieldNames.PackagingMaterialTypeDescription
            Case "PackagingMaterialTypeId"
                Return FieldNames.PackagingMaterialTypeId
            Case "DeletedDate"
                Return FieldNames.DeletedDate
            Case "IncludeInStockTakeReport"
                Return FieldNames.IncludeInStockTakeReport
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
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
    ''' Unlike the shared builder path, this goes through the private CreateWhereFromArrayList
    ''' below, so a tag filter in filterArgs becomes a subquery. Rows are always sorted by material
    ''' description, and no limit clause is applied.
    ''' </summary>
    Public Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable
        Dim selectClause, sortOrderClause, limitOffsetClause As String
        ' Sixteen columns are selected. The first thirteen match FieldNames and the column index
        ' enum in order; the last three are present only in this query.
        selectClause = "SELECT  dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialInventoryId, dbo.vw_PackagingMaterialInventoryStocktakeReport.AvailableStock, dbo.vw_PackagingMaterialInventoryStocktakeReport.FacilityId, dbo.vw_PackagingMaterialInventoryStocktakeReport.FacilityCode, dbo.vw_PackagingMaterialInventoryStocktakeReport.FacilityDescription, dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialId, dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialCode, dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialDescription, dbo.vw_PackagingMaterialInventoryStocktakeReport.InUse, dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialTypeDescription, dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialTypeId, dbo.vw_PackagingMaterialInventoryStocktakeReport.DeletedDate, dbo.vw_PackagingMaterialInventoryStocktakeReport.IncludeInStockTakeReport, dbo.vw_PackagingMaterialInventoryStocktakeReport.BatchNumber, dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingLocationCode, dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingLocationDescription FROM dbo.vw_PackagingMaterialInventoryStocktakeReport"
        ' The private overload removes any IdentifyingTagIds parameter from filterArgs before
        ' building the remaining conditions.
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        sortOrderClause = " ORDER BY dbo.vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialDescription "
        limitOffsetClause = String.Empty
        Try
            Using cmd = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectClause, whereClause, sortOrderClause, limitOffsetClause)
                Return ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' The rethrown Exception carries only the original message.
            Throw New Exception(ex.Message)
        End Try
    End Function

    Public Sub New(sysArgs As ISystemArguments, transaction As Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Builds the WHERE text for ListAsDataTable. A parameter named IdentifyingTagIds is handled
    ''' here as a tag subquery, while all other parameters go to the shared builder. Both parts are
    ''' joined with AND when both exist.
    ''' </summary>
    Private Function CreateWhereFromArrayList(filterArgs As IFilterArguments) As String
        Dim TagIdFilter As Torvovia.Interfaces.IFilterParameter = Nothing
        ' Only the first parameter named IdentifyingTagIds is taken; Exit For ends the search, so
        ' any later parameter with that name stays in the list and goes to the shared builder.
        For Each filt In filterArgs.FilterParameters
            If filt.FieldName = "IdentifyingTagIds" Then
                TagIdFilter = filt
                Exit For
            End If
        Next
        Dim tagWhereClause As String = ""

        If Not TagIdFilter Is Nothing Then
            ' Removing the parameter changes the caller's filterArgs, so reusing the same
            ' filterArgs for a second call no longer carries the tag condition. The removal
            ' happens before Data.CreateWhereFromArrayList runs, so that builder never receives
            ' it.
            filterArgs.FilterParameters.Remove(TagIdFilter)
            ' The value is split on commas, each part is trimmed, and only non-empty parts made
            ' entirely of the digits 0 to 9 are kept. For example, "12, 7,,x3 ,45" gives the parts
            ' "12", "7", "", "x3" and "45", which are filtered to "12,7,45". Convert.ToString
            ' turns a Nothing value into an empty string, which leaves an empty list.
            Dim tagIdList As String = String.Join(",", Convert.ToString(TagIdFilter.FieldValue).Split(","c).Select(Function(part) part.Trim()).Where(Function(part) part <> "" AndAlso part.All(Function(ch) ch >= "0"c AndAlso ch <= "9"c)))
            ' Keeps inventory rows whose packaging material is linked through
            ' PackagingMaterialToPackagingTag to any of the listed identifying tags. The tag list
            ' is inserted directly into the SQL text, not passed as a parameter.
            tagWhereClause = $" vw_PackagingMaterialInventoryStocktakeReport.PackagingMaterialInventoryId in (SELECT PackagingMaterialInventory.PackagingMaterialInventoryId FROM PackagingMaterialInventory INNER JOIN PackagingMaterial ON PackagingMaterialInventory.PackagingMaterialId = PackagingMaterial.PackagingMaterialId INNER JOIN PackagingMaterialToPackagingTag ON PackagingMaterial.PackagingMaterialId = PackagingMaterialToPackagingTag.PackagingMaterialId INNER JOIN IdentifyingTag ON PackagingMaterialToPackagingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId Where IdentifyingTag.IdentifyingTagId in ({tagIdList}))"

        End If

        ' When the shared builder returns an empty string, the tag condition gets its own " WHERE
        ' ". Otherwise it is appended with " AND ", because the builder's non-empty result is
        ' expected to already start with the WHERE keyword. For tags "12,7" and no other filters,
        ' the result is " WHERE  vw_...InventoryId in (...in (12,7))".
        Dim results As String = Data.CreateWhereFromArrayList(filterArgs)
        If tagWhereClause <> "" Then
            If results = "" Then
                results = " WHERE " & tagWhereClause
            Else
                results &= " AND " & tagWhereClause
            End If
        End If
        Return results
    End Function


#End Region

#Region " Filter Arguments Class "
    ''' <summary>
    ''' Each property reads and writes one filter keyed by TABLE_NAME and a FieldNames column, with
    ''' arithOperator defaulting to "=". Each getter passes a typed fallback for when no value is
    ''' read back. The plural write-only properties put a list of ids on the same column as their
    ''' singular property.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        <RadPropertyKey(TABLE_NAME, FieldNames.PackagingMaterialInventoryId), DisplayName("False")>
        Public Property PackagingMaterialInventoryId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a list filter on the PackagingMaterialInventoryId column, tagged with the name
        ''' PackagingMaterialInventoryIds; it shares the column with the singular property above.
        ''' </summary>
        Public WriteOnly Property PackagingMaterialInventoryIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialInventoryId, DbType.Int32, value, arithOperator, "PackagingMaterialInventoryIds", "PackagingMaterialInventoryIds")
            End Set
        End Property

        Public Property AvailableStock(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.AvailableStock, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.AvailableStock, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property FacilityId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FacilityId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property FacilityIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.FacilityId, DbType.Int32, value, arithOperator, "FacilityIds", "FacilityIds")
            End Set
        End Property

        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(value As String)
                ' Text columns in this class are passed as DbType.AnsiString rather than
                ' DbType.String.
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackagingMaterialId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackagingMaterialIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialId, DbType.Int32, value, arithOperator, "PackagingMaterialIds", "PackagingMaterialIds")
            End Set
        End Property

        Public Property PackagingMaterialCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackagingMaterialDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' InUse is filtered as a Decimal with DbType.Decimal, and its getter falls back to 0.
        ''' </summary>
        Public Property InUse(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.InUse, 0)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.InUse, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PackagingMaterialTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackagingMaterialTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackagingMaterialTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackagingMaterialTypeId, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialTypeId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackagingMaterialTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackagingMaterialTypeId, DbType.Int32, value, arithOperator, "PackagingMaterialTypeIds", "PackagingMaterialTypeIds")
            End Set
        End Property

        ''' <summary>
        ''' The getter falls back to DateTime.MinValue, which therefore reads the same as a stored
        ''' filter of that value.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, FieldNames.DeletedDate, DateTime.MinValue)
            End Get
            Set(value As DateTime)
                SetFilter(TABLE_NAME, FieldNames.DeletedDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Sets a from/to range on DeletedDate through SetDateRange, instead of a single comparison
        ''' with an operator.
        ''' </summary>
        Public Sub DeletedDateRangeSet(fromDate As DateTime, toDate As DateTime)
            SetDateRange(TABLE_NAME, FieldNames.DeletedDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The getter falls back to False, so reading it cannot tell an unset filter from a stored
        ''' False.
        ''' </summary>
        Public Property IncludeInStockTakeReport(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return Me.GetFilterValue(Of Boolean)(TABLE_NAME, FieldNames.IncludeInStockTakeReport, False)
            End Get
            Set(value As Boolean)
                SetFilter(TABLE_NAME, FieldNames.IncludeInStockTakeReport, DbType.Boolean, value, arithOperator)
            End Set
        End Property


        Public Sub New()
        End Sub
    End Class
#End Region

#Region " FieldNames Nested Class "
    ''' <summary>
    ''' Column name constants shared by the filter properties, GetPropertysFieldName and the query
    ''' text. They cover only the first 13 selected columns.
    ''' </summary>
    Public Class FieldNames
        Public Const PackagingMaterialInventoryId As String = "PackagingMaterialInventoryId"
        Public Const AvailableStock As String = "AvailableStock"
        Public Const FacilityId As String = "FacilityId"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const PackagingMaterialCode As String = "PackagingMaterialCode"
        Public Const PackagingMaterialDescription As String = "PackagingMaterialDescription"
        Public Const InUse As String = "InUse"
        Public Const PackagingMaterialTypeDescription As String = "PackagingMaterialTypeDescription"
        Public Const PackagingMaterialTypeId As String = "PackagingMaterialTypeId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const IncludeInStockTakeReport As String = "IncludeInStockTakeReport"

        ''' <summary>
        ''' Lists the same 13 columns as ToArray, without the dbo view prefix on each column. It
        ''' leaves out the three extra columns that ListAsDataTable selects.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialInventoryId, AvailableStock, FacilityId, FacilityCode, FacilityDescription, PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, InUse, PackagingMaterialTypeDescription, PackagingMaterialTypeId, DeletedDate, IncludeInStockTakeReport FROM dbo.vw_PackagingMaterialInventoryStocktakeReport"

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Returns the 13 names in the same order as the column index enum, so position n here
        ''' matches enum value n.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {PackagingMaterialInventoryId, AvailableStock, FacilityId, FacilityCode, FacilityDescription, PackagingMaterialId, PackagingMaterialCode, PackagingMaterialDescription, InUse, PackagingMaterialTypeDescription, PackagingMaterialTypeId, DeletedDate, IncludeInStockTakeReport}
        End Function
    End Class
#End Region

#Region " ListAsDataTableColumnIndex Enum "
    ''' <summary>
    ''' Values 0 to 12 match the first 13 columns of ListAsDataTable's SELECT, for example
    ''' DeletedDate = 11 and IncludeInStockTakeReport = 12. The three extra columns sit at indexes
    ''' 13 to 15 and have no member here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackagingMaterialInventoryId
        AvailableStock
        FacilityId
        FacilityCode
        FacilityDescription
        PackagingMaterialId
        PackagingMaterialCode
        PackagingMaterialDescription
        InUse
        PackagingMaterialTypeDescription
        PackagingMaterialTypeId
        DeletedDate
        IncludeInStockTakeReport
    End Enum
#End Region

End Class
