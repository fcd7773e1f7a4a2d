' Adds one text column per pallet indicator type to a caller's DataTable, then fills each row's
' cells with the indicator codes of the pallet named in its key column. The overloads chain from
' the distinct keys of all rows, to batches of 2000 pallet ids, to one filter per batch. That last
' step queries vw_PalletIndicators and the indicator type list. The same Options flags narrow both
' queries, so the columns added follow the same rules as the indicators written. Columns are
' created before any row is filled, so a table gets its columns even when no indicators are found.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports DorleZa.BusinessObjects.BusinessObjectHelpers
Imports DorleZa.BusinessObjects.RadQueryBuilder
Imports Torvovia.Core
Imports Torvovia.Core.Data
Imports Torvovia.Interfaces

Namespace BusinessObjectHelpers
Public Class PalletIndicatorHelper

    Public Class PalletIndicatorOptions
        Public Property OnlyIncludeReceiptIndicatorTypes As Object = False
        Public Property IncludeInPalletLists As Object = False
    End Class

    Public Property Options As New PalletIndicatorOptions

    Private Property _sysArgs As ISystemArguments
    Private Property _dbTrans As DbTransaction
    Private Property _palletIndicatorTypes As List(Of String)

    Public Sub New(sysArgs As ISystemArguments, Optional dbTrans As DbTransaction = Nothing, Optional options As PalletIndicatorOptions = Nothing)
        _sysArgs = sysArgs
        _dbTrans = dbTrans
        If options IsNot Nothing Then
            Me.Options = options
        End If
    End Sub

    ''' <summary>
    ''' Collects each distinct pallet id from the key column of the source rows and passes them to
    ''' the batching overload.
    ''' </summary>
    Public Function AddPalletIndicatorsToDataTable(sourceTable As DataTable, keyFieldName As String, Optional prependText As String = "") As List(Of String)
        Dim palletIds = (From dr As DataRow In sourceTable Select _
                        dr.NzInt(keyFieldName)).Distinct()

        Return AddPalletIndicatorsToDataTable(sourceTable, keyFieldName, palletIds, prependText)
    End Function

    Public Function AddPalletIndicatorsToDataTable(sourceTable As DataTable, keyFieldName As String, palletIds As IEnumerable(Of Int32), Optional prependText As String = "") As List(Of String)
        Dim dtPalletIndicators As New DataTable
        Dim palletIndicatorColNames As New List(Of String)

        ' Splits the ids into blocks of 2000 so each indicator query carries a bounded id filter.
        ' Every block adds columns to, and fills rows in, the same source table.
        For Each palletIdBlock In palletIds.InBatches(2000)
            Dim blockColnames = AddPalletIndicatorsToDataTable(sourceTable, keyFieldName, New vw_PalletIndicators.FilterArguments With {.PalletIds = palletIdBlock.ToList}, prependText)
            ' Each block returns its own type-code list, so the result is those lists joined in
            ' block order.
            palletIndicatorColNames.AddRange(blockColnames.Distinct)
        Next

        Return palletIndicatorColNames
    End Function

    Public Function AddPalletIndicatorsToDataTable(sourceTable As DataTable, keyFieldName As String, fargs As vw_PalletIndicators.FilterArguments, Optional prependText As String = "") As List(Of String)
        'Put into ienumerable of first to avoid multiple enumeration error
        Dim sourceRows = (From dr As DataRow In sourceTable).ToLookup(Function(dr) dr.NzInt(keyFieldName))

        With fargs
            ' The option flags are written into the caller's filter object, so the fargs passed in
            ' is changed by this call.
            If Me.Options.IncludeInPalletLists Then
                .IncludeInPalletLists = True
            End If
            If Me.Options.OnlyIncludeReceiptIndicatorTypes Then
                .Receipt = True
            End If
        End With

        Dim dtPalletIndicators = FetchPaletIndicators(fargs)
        ' The type list is narrowed by the same receipt and pallet-list options as the indicator
        ' query.
        Dim palletIndicatorTypeCodes = FetchPalletIndicatorTypes()

        ' Each column name is the prefix joined to the type code; for example, prefix "Ind_" and
        ' code "QC" give "Ind_QC".
        palletIndicatorTypeCodes.ForEach(Sub(t) sourceTable.AddColumn(prependText & t))

        If dtPalletIndicators.Rows.Count = 0 Then Return palletIndicatorTypeCodes

        ' Only indicators whose type has a matching column in the source table are written; others
        ' are passed over.
        For Each dr As DataRow In From row As DataRow In dtPalletIndicators Where sourceTable.Columns.Contains(prependText & row.NzStr("PalletIndicatorTypeCode"))
            Dim palletSourceRows = sourceRows(dr.NzInt("PalletId"))

            If palletSourceRows Is Nothing Then Continue For
            ' A lookup gives an empty set for a pallet id that no source row carries, so such
            ' indicators are skipped here.
            If palletSourceRows.Count = 0 Then Continue For

            Dim fieldName = prependText & dr.NzStr("PalletIndicatorTypeCode")
            For Each r As DataRow In palletSourceRows
                ' Several indicators of one type on one pallet are joined with a comma: a cell
                ' holding "A" that receives "B" becomes "A, B".
                If Not String.IsNullOrWhiteSpace(r.NzStr(fieldName)) Then
                    r(fieldName) = r.NzStr(fieldName) & ", "
                End If
                r(fieldName) &= dr.NzStr("PalletIndicatorCode")
            Next
        Next

        Return palletIndicatorTypeCodes
    End Function

    Private Function FetchPaletIndicators(fargs As vw_PalletIndicators.FilterArguments) As DataTable
        'Get the pallet indicators
        Dim sql As String = " SELECT
                    PalletId,
                    PalletIndicatorId,
                    PalletIndicatorTypeId,
                    PalletIndicatorCode,
                    PalletIndicatorDescription,
                    PalletIndicatorTypeCode,
                    PalletIndicatorTypeDescription
                FROM
                    vw_PalletIndicators "
        ' Grouping on every selected column removes duplicate rows from the view. The ORDER BY on
        ' PalletIndicatorCode sets the order in which codes are appended to cells.
        Dim postWhere As String = " GROUP BY
                PalletId,
                PalletIndicatorId,
                PalletIndicatorTypeId,
                PalletIndicatorCode,
                PalletIndicatorDescription,
                PalletIndicatorTypeCode,
                PalletIndicatorTypeDescription "
        Dim dtPalletIndicators As DataTable
        Using cmd = CreateCommand(_sysArgs, _dbTrans, fargs, sql, CreateWhereFromArrayList(fargs), " ORDER BY PalletIndicatorCode", postWhere)
            dtPalletIndicators = ExecuteDataTable(_sysArgs, _dbTrans, cmd)
        End Using
        Return dtPalletIndicators
    End Function

    Public Function FetchPalletIndicatorTypes(Optional excludeNA As Boolean = False) As List(Of String)
        If _palletIndicatorTypes IsNot Nothing Then Return _palletIndicatorTypes

        Dim palletIndicatorTypeFargs As New PalletIndicatorType.FilterArguments
        ' When excludeNA is set, only types with an Id above zero are listed.
        If excludeNA Then
            palletIndicatorTypeFargs.Id(">") = 0
        End If

        If Me.Options.OnlyIncludeReceiptIndicatorTypes Then
            palletIndicatorTypeFargs.Receipt = True
        End If

        If Me.Options.IncludeInPalletLists Then
            palletIndicatorTypeFargs.IncludeInPalletLists = True
        End If

        ' Selects only the code column, so the result is a plain list of type codes.
        Dim result = RadQueryBuilderUtils.BuildQuery(New PalletIndicatorType(_sysArgs, _dbTrans)) _
                        .Select(Of PalletIndicatorType)({"PalletIndicatorTypeCode"}) _
                        .ExecuteToList(Of String)(String.Empty, palletIndicatorTypeFargs)
        Return result
    End Function
End Class
End Namespace
