' Caches packrun data for an in-store product summary calculation, so repeated lookups avoid
' repeated repository calls. Init must run before any getter. It loads all tipped weights and
' tipped summaries up front into lookups keyed by packrun id. Pallet lines are fetched lazily and
' kept per packrun id for later calls.
Imports System.Collections.Generic
Imports System.Data.Common
Imports System.Linq
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace InstoreProductSummaryCalculator

    Public Class CalculatorCache

        Private Property _sysArgs As ISystemArguments
        Private Property _dbTrans As DbTransaction
        Private Property _repository As CalculatorRepository

        Private Property _packrunTippedWeights As ILookup(Of Integer, Decimal)
        Private Property _packrunTippedSummaries As ILookup(Of Integer, DataRow)
        Private Property _packedPalletLines As Dictionary(Of Integer, IEnumerable(Of DataRow))

        Public Sub New(ByVal sysArgs As ISystemArguments, ByVal dbTrans As DbTransaction, ByVal dataProvider As CalculatorRepository)
            _sysArgs = sysArgs
            _dbTrans = dbTrans
            _repository = dataProvider
        End Sub

        Public Sub Init()
            ' A lookup keeps every row for a key, so a packrun with several weight rows keeps all
            ' of them, and GetPackrunTippedWeight adds them up.
            _packrunTippedWeights = _repository.FetchPackrunTippedWeights().AsEnumerable().ToLookup(Function(dr) dr.NzInt("PackrunId"), Function(dr) dr.NzDec("TippedWeight"))
            _packrunTippedSummaries = _repository.FetchPackrunTippedSummaries().AsEnumerable().ToLookup(Function(dr) dr.NzInt("PackedPackrunId"))
            _packedPalletLines = New Dictionary(Of Integer, IEnumerable(Of DataRow))
        End Sub

        Public Function GetTippedSummaries(ByVal packedPackrunIds As List(Of Integer)) As DataTable
            Dim dt As New DataTable
            For Each packedPackrunId As Integer In packedPackrunIds
                ' Indexing an ILookup with an absent key yields an empty sequence rather than
                ' throwing, so ids with no summaries are simply skipped.
                Dim drs As IEnumerable(Of DataRow) = _packrunTippedSummaries(packedPackrunId)
                If drs.Count <> 0 Then
                    ' Merging into the empty table takes its columns from the first copied rows.
                    ' If no id matches, a table with no columns is returned.
                    dt.Merge(drs.CopyToDataTable)
                End If
            Next
            Return dt
        End Function

        Public Function GetPackrunTippedWeight(ByVal packrunId As Integer) As Decimal
            ' An unknown id sums to 0. Rows of 120.5 and 80 give 200.5.
            Return _packrunTippedWeights(packrunId).Sum
        End Function

        Public Function GetPackedPalletLines(ByVal packedPackrunIds As List(Of Integer)) As IEnumerable(Of DataRow)
            Dim toSearch As New List(Of Integer)
            For Each packedPackrunId As Integer In packedPackrunIds
                ' Ids whose fetch returned no rows never enter the cache, so later calls request
                ' them again.
                If Not _packedPalletLines.ContainsKey(packedPackrunId) Then toSearch.Add(packedPackrunId)
            Next
            If toSearch.Count > 0 Then
                Dim dt As DataTable = _repository.FetchInstorePackedPalletLines(toSearch)
                For Each grp As IGrouping(Of Integer, DataRow) In dt.AsEnumerable().GroupBy(Function(dr) dr.NzInt("PackrunId"))
                    If Not _packedPalletLines.ContainsKey(grp.Key) Then
                        _packedPalletLines.Add(grp.Key, grp.AsEnumerable)
                    End If
                Next
            End If

            Dim drs As New List(Of DataRow)
            ' Rows follow the order of the given ids, and a repeated id adds its rows twice.
            For Each packedPackrunId In packedPackrunIds
                If _packedPalletLines.ContainsKey(packedPackrunId) AndAlso _packedPalletLines(packedPackrunId) IsNot Nothing Then
                    drs.AddRange(_packedPalletLines(packedPackrunId))
                End If
            Next

            Return drs.AsEnumerable()
        End Function

    End Class

End Namespace
