' Rewrites a pallet report's SQL template before it runs: filter criteria become extra WHERE
' conditions, optional joins and column text are chosen, and placeholder tokens in the select text
' are replaced. The registry flag UseOptimisedPalletReport decides which criteria class the
' arguments are read as, while the identifying-tag filters come only from the optimised class. The
' WHERE text is built up first and substituted last, after the market or indicator column text has
' been appended to the select text. JoinIds renders each ID list as comma-separated integers for
' the IN clauses.
Imports System.Web
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class ReportDataFactory
    Implements IReportDataFactory

#Region "Shared Methods"

    ''' <summary>
    ''' Both selectText and Where are ByRef: the caller's Where gains each active filter, and
    ''' selectText comes back with its known tokens replaced and any column text appended. Each
    ''' filter adds " WHERE " when Where is still empty and " And " otherwise, so the filters chain
    ''' in the order written.
    ''' </summary>
    Private Shared Sub GetOptimisedPalletReportDataSource_CustomizeSQL(ByRef selectText As String, ByRef Where As String, args As IFilterArguments, sysArgs As ISystemArguments)
        Dim useOptimisedReport As Boolean = Registry.AppReg(sysArgs).UseOptimisedPalletReport

        ' The registry flag, not the runtime type of args, picks the cast, and CType throws if
        ' args is the other criteria class. Because of ?., a Nothing args yields Nothing lists
        ' here.
        Dim marketColumnIdsToShow As List(Of Integer) = If(useOptimisedReport, CType(args, OptimisedPalletReportCriteriaArguments)?.MarketColumnIdsToShow, CType(args, PalletReportCriteriaArguments)?.MarketColumnIdsToShow)
        Dim palletIndicatorTypeIds As List(Of Object) = If(useOptimisedReport, CType(args, OptimisedPalletReportCriteriaArguments)?.PalletIndicatorTypeIds, CType(args, PalletReportCriteriaArguments)?.PalletIndicatorTypeIds)
        Dim palletIndicatorIds As List(Of Object) = If(useOptimisedReport, CType(args, OptimisedPalletReportCriteriaArguments)?.PalletIndicatorIds, CType(args, PalletReportCriteriaArguments)?.PalletIndicatorIds)
        Dim marketerIds As List(Of Object) = If(useOptimisedReport, CType(args, OptimisedPalletReportCriteriaArguments)?.MarketerIds, CType(args, PalletReportCriteriaArguments)?.MarketerIds)
        Dim palletTreatmentTypeIds As List(Of Object) = If(useOptimisedReport, CType(args, OptimisedPalletReportCriteriaArguments)?.PalletTreatmentTypeIds, CType(args, PalletReportCriteriaArguments)?.PalletTreatmentTypeIds)

        ' A Nothing Boolean? from the null-conditional access converts to False on assignment.
        Dim showMarketColumns As Boolean = If(useOptimisedReport, CType(args, OptimisedPalletReportCriteriaArguments)?.ShowMarketColumns, CType(args, PalletReportCriteriaArguments)?.ShowMarketColumns)
        Dim showPalletIndicators As Boolean = If(useOptimisedReport, CType(args, OptimisedPalletReportCriteriaArguments)?.ShowPalletIndicators, CType(args, PalletReportCriteriaArguments)?.ShowPalletIndicators)

        ' The tag lists start empty so the Count checks below pass over them when args is not the
        ' optimised class; the TryCast here ignores the registry flag.
        Dim palletProductIdentifyingTagIds As New List(Of Object)
        Dim packProductIdentifyingTagIds As New List(Of Object)

        Dim optimisedArgs = TryCast(args, OptimisedPalletReportCriteriaArguments)
        If optimisedArgs IsNot Nothing Then
            palletProductIdentifyingTagIds = optimisedArgs.PalletProductIdentifyingTagIds
            packProductIdentifyingTagIds = optimisedArgs.PackProductIdentifyingTagIds
        End If

        'This determines what data the report will return based on the relationships between
        'Pallet and these tables!
        If marketColumnIdsToShow.Count > 0 Then
            ' Example: IDs {3, 7} with an empty Where give " WHERE ((Market.MarketId IN (3,7) And
            ' UserDefined = 2) Or (Market.MarketID Is NULL) OR (Market.MarketId NOT IN (3,7)))".
            ' The condition names Market columns directly, so it relies on the Market join added
            ' further down whenever this list is non-empty.
            Dim marketWhere As String = $"((Market.MarketId IN ({String.Join(",", marketColumnIdsToShow)}) And UserDefined = 2) Or (Market.MarketID Is NULL) OR (Market.MarketId NOT IN ({String.Join(",", marketColumnIdsToShow)})))"
            Dim sql As New StringBuilder
            sql.Append(Where)
            If sql.Length > 0 Then sql.Append($" And ") Else sql.Append($" WHERE ")
            sql.Append(marketWhere)
            Where = sql.ToString
        End If

        If palletIndicatorTypeIds.Count > 0 Then
            ' The indicator filters use correlated EXISTS subqueries on Pallet.PalletId, so they
            ' narrow the pallets without needing the indicator joins and without multiplying rows.
            Dim palletIndicatorTypeWhere As String = $"(EXISTS (SELECT PalletToPalletIndicator.PalletToPalletIndicatorId FROM PalletToPalletIndicator INNER JOIN PalletIndicator ON PalletToPalletIndicator.PalletIndicatorId = PalletIndicator.PalletIndicatorId WHERE PalletIndicator.PalletIndicatorTypeId IN ({JoinIds(palletIndicatorTypeIds)}) AND PalletToPalletIndicator.PalletId = Pallet.PalletId))"
            Dim sql As New StringBuilder
            sql.Append(Where)
            If sql.Length > 0 Then sql.Append($" And ") Else sql.Append($" WHERE ")
            sql.Append(palletIndicatorTypeWhere)
            Where = sql.ToString
        End If

        If palletIndicatorIds.Count > 0 Then
            ' Unlike the type filter, this one matches indicator IDs directly on the link table,
            ' with no join to PalletIndicator.
            Dim palletIndicatorWhere As String = $"(EXISTS (SELECT PalletToPalletIndicator.PalletToPalletIndicatorId FROM PalletToPalletIndicator WHERE PalletToPalletIndicator.PalletIndicatorId IN ({JoinIds(palletIndicatorIds)}) AND PalletToPalletIndicator.PalletId = Pallet.PalletId))"
            Dim sql As New StringBuilder
            sql.Append(Where)
            If sql.Length > 0 Then sql.Append($" And ") Else sql.Append($" WHERE ")
            sql.Append(palletIndicatorWhere)
            Where = sql.ToString
        End If

        If marketerIds.Count > 0 Then
            ' MarketerId is unqualified, so it must resolve to a single column in the template's
            ' FROM clause.
            Dim marketerWhere As String = $"(MarketerId IN ({JoinIds(marketerIds)}))"

            Dim sql As New StringBuilder
            sql.Append(Where)
            If sql.Length > 0 Then sql.Append($" And ") Else sql.Append($" WHERE ")
            sql.Append(marketerWhere)
            Where = sql.ToString
        End If

        If palletTreatmentTypeIds.Count > 0 Then
            ' A pallet qualifies if any of its treatments has a listed type; several matching
            ' treatments still leave one pallet row.
            Dim palletTreatmentTypeWhere As String = $"(EXISTS (SELECT PalletTreatmentTypeId FROM PalletTreatment WHERE (PalletTreatmentTypeId IN ({JoinIds(palletTreatmentTypeIds)}) AND PalletTreatment.PalletId = Pallet.PalletId)))"
            Dim sql As New StringBuilder
            sql.Append(Where)
            If sql.Length > 0 Then sql.Append($" And ") Else sql.Append($" WHERE ")
            sql.Append(palletTreatmentTypeWhere)
            Where = sql.ToString
        End If

        If palletProductIdentifyingTagIds.Count > 0 Then
            ' Same EXISTS pattern, checked against the pallet's own product through
            ' Pallet.PalletProductId; the multi-line text only adds whitespace to the SQL.
            Where = $"
                {If(Where.Length > 0, $"{Where} AND ", " WHERE ")}(EXISTS
                    (
                        SELECT IdentifyingTag.IdentifyingTagId
                        FROM IdentifyingTag
                        INNER JOIN ProductToIdentifyingTag ON ProductToIdentifyingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId
                        INNER JOIN Product ON Product.ProductId = ProductToIdentifyingTag.ProductId
                        WHERE IdentifyingTag.IdentifyingTagId IN ({JoinIds(palletProductIdentifyingTagIds)}) AND Product.ProductId = Pallet.PalletProductId
                    )
                )
            "
        End If

        If packProductIdentifyingTagIds.Count > 0 Then
            ' Identical to the block above except that it tests Pallet.PackProductId, so both tag
            ' filters can apply together with AND.
            Where = $"
                {If(Where.Length > 0, $"{Where} AND ", " WHERE ")}(EXISTS
                    (
                        SELECT IdentifyingTag.IdentifyingTagId
                        FROM IdentifyingTag
                        INNER JOIN ProductToIdentifyingTag ON ProductToIdentifyingTag.IdentifyingTagId = IdentifyingTag.IdentifyingTagId
                        INNER JOIN Product ON Product.ProductId = ProductToIdentifyingTag.ProductId
                        WHERE IdentifyingTag.IdentifyingTagId IN ({JoinIds(packProductIdentifyingTagIds)}) AND Product.ProductId = Pallet.PackProductId
                    )
                )
            "
        End If

        ' Every token value defaults to empty, so a token whose feature is off is still removed
        ' from the template.
        Dim marketColumnSelect As String = ""
        Dim marketColumnInnerSelect As String = ""
        Dim marketColumnOuterSelect As String = ""
        Dim marketColumnFromSelect As String = ""

        Dim palletIndicatorTypeInnerSelect As String = String.Empty
        Dim palletIndicatorTypeOuterSelect As String = String.Empty


        Dim palletIndicatorFromSelect As String = ""

        If marketColumnIdsToShow.Count > 0 OrElse showMarketColumns Then
            ' Joined when either the market filter or the market columns need it, since the filter
            ' built above references Market.
            marketColumnFromSelect = " LEFT OUTER JOIN  PalletMarket ON Pallet.PalletId = PalletMarket.PalletId LEFT OUTER JOIN " & " Market ON Market.MarketId = PalletMarket.MarketId"
        End If

        If showPalletIndicators Then
            ' These joins are only for showing indicator columns; the indicator filters above do
            ' not depend on them.
            palletIndicatorFromSelect = " LEFT OUTER JOIN PalletToPalletIndicator ON Pallet.PalletId = PalletToPalletIndicator.PalletId LEFT OUTER JOIN PalletIndicator ON PalletIndicator.PalletIndicatorId = PalletToPalletIndicator.PalletIndicatorId LEFT OUTER JOIN PalletIndicatorType ON PalletIndicatorType.PalletIndicatorTypeId = PalletIndicator.PalletIndicatorTypeId"
        End If

        ' Market columns win over indicator columns: with both flags set only the market branch
        ' runs, though the indicator joins from above are still substituted.
        If showMarketColumns Then
            'Get the Columns for the Markets

            Dim markets As List(Of Market) = New Market(sysArgs).ListAsMarketsByDeletedDate(Now)

            ' With no markets current at this moment, the market column strings stay empty and
            ' their tokens are replaced with nothing.
            If markets.Count > 0 Then

                ' Market ID -1 is left out; ToDictionary throws if two markets share an ID.
                Dim marketSelectCriteria = From market In markets Where CInt(market.ID) <> -1 Select New KeyValuePair(Of Integer, String)(market.ID, market.MarketCode)
                GetMarketColumnInfo(marketSelectCriteria.ToDictionary(Function(x) x.Key, Function(y) y.Value), marketColumnInnerSelect, marketColumnOuterSelect, marketColumnSelect)
            End If

        ElseIf showPalletIndicators Then
            'Get the Columns for the PalletIndicatorType
            Dim palletIndicatorTypeFiltersArgs = New PalletIndicatorType.FilterArguments
            palletIndicatorTypeFiltersArgs.Id(">") = 0
            Dim dtPalletIndicatorType As DataTable = New PalletIndicatorType(sysArgs).FetchList(palletIndicatorTypeFiltersArgs)

            ' With no rows the indicator strings stay empty and their tokens are replaced with
            ' nothing.
            If dtPalletIndicatorType.Rows.Count = 0 Then
            Else
                Dim palletIndicatorTypeSelectCriteria = From dr In dtPalletIndicatorType.AsEnumerable Select New KeyValuePair(Of Integer, String)(dr.NzInt("ID"), dr.NzStr("Code"))
                ' The fourth argument is marketColumnSelect, so indicator column text reaches the
                ' query through the same append below as market column text.
                GetPalletIndicatorTypeColumnInfo(palletIndicatorTypeSelectCriteria.ToDictionary(Function(x) x.Key, Function(y) y.Value), palletIndicatorTypeInnerSelect, palletIndicatorTypeOuterSelect, marketColumnSelect)

            End If

        End If

        ' Replace does nothing for tokens the template lacks, so a template may carry any subset
        ' of these six.
        selectText = selectText.Replace("@MarketInnerReplace", marketColumnInnerSelect)
        selectText = selectText.Replace("@MarketOuterReplace", marketColumnOuterSelect)
        selectText = selectText.Replace("@MarketFromReplace", marketColumnFromSelect)

        selectText = selectText.Replace("@IndicatorTypeInnerReplace", palletIndicatorTypeInnerSelect)
        selectText = selectText.Replace("@IndicatorTypeOuterReplace", palletIndicatorTypeOuterSelect)
        selectText = selectText.Replace("@IndicatorTypeFromReplace", palletIndicatorFromSelect)

        ' Appended after the token replacement, so this text is not searched for the market or
        ' indicator tokens.
        selectText &= marketColumnSelect

        ' Done last, so any @WhereReplace in the appended column text is substituted too.
        selectText = selectText.Replace("@WhereReplace", Where)
    End Sub

    Private Shared Function JoinIds(values As List(Of Object)) As String
        ' Each value goes through Convert.ToInt64 with the invariant culture, so the result holds
        ' only integer text: {"12", 5} gives "12,5". A Nothing element becomes 0, and non-numeric
        ' text throws before any SQL is built. An empty list gives an empty string, which the
        ' callers avoid by checking Count first.
        Return String.Join(",", values.Select(Function(v) Convert.ToInt64(v, System.Globalization.CultureInfo.InvariantCulture)))
    End Function
#End Region

End Class
