' Builds a per-packrun packout summary from the vw_RunSummaryHistory view, and supplies the
' filter-argument and field-name helpers used to query that view. ListAsDataTable runs two queries
' in order. The first picks recent, non-deleted packrun ids from the Packrun table. The second
' pulls every grade row for those ids from the view. The rows are then pivoted in memory into one
' row per packrun, with a kg and % column pair for each grade. FilterArguments stores values keyed
' by TABLE_NAME and the FieldNames constants, and GetPropertysFieldName maps property names onto
' the same field names. The system arguments and transaction given to the constructor are passed
' to every command this instance creates and executes.
Imports Torvovia.Interfaces
Imports Torvovia.Core
<System.Runtime.Serialization.DataContract>
Public Class vw_RunSummaryHistory


    ''' <summary>
    ''' Supplies the registry settings read in ListAsDataTable and is handed to every CreateCommand
    ''' and ExecuteDataTable call.
    ''' </summary>
    Private mSysArgs As ISystemArguments

    ''' <summary>
    ''' Passed unchanged to both queries in ListAsDataTable, so they run within whatever transaction
    ''' the caller supplied.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    Public Const TABLE_NAME As String = "vw_RunSummaryHistory"

    ''' <summary>
    ''' A method to translate property names to table Field Names
    ''' </summary>
    ''' <param name="m">A System.Reflection member object (Property Info)</param>
    ''' <returns>A string containing the translated field name.</returns>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Each supported property maps to a field of the same name. Any other member throws
        ' NotSupportedException, so a new filterable property also needs a Case here.
        Select Case m.Name
            Case "PackrunId"
                Return "PackrunId"
            Case "PackrunTypeDescription"
                Return "PackrunTypeDescription"
            Case "SupplierId"
                Return "SupplierId"
            Case "TippedWeight"
                Return "TippedWeight"
            Case "PackedWeight"
                Return "PackedWeight"
            Case "GradeCode"
                Return "GradeCode"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "PalletId"
                Return "PalletId"
            Case Else
                Throw (New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported."))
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

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        mSysArgs = sysArgs
        mdbTransaction = transaction

    End Sub


    ''' <summary>
    ''' Ordinals 0 to 8 follow the FieldNames order. The table ListAsDataTable returns has a
    ''' different layout, starting with Packrun, Planting and Type and followed by grade-dependent
    ''' columns.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        PackrunId
        PackrunTypeDescription
        SupplierId
        TippedWeight
        PackedWeight
        GradeCode
        GradeDescription
        CreatedDateTime
        PalletId
    End Enum


    ''' <summary>
    ''' xPackruns only limits the result when the ShowLastXPackruns registry setting is on;
    ''' otherwise the first query is fixed at TOP (10).
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments, ByVal xPackruns As Integer) As DataTable

        Dim packRunsDt As DataTable
        Dim where As String
        Dim orderBy As String = String.Empty
        Dim groupBy As String = String.Empty
        Dim startSql As String

        If Registry.AppReg(mSysArgs).ShowLastXPackruns Then
            startSql = $"Select TOP ({xPackruns}) Packrun.PackrunId " &
            " From Packrun" &
            " INNER Join  Planting On Planting.PlantingId = Packrun.PlantingId" &
            " INNER JOIN  SupplierModule On Planting.SupplierModuleId = SupplierModule.SupplierModuleId "

        Else
            startSql = "Select TOP (10) Packrun.PackrunId " &
            " From Packrun" &
            " INNER Join  Planting On Planting.PlantingId = Packrun.PlantingId" &
            " INNER JOIN  SupplierModule On Planting.SupplierModuleId = SupplierModule.SupplierModuleId "
        End If
        ' Grouping collapses duplicate ids produced by the joins. DeletedDate is in the GROUP BY
        ' so the HAVING clause can keep only rows equal to the fixed literal.
        groupBy = " GROUP BY Packrun.PackrunId, Packrun.CreatedDateTime, Packrun.DeletedDate " &
                  " HAVING Packrun.DeletedDate = '2099-12-31' "


        ' Newest first, so TOP selects the most recently created runs.
        orderBy = " ORDER BY dbo.Packrun.CreatedDateTime DESC "
        ' The caller's filters reach only this first query through this WHERE string. The joins to
        ' Planting and SupplierModule put those tables in scope for it.
        where = CreateWhereFromArrayList(filterArgs)

        Try
            Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, startSql, where, orderBy, groupBy)
                packRunsDt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' The rethrown exception carries only the original message, not its type or inner
            ' exception.
            Throw (New System.Exception(ex.Message))
        End Try

        ' PlantingCode is selected even though FieldNames lacks it, because it forms part of the
        ' per-run grouping key below.
        Dim selectString As String = "SELECT  " &
            "dbo.vw_RunSummaryHistory.PackrunId," &
            "dbo.vw_RunSummaryHistory.PlantingCode, " &
            "dbo.vw_RunSummaryHistory.PackrunTypeDescription, " &
            "dbo.vw_RunSummaryHistory.SupplierId, " &
            "dbo.vw_RunSummaryHistory.TippedWeight, " &
            "dbo.vw_RunSummaryHistory.PackedWeight, " &
            "dbo.vw_RunSummaryHistory.GradeCode, " &
            "dbo.vw_RunSummaryHistory.GradeDescription, " &
            "dbo.vw_RunSummaryHistory.CreatedDateTime " &
            "FROM dbo.vw_RunSummaryHistory"

        Dim whereFormat As String = " WHERE dbo.vw_RunSummaryHistory.PackrunId IN ({0}) "
        Dim delimiter As String = ", "
        ' Ids 12 and 15 give " WHERE dbo.vw_RunSummaryHistory.PackrunId IN (12, 15) ". With no
        ' ids, "1 = 0" replaces an empty IN (), which SQL would reject, and the result has only
        ' the fixed and total columns.
        where = If(packRunsDt.Rows.Count = 0, " WHERE 1 = 0 ", String.Format(whereFormat, String.Join(delimiter, (From row In packRunsDt Select row.NzInt("PackrunId")).ToList)))
        ' Appended with AND, so it works after either WHERE form above.
        If Registry.AppReg(mSysArgs).PalletisedProductOnlyForReporting Then
            where += " AND dbo.vw_RunSummaryHistory.PalletId <> -1"
        End If
        ' Cleared so the second query has no grouping or ordering. Output rows therefore follow
        ' the order in which each packrun first appears in the view's result.
        groupBy = String.Empty
        orderBy = String.Empty

        Try

            Using cmd As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectString, where, orderBy, groupBy)
                packRunsDt = ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using

            Dim retDt As New DataTable

            ' Only Packrun and Planting are typed; Type and all later columns are untyped and hold
            ' formatted strings.
            retDt.Columns.Add("Packrun", GetType(Integer))
            retDt.Columns.Add("Planting", GetType(String))
            retDt.Columns.Add("Type")


            ' Adds one kg and one % column for each distinct GradeDescription across all runs. The
            ' defaults "0kg" and "0%" fill grades a run has no rows for.
            For Each grp In packRunsDt.AsEnumerable.GroupBy(Function(row) row.Item("GradeDescription"))
                retDt.Columns.Add(grp.Key.ToString & " kg")
                retDt.Columns(grp.Key.ToString & " kg").DefaultValue = $"{0}kg"
                retDt.Columns.Add(grp.Key.ToString & " %")
                retDt.Columns(grp.Key.ToString & " %").DefaultValue = $"{0}%"
            Next

            retDt.Columns.Add("Total Tipped(kg)")
            retDt.Columns.Add("Total Packout(kg)")
            retDt.Columns.Add("Total Packout(%)")

            ' Yields one output row per distinct PackrunId, PlantingCode and
            ' PackrunTypeDescription combination; Key fields make the anonymous type compare by
            ' value.
            For Each pr In packRunsDt.AsEnumerable.GroupBy(Function(row) New With {
                Key .PackrunId = row.Item("PackrunId"),
                Key .Planting = row.Item("PlantingCode"),
                Key .PackrunType = row.Item("PackrunTypeDescription")
                              })

                Dim drv As DataRow = retDt.NewRow
                drv.Item("Packrun") = pr.Key.PackrunId
                drv.Item("Planting") = pr.Key.Planting
                drv.Item("Type") = pr.Key.PackrunType

                ' Total packed weight across all grade rows of this run, used both as the
                ' denominator for grade shares and for the packout total.
                Dim runPackedWeight As Decimal = pr.Sum(Function(row) row.NzDec("PackedWeight"))
                For Each item In pr.GroupBy(Function(row) New With {Key .Grade = row.NzStr("GradeDescription")})

                    drv.Item(item.Key.Grade & " kg") = String.Format("{0}kg", Math.Round(item.Sum(Function(row) row.NzDec("PackedWeight")), 2))
                    ' The grade percentage is a share of packed weight, not tipped weight. Grade A
                    ' at 600 and grade B at 200 give runPackedWeight 800, so A shows "600kg" and
                    ' "75%". A zero total yields 0 instead of dividing.
                    drv.Item(item.Key.Grade & " %") = String.Format("{0}%", If(runPackedWeight = 0, 0D, Math.Round(item.Sum(Function(row) row.NzDec("PackedWeight")) / runPackedWeight * 100, 2)))

                Next

                ' Tipped weight is read from the run's first row only, not summed across its grade
                ' rows.
                drv.Item("Total Tipped(kg)") = String.Format("{0}kg", Math.Round(pr.First.NzDec("TippedWeight"), 2))
                drv.Item("Total Packout(kg)") = String.Format("{0}kg", Math.Round(runPackedWeight, 2))

                ' A zero tipped weight would divide by zero, so the packout percentage is written
                ' as 0 instead.
                If pr.First.NzDec("TippedWeight") = 0 Then

                    drv.Item("Total Packout(%)") = String.Format("{0}%", 0.0)
                Else
                    ' Packed 800 against tipped 1000 gives 800 / 1000 * 100 = 80, written "80%".
                    drv.Item("Total Packout(%)") = String.Format("{0}%", Math.Round(runPackedWeight / pr.First.NzDec("TippedWeight") * 100, 2))

                End If

                retDt.Rows.Add(drv)

            Next


            packRunsDt = Nothing

            Return retDt

        Catch ex As Exception
            Throw (New System.Exception(ex.Message))
        End Try

    End Function

    ''' <summary>
    ''' Each property reads or writes one filter entry keyed by TABLE_NAME and a FieldNames
    ''' constant. The optional arithOperator defaults to "=" and is stored with the value.
    ''' </summary>
    Public Class FilterArguments

        Inherits BaseFilterArguments

        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey(TABLE_NAME, FieldNames.PackrunId)>
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Passes 0 as the fallback value for the getter.
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackrunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Shares the PackrunId field with the single-value property, but sets a list of ids and
        ''' has no getter.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PackrunId, DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property

        Public Property PackrunTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property SupplierId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.SupplierId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public WriteOnly Property SupplierIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.SupplierId, DbType.Int32, value, arithOperator, "SupplierIds", "SupplierIds")
            End Set
        End Property

        Public Property TippedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.TippedWeight, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.TippedWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property PackedWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return Me.GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.PackedWeight, 0D)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.PackedWeight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return Me.GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
            End Set
        End Property

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return Me.GetFilterValue(Of Date)(TABLE_NAME, FieldNames.CreatedDateTime, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.CreatedDateTime, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a from/to range on CreatedDateTime through SetDateRange, instead of a single value
        ''' with an operator.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.CreatedDateTime, fromDate, toDate)
        End Sub

        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property


        Public WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property


    End Class

    ''' <summary>
    ''' Holds the view's column names, matching the strings GetPropertysFieldName returns and the
    ''' keys FilterArguments uses.
    ''' </summary>
    Public Class FieldNames
        Public Const PackrunId = "PackrunId"
        Public Const PackrunTypeDescription = "PackrunTypeDescription"
        Public Const SupplierId = "SupplierId"
        Public Const TippedWeight = "TippedWeight"
        Public Const PackedWeight = "PackedWeight"
        Public Const GradeCode = "GradeCode"
        Public Const GradeDescription = "GradeDescription"
        Public Const CreatedDateTime = "CreatedDateTime"
        Public Const PalletId = "PalletId"

        ''' <summary>
        ''' Selects all nine fields from the view with no WHERE clause.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, PackrunTypeDescription, SupplierId, TippedWeight, PackedWeight, GradeCode, GradeDescription, CreatedDateTime, PalletId FROM dbo.vw_RunSummaryHistory"

        ''' <summary>
        ''' Returns the nine field names in the same order as ListAsDataTableColumnIndex.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {PackrunId, PackrunTypeDescription, SupplierId, TippedWeight, PackedWeight, GradeCode, GradeDescription, CreatedDateTime, PalletId}
        End Function

    End Class


End Class
