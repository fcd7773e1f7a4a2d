' Reads rows from the database view dbo.vw_GardeLinTippedPackrunSummaryData and returns them as a
' DataTable. A caller constructs the class with system arguments and a transaction, then calls
' ListAsDataTable with filter arguments and, optionally, a connection whose pack summary
' characteristics narrow the result. ListAsDataTable turns the filters into a WHERE clause and
' always adds a condition that drops rows where TippedOnPackrunId equals SourcePackrunId. It then
' appends one IN condition for each recognised characteristic and runs the query through the
' Torvovia.Core.Data helpers. The nested FilterArguments class records typed filter conditions.
' GetPropertysFieldName, FieldNames and ListAsDataTableColumnIndex each repeat the same seventeen
' columns, so a column change must be made in every one of them.
Option Explicit On
Option Strict On
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Torvovia.Core
Imports System.Data.SqlClient
Imports System


''' <summary>
''' Marked as a data contract. Its only instance state is the system arguments and transaction given
''' to the constructor, which every query reuses.
''' </summary>
<Global.System.Runtime.Serialization.DataContractAttribute()> _
Public Class vw_GardeLinTippedPackrunSummaryData

    ''' <summary>
    ''' Passed unchanged to CreateCommand and ExecuteDataTable. It is set only in the constructor.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed with the system arguments to both command creation and execution, so the query runs
    ''' in whatever transaction the caller supplied at construction.
    ''' </summary>
    Private mdbTransaction As DbTransaction

    ''' <summary>
    ''' Used as the table key in every FilterArguments call and returned by TableName.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_GardeLinTippedPackrunSummaryData"

    ''' <summary>
    ''' Maps a member name to the view column that filter expressions should use. For example, a
    ''' member named "Weight" yields "Weight". Only the listed names are accepted, so a new column
    ''' needs a case here or filtering on it fails.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As Reflection.MemberInfo) As String
        Select Case m.Name
            Case "TippedOnPackrunId" : Return "TippedOnPackrunId"
            Case "TippedOnProductionRunCode" : Return "TippedOnProductionRunCode"
            Case "SourceProductionRunCode" : Return "SourceProductionRunCode"
            Case "ProductCode" : Return "ProductCode"
            Case "Quantity" : Return "Quantity"
            Case "Weight" : Return "Weight"
            Case "TippedOnProductionRunDate" : Return "TippedOnProductionRunDate"
            Case "SourceProductionRunDate" : Return "SourceProductionRunDate"
            Case "TippedOnProductionRunType" : Return "TippedOnProductionRunType"
            Case "SourceProductionRunType" : Return "SourceProductionRunType"
            Case "TippedOnProductionRunAreaCode" : Return "TippedOnProductionRunAreaCode"
            Case "SourceProductionRunAreaCode" : Return "SourceProductionRunAreaCode"
            Case "TippedOnProductionRunGrowerCode" : Return "TippedOnProductionRunGrowerCode"
            Case "SourceProductionRunGrowerCode" : Return "SourceProductionRunGrowerCode"
            ' This is the one mapping whose casing differs, because the view's column is spelled
            ' PackrunStatusID.
            Case "PackrunStatusId" : Return "PackrunStatusID"
            Case "TippedSummaryExportedToGardeLin" : Return "TippedSummaryExportedToGardeLin"
            Case "Active" : Return "Active"
            ' Any member not listed, including one with a name that differs only in case, ends
            ' here instead of producing an unknown column in SQL.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name rather than any row data.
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
    ''' Builds the SQL text in three parts: the fixed column list, the WHERE clause built from
    ''' filterArgs plus the fixed self-tip exclusion, and optional characteristic conditions. It
    ''' then executes the text and returns the resulting DataTable. Sorting and grouping are always
    ''' passed as empty strings.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, Optional connection As GardeLinApiConnection = Nothing) As System.Data.DataTable
        Dim strSortExpression As String = String.Empty
        Dim strGroupBy As String = String.Empty
        ' The column order here must match ListAsDataTableColumnIndex and FieldNames.ToArray.
        ' SourcePackrunId is not selected, although the WHERE clause below refers to it.
        Dim strCommandText As String = "SELECT  dbo.vw_GardeLinTippedPackrunSummaryData.TippedOnPackrunId, dbo.vw_GardeLinTippedPackrunSummaryData.TippedOnProductionRunCode, dbo.vw_GardeLinTippedPackrunSummaryData.SourceProductionRunCode, dbo.vw_GardeLinTippedPackrunSummaryData.ProductCode, dbo.vw_GardeLinTippedPackrunSummaryData.Quantity, dbo.vw_GardeLinTippedPackrunSummaryData.Weight, dbo.vw_GardeLinTippedPackrunSummaryData.TippedOnProductionRunDate, dbo.vw_GardeLinTippedPackrunSummaryData.SourceProductionRunDate, dbo.vw_GardeLinTippedPackrunSummaryData.TippedOnProductionRunType, dbo.vw_GardeLinTippedPackrunSummaryData.SourceProductionRunType, dbo.vw_GardeLinTippedPackrunSummaryData.TippedOnProductionRunAreaCode, dbo.vw_GardeLinTippedPackrunSummaryData.SourceProductionRunAreaCode, dbo.vw_GardeLinTippedPackrunSummaryData.TippedOnProductionRunGrowerCode, dbo.vw_GardeLinTippedPackrunSummaryData.SourceProductionRunGrowerCode, dbo.vw_GardeLinTippedPackrunSummaryData.PackrunStatusID, dbo.vw_GardeLinTippedPackrunSummaryData.TippedSummaryExportedToGardeLin, dbo.vw_GardeLinTippedPackrunSummaryData.Active FROM dbo.vw_GardeLinTippedPackrunSummaryData"
        ' An empty result means no filter applied. The non-empty branch only appends AND, so it
        ' relies on the returned text already carrying its WHERE keyword.
        Dim strWhereClause As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        ' The self-tip exclusion is added whether or not any filter exists. For example, a row
        ' with TippedOnPackrunId 10 and SourcePackrunId 10 is never returned by this method.
        If strWhereClause.Length = 0 Then
            strWhereClause = " WHERE TippedOnPackrunId <> SourcePackrunId"
        Else
            strWhereClause += " AND TippedOnPackrunId <> SourcePackrunId"
        End If

        ' Without a connection, only the caller's filters and the self-tip exclusion apply.
        If connection IsNot Nothing Then
            ' Each characteristic adds its own AND condition. Two characteristics of the same type
            ' both apply, so a row must satisfy both lists. Type ids other than 1 to 4 match no
            ' case and add nothing.
            For Each characteristic In connection.GardeLinApiConnectionPackSummaryCharacteristics
                Select Case characteristic.CharacteristicTypeId
                    ' The characteristic value becomes a numeric list. For example, "5, 7,x" gives
                    ' "AND GradeId IN (5,7)". A value with no numbers gives "IN (NULL)", which
                    ' matches no row, so that characteristic empties the result.
                    Case 1 : strWhereClause = String.Format("{0} AND GradeId IN ({1})", strWhereClause, ToSqlIdList(characteristic.CharacteristicValue))
                    Case 3 : strWhereClause = String.Format("{0} AND BrandId IN ({1})", strWhereClause, ToSqlIdList(characteristic.CharacteristicValue))
                    Case 4 : strWhereClause = String.Format("{0} AND SupplierId IN ({1})", strWhereClause, ToSqlIdList(characteristic.CharacteristicValue))
                    Case 2 : strWhereClause = String.Format("{0} AND MarketerId IN ({1})", strWhereClause, ToSqlIdList(characteristic.CharacteristicValue))
                End Select
            Next
        End If

        ' Any failure from building or executing the command is caught below.
        Try
            Dim dTable As System.Data.DataTable
            ' The Using block disposes the command once ExecuteDataTable has returned the filled
            ' table. The table is returned after disposal.
            Using dbCmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strCommandText, strWhereClause, strSortExpression, strGroupBy)
                dTable = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, dbCmd)
            End Using
            Return dTable
        Catch ex As Exception
            ' Callers receive a plain Exception carrying only the message text. The original
            ' exception type and inner details are not attached.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Converts a comma-separated value into text that can be placed directly inside an SQL IN
    ''' list. Each part is trimmed and parsed as a Long, parts that fail to parse are dropped, and
    ''' the survivors are re-emitted through Long.ToString, so only formatted integers reach the
    ''' SQL. For example, " 12, 40, abc" gives "12,40".
    ''' </summary>
    Private Shared Function ToSqlIdList(ByVal value As Object) As String
        Dim ids As New List(Of String)
        ' A value of Nothing skips parsing and falls through to the empty-list result.
        If value IsNot Nothing Then
            For Each part As String In value.ToString().Split(","c)
                Dim id As Long
                If Long.TryParse(part.Trim(), id) Then ids.Add(id.ToString())
            Next
        End If
        ' Returning NULL avoids emitting "IN ()", which is invalid SQL. "IN (NULL)" is valid but
        ' matches nothing.
        If ids.Count = 0 Then Return "NULL"
        Return String.Join(",", ids)
    End Function

    ''' <summary>
    ''' Gives the ordinal of each column in the DataTable returned by ListAsDataTable. Any
    ''' reordering of the SELECT list must be reflected here.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        TippedOnPackrunId = 0
        TippedOnProductionRunCode = 1
        SourceProductionRunCode = 2
        ProductCode = 3
        Quantity = 4
        Weight = 5
        TippedOnProductionRunDate = 6
        SourceProductionRunDate = 7
        TippedOnProductionRunType = 8
        SourceProductionRunType = 9
        TippedOnProductionRunAreaCode = 10
        SourceProductionRunAreaCode = 11
        TippedOnProductionRunGrowerCode = 12
        SourceProductionRunGrowerCode = 13
        ''' <summary>
        ''' Index 14 is the PackrunStatusID column in the select list.
        ''' </summary>
        PackrunStatusId = 14
        TippedSummaryExportedToGardeLin = 15
        Active = 16
    End Enum

    ''' <summary>
    ''' Stores the arguments for later use by ListAsDataTable. Nothing is queried at construction.
    ''' </summary>
    Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Typed filter conditions for this view. Each setter records the column name, database type,
    ''' value and comparison operator under TABLE_NAME through the base SetFilter. Each getter reads
    ''' the value back through GetFilterValue, and its third argument is the fallback of 0, "",
    ''' Decimal.Zero, DateTime.MinValue or False. The arithOperator parameter defaults to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey("vw_GardeLinTippedPackrunSummaryData", "TippedOnPackrunId")> _
        Public Property TippedOnPackrunId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, "TippedOnPackrunId", 0)
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, "TippedOnPackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a list of values against the same TippedOnPackrunId column, with extra name
        ''' arguments for SetFilter. It has no getter, so the list cannot be read back through this
        ''' property.
        ''' </summary>
        Public WriteOnly Property TippedOnPackrunIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
            Set(ByVal value As List(Of System.Int32))
                SetFilter(TABLE_NAME, "TippedOnPackrunId", DbType.Int32, value, arithOperator, "TippedOnPackrunIds", "TippedOnPackrunIds")
            End Set
        End Property

        Public Property TippedOnProductionRunCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "TippedOnProductionRunCode", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "TippedOnProductionRunCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SourceProductionRunCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "SourceProductionRunCode", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "SourceProductionRunCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "ProductCode", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "ProductCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property Quantity(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, "Quantity", 0)
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, "Quantity", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Uses DbType.Decimal, and Decimal.Zero is the getter's fallback.
        ''' </summary>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As System.Decimal
            Get
                Return GetFilterValue(Of System.Decimal)(TABLE_NAME, "Weight", Decimal.Zero)
            End Get
            Set(ByVal value As System.Decimal)
                SetFilter(TABLE_NAME, "Weight", DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property TippedOnProductionRunDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "TippedOnProductionRunDate", DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "TippedOnProductionRunDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets both bounds for TippedOnProductionRunDate in one call through SetDateRange, rather
        ''' than through two operator-based setter calls.
        ''' </summary>
        Public Sub TippedOnProductionRunDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "TippedOnProductionRunDate", fromDate, toDate)
        End Sub

        Public Property SourceProductionRunDate(Optional ByVal arithOperator As String = "=") As System.DateTime
            Get
                Return GetFilterValue(Of System.DateTime)(TABLE_NAME, "SourceProductionRunDate", DateTime.MinValue)
            End Get
            Set(ByVal value As System.DateTime)
                SetFilter(TABLE_NAME, "SourceProductionRunDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Does the same as the tipped-on range, but for SourceProductionRunDate.
        ''' </summary>
        Public Sub SourceProductionRunDateRangeSet(ByVal fromDate As System.DateTime, ByVal toDate As System.DateTime)
            SetDateRange(TABLE_NAME, "SourceProductionRunDate", fromDate, toDate)
        End Sub

        Public Property TippedOnProductionRunType(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "TippedOnProductionRunType", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "TippedOnProductionRunType", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SourceProductionRunType(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "SourceProductionRunType", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "SourceProductionRunType", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TippedOnProductionRunAreaCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "TippedOnProductionRunAreaCode", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "TippedOnProductionRunAreaCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SourceProductionRunAreaCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "SourceProductionRunAreaCode", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "SourceProductionRunAreaCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property TippedOnProductionRunGrowerCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "TippedOnProductionRunGrowerCode", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "TippedOnProductionRunGrowerCode", DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SourceProductionRunGrowerCode(Optional ByVal arithOperator As String = "=") As System.String
            Get
                Return GetFilterValue(Of System.String)(TABLE_NAME, "SourceProductionRunGrowerCode", "")
            End Get
            Set(ByVal value As System.String)
                SetFilter(TABLE_NAME, "SourceProductionRunGrowerCode", DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The property name is PackrunStatusId, but the column key passed to the base class is
        ''' PackrunStatusID, matching GetPropertysFieldName and FieldNames.
        ''' </summary>
        Public Property PackrunStatusId(Optional ByVal arithOperator As String = "=") As System.Int32
            Get
                Return GetFilterValue(Of System.Int32)(TABLE_NAME, "PackrunStatusID", 0)
            End Get
            Set(ByVal value As System.Int32)
                SetFilter(TABLE_NAME, "PackrunStatusID", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Records a list of status ids against PackrunStatusID in the same way as
        ''' TippedOnPackrunIds. It is write-only.
        ''' </summary>
        Public WriteOnly Property PackrunStatusIds(Optional ByVal arithOperator As String = "=") As List(Of System.Int32)
            Set(ByVal value As List(Of System.Int32))
                SetFilter(TABLE_NAME, "PackrunStatusID", DbType.Int32, value, arithOperator, "PackrunStatusIds", "PackrunStatusIds")
            End Set
        End Property

        ''' <summary>
        ''' Boolean filters fall back to False.
        ''' </summary>
        Public Property TippedSummaryExportedToGardeLin(Optional ByVal arithOperator As String = "=") As System.Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, "TippedSummaryExportedToGardeLin", False)
            End Get
            Set(ByVal value As System.Boolean)
                SetFilter(TABLE_NAME, "TippedSummaryExportedToGardeLin", DbType.Boolean, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the view's Active column. The self-tip exclusion in ListAsDataTable applies
        ''' regardless of this value.
        ''' </summary>
        Public Property Active(Optional ByVal arithOperator As String = "=") As System.Boolean
            Get
                Return GetFilterValue(Of System.Boolean)(TABLE_NAME, "Active", False)
            End Get
            Set(ByVal value As System.Boolean)
                SetFilter(TABLE_NAME, "Active", DbType.Boolean, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column-name constants for the view. PackrunStatusId holds the view's PackrunStatusID
    ''' spelling.
    ''' </summary>
    Public Class FieldNames

        Public Const TippedOnPackrunId As String = "TippedOnPackrunId"
        Public Const TippedOnProductionRunCode As String = "TippedOnProductionRunCode"
        Public Const SourceProductionRunCode As String = "SourceProductionRunCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const Quantity As String = "Quantity"
        Public Const Weight As String = "Weight"
        Public Const TippedOnProductionRunDate As String = "TippedOnProductionRunDate"
        Public Const SourceProductionRunDate As String = "SourceProductionRunDate"
        Public Const TippedOnProductionRunType As String = "TippedOnProductionRunType"
        Public Const SourceProductionRunType As String = "SourceProductionRunType"
        Public Const TippedOnProductionRunAreaCode As String = "TippedOnProductionRunAreaCode"
        Public Const SourceProductionRunAreaCode As String = "SourceProductionRunAreaCode"
        Public Const TippedOnProductionRunGrowerCode As String = "TippedOnProductionRunGrowerCode"
        Public Const SourceProductionRunGrowerCode As String = "SourceProductionRunGrowerCode"
        Public Const PackrunStatusId As String = "PackrunStatusID"
        Public Const TippedSummaryExportedToGardeLin As String = "TippedSummaryExportedToGardeLin"
        Public Const Active As String = "Active"
        ''' <summary>
        ''' Lists the same columns as ListAsDataTable, but unqualified and without the self-tip
        ''' exclusion. A query built from it alone therefore also returns rows where
        ''' TippedOnPackrunId equals SourcePackrunId.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  TippedOnPackrunId, TippedOnProductionRunCode, SourceProductionRunCode, ProductCode, Quantity, Weight, TippedOnProductionRunDate, SourceProductionRunDate, TippedOnProductionRunType, SourceProductionRunType, TippedOnProductionRunAreaCode, SourceProductionRunAreaCode, TippedOnProductionRunGrowerCode, SourceProductionRunGrowerCode, PackrunStatusID, TippedSummaryExportedToGardeLin, Active FROM dbo.vw_GardeLinTippedPackrunSummaryData"

        ''' <summary>
        ''' Builds a new array on every call, ordered to match ListAsDataTableColumnIndex. For
        ''' example, element 14 is "PackrunStatusID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {TippedOnPackrunId, TippedOnProductionRunCode, SourceProductionRunCode, ProductCode, Quantity, Weight, TippedOnProductionRunDate, SourceProductionRunDate, TippedOnProductionRunType, SourceProductionRunType, TippedOnProductionRunAreaCode, SourceProductionRunAreaCode, TippedOnProductionRunGrowerCode, SourceProductionRunGrowerCode, PackrunStatusId, TippedSummaryExportedToGardeLin, Active}
        End Function

    End Class

End Class
