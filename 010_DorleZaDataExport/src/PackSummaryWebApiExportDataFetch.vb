' Builds the three-table DataSet that the pack summary export sends. The first table holds
' unexported summaries filtered by the packrun types and season stored in the registry. The second
' holds market rows for the packruns those summaries cover, and the third holds unexported tipped
' packrun rows. The export reads these tables by index, so the order they are added in matters.
Imports System.Data.Common
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.RegistryWrappers
Imports DorleZa.ApplicationLogic

''' <summary>
''' Data fetching methods for exporting to GardeLin web api
''' </summary>
Public Class PackSummaryWebApiExportDataFetch

	''' <summary>
	''' Gets the Pack run summary data for export to GardeLin web api
	''' </summary>
	Public Shared Function GetPackrunSummaryData(sysArgs As ISystemArguments, ByRef summaryData As DataSet, connection As GardeLinApiConnection) As IMethodResult
		Try
			Dim selectedPackrunTypes = Registry.AppReg(sysArgs).PackrunTypeIds

			' An empty packrun type selection is treated as an error rather than an empty export;
			' it is caught below and returned as an unsuccessful result.
			If selectedPackrunTypes.Count > 0 Then
				Dim args = New vw_GardeLinPackrunSummaryData.FilterArguments()
				Dim seasonId = Registry.AppReg(sysArgs).SeasonId

				args.PackrunTypeIds("=") = selectedPackrunTypes.ConvertAll(Function(i) CInt(i))
				args.ExportedToGardeLin("=") = False

				' A season id of zero or less leaves the season unfiltered.
				If seasonId > 0 Then
					args.SeasonId("=") = seasonId
				End If
				Dim summaries = New vw_GardeLinPackrunSummaryData(sysArgs, Nothing).ListAsDataTable(args, connection)

				summaries.TableName = "PackrunSummaryData"

				' The ByRef DataSet is created when the caller passes Nothing; otherwise the three
				' tables are appended to the caller's set.
				If summaryData Is Nothing Then summaryData = New DataSet

				Dim packrunIds = summaries.AsEnumerable().Select(Function(x) x.NzInt("PackrunID")).Distinct().ToList()

				summaryData.Tables.Add(summaries.Copy())
				summaryData.Tables.Add(GetMarketExclusions(sysArgs, packrunIds))
				summaryData.Tables.Add(GetTippedSummaryData(sysArgs, packrunIds, connection))
			Else
				Throw New Exception("There are no Packrun Types selected in Application settings. Please select at least one Packrun Type to export.")
			End If
		Catch ex As Exception
			Return New MethodResult(ex)
		End Try

		Return New MethodResult(IMethodResult.MethodResultStatus.Success)
	End Function

	Private Shared Function GetMarketExclusions(sysArgs As ISystemArguments, packrunIds As List(Of Integer)) As DataTable
		Dim args = New vw_GardeLinPackrunSummaryMarketData.FilterArguments()

		' With no packrun ids, a single-id filter of -2 is used in place of an empty list filter.
		If packrunIds Is Nothing OrElse packrunIds.Count = 0 Then
			args.PackRunId("=") = -2
		Else
			args.PackRunIds("=") = packrunIds
		End If

		Dim exclusions = New vw_GardeLinPackrunSummaryMarketData(sysArgs, Nothing).ListAsDataTable(args)

		exclusions.TableName = "PackrunSummaryMarketExclusionsData"

		Return exclusions.Copy()
	End Function

	Private Shared Function GetTippedSummaryData(sysArgs As ISystemArguments, packrunIds As List(Of Integer), connection As GardeLinApiConnection) As DataTable
		Dim args = New vw_GardeLinTippedPackrunSummaryData.FilterArguments()

		args.PackrunStatusId("=") = 2
		' Only tipped rows not yet flagged as exported are returned; the export flags them
		' afterwards by tipped-on packrun id, so rows from a successful push are not sent again.
		args.TippedSummaryExportedToGardeLin("=") = False

		Dim tipped = New vw_GardeLinTippedPackrunSummaryData(sysArgs, Nothing).ListAsDataTable(args, connection)

		tipped.TableName = "TippedPackrunSummaryData"

		Return tipped.Copy()
	End Function

End Class
