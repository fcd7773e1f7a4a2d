' Pushes pack run summaries that have not yet been exported to each connection returned by
' ListAsGardeLinApiConnections, then marks the sent records as exported. ExportPackSummaries uses
' a registry flag to stop overlapping runs. For each connection it fetches a three-table DataSet
' through PackSummaryWebApiExportDataFetch and appends the connection's supplier suffix to the
' grower codes. It then maps the rows into JSON objects and hands them to the PackSummaryHandler.
' Failures from every connection are collected and reported together as one unsuccessful result.
Imports DorleZa.Interfaces
Imports DorleZa.MYOBApiCommunication
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects

''' <summary>
''' Data export for gardelin Web Api
''' </summary>
Public Class PackSummaryWebApiExport

	Public Event MessageChanged(message As String)
	Public Event ProgressChanged(progress As Decimal, message As String)

	Private _sysArgs As ISystemArguments

	''' <summary>
	''' Holds column names, not values, so CreateProductionRun can build a production run from
	''' whichever columns a row uses: the plain ones in the summary table, or the Source and
	''' TippedOn prefixed ones in the tipped table.
	''' </summary>
	Private Class ProductionRunFieldNames

		Public Property ProductionRunCode As String
		Public Property ProductionRunTypeCode As String
		Public Property StartDateTime As String
		Public Property ProductionAreaCode As String
		Public Property GrowerCode As String

		Public Sub New(runCode As String, typeCode As String, startDate As String, areaCode As String, grower As String)
			ProductionRunCode = runCode
			ProductionRunTypeCode = typeCode
			StartDateTime = startDate
			ProductionAreaCode = areaCode
			GrowerCode = grower
		End Sub

	End Class

	Public Sub New(sysArgs As ISystemArguments)
		_sysArgs = sysArgs
	End Sub

	''' <summary>
	''' Export the pack summaries to the API
	''' </summary>
	Public Function ExportPackSummaries() As IMethodResult
		' Records whether this call set the in-progress flag, so the Finally block clears it only
		' then; a call turned away because another push is running leaves that run's flag alone.
		Dim flagSetHere As Boolean = False
		Try
			Dim reg = Registry.AppReg(_sysArgs)

			If reg.PackSummaryPushInProgress Then
				Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, "Pack summary push already in progress. Please try again later.")
			End If

			reg.PackSummaryPushInProgress = True
			flagSetHere = True
			reg = Nothing
			' Starts as Success so that having no connections, or having only successful ones,
			' returns success; each update below overwrites it, so when nothing failed the
			' returned value is the last update's result.
			Dim result As IMethodResult = New MethodResult(IMethodResult.MethodResultStatus.Success)
			Dim errMessage As String = String.Empty
			Dim failed As New List(Of String)

			Dim connectionManager As New GardeLinApiConnection(_sysArgs)
			Dim connections = connectionManager.ListAsGardeLinApiConnections()

			For Each connection In connections
				RaiseEvent MessageChanged("Sending pack summaries to " & connection.GardeLinApiConnectionCode)
				Dim apiCommunicator = New FPMGardeLinWebApiCommunication.WebApiCommunicationHelper(_sysArgs, CInt(connection.ID))
				' GetPackSummaryData throws when the fetch fails; that skips any remaining
				' connections and the outer Catch turns it into an unsuccessful result.
				Dim summaryData = GetPackSummaryData(connection)
				Dim jsonData = CreatePackSummaryData(summaryData)
				Dim export = New FPMGardeLinWebApiCommunication.PackSummaryHandler()

				' A Nothing return is treated as failure, with errMessage as the reason; otherwise
				' the returned object, not the local one, supplies the ids marked as exported
				' below.
				jsonData = export.ExportPackSummaries(jsonData, apiCommunicator, errMessage)

				If jsonData Is Nothing Then
					RaiseEvent ProgressChanged(0D, errMessage)
					failed.Add(errMessage)
				Else
					' Only ids present in the returned data are flagged, and Distinct drops
					' repeats, so rows with summary ids 5, 5 and 7 give [5, 7].
					Dim summaryIds = jsonData.PackSummaries.Select(Function(p) p.PackrunSummaryId).Distinct.ToList()
					Dim tippedPackrunIds As List(Of Integer)

					result = New DorleZa.BusinessObjects.PackrunSummary(_sysArgs).UpdateGardeLinExportFlagBySummary(summaryIds)

					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						RaiseEvent ProgressChanged(0, result.ErrorMessage)
						failed.Add(result.ErrorMessage)
					End If

					' Tipped rows are flagged by the packrun they were tipped on, so several rows
					' tipped onto one packrun collapse to a single id.
					tippedPackrunIds = jsonData.TippedPackruns.Select(Function(p) p.TippedOnPackrunId).Distinct.ToList()
					result = New DorleZa.BusinessObjects.Packrun(_sysArgs).UpdateGardeLinExportFlag(tippedPackrunIds)

					If result.Result <> IMethodResult.MethodResultStatus.Success Then
						RaiseEvent ProgressChanged(0, result.ErrorMessage)
						failed.Add(result.ErrorMessage)
					End If

				End If
			Next
			connectionManager = Nothing

			' Errors from all connections are joined one per line and thrown, so the Catch below
			' returns them as one unsuccessful result; export flags already written for successful
			' connections stay written.
			If failed.Count > 0 Then
				Throw New ApplicationException("Pack summaries finished sending with errors: " & vbNewLine & String.Join(vbNewLine, failed))
			End If

			Return result

		Catch ex As Exception
			Return New MethodResult(IMethodResult.MethodResultStatus.Unsuccessful, ex.Message)
		Finally
			' Fetches the registry again because the earlier reference was released; this runs on
			' success, on failure and on the early return alike.
			If flagSetHere Then Registry.AppReg(_sysArgs).PackSummaryPushInProgress = False
		End Try
	End Function

	Private Function CreatePackSummaryData(summaryData As DataSet) As FPMGardeLinWebApiCommunication.PackSummaryExportDataJson
		Dim data As New FPMGardeLinWebApiCommunication.PackSummaryExportDataJson

		' Tables are read by position, so this depends on GetPackrunSummaryData adding summaries,
		' market exclusions and tipped packruns in that order.
		data.PackSummaries = CreatePackSummaries(summaryData.Tables(0))
		data.SummaryMarkets = CreateMarketJson(summaryData.Tables(1))
		data.TippedPackruns = CreateTippedPackrunJson(summaryData.Tables(2))

		Return data
	End Function

	Private Function CreatePackSummaries(summaryData As DataTable) As IEnumerable(Of FPMGardeLinWebApiCommunication.PackSummaryJson)
		Dim jsonValues As New List(Of FPMGardeLinWebApiCommunication.PackSummaryJson)
		' The summary table names its run type column ProductionRunTypeDescription, and that
		' column is read into the run's type code.
		Dim runFieldNames = New ProductionRunFieldNames("ProductionRunCode", "ProductionRunTypeDescription", "ProductionRunDate", "ProductionAreaCode", "GrowerCode")

		For Each row As DataRow In summaryData.Rows

			' PackDate, HarvestDate and ExpiryDate go through CDate with no null handling, unlike
			' the Nz reads, so a DBNull in any of them throws and ends the whole export through
			' the outer Catch.
			Dim summary As New FPMGardeLinWebApiCommunication.PackSummaryJson With {
				.PackrunSummaryId = row.NzInt("PackrunSummaryId"),
				.ProductionRun = CreateProductionRun(row, runFieldNames),
				.Product = New FPMGardeLinWebApiCommunication.ProductJson With {
					.Code = row.NzStr("ProductCode")
				},
				.PackrunId = row.NzInt("PackrunID"),
				.PackDate = CDate(row("PackDate")),
				.HarvestDate = CDate(row("HarvestDate")),
				.ExpiryDate = CDate(row("ExpiryDate")),
				.Quantity = row.NzDec("Quantity"),
				.Weight = row.NzDec("Weight"),
				.PackingAttribute = row.NzStr("PackingAttributeCode"),
				.Packhouse = New FPMGardeLinWebApiCommunication.PackhouseJson With {
					.Code = row.NzStr("PackhouseCode")
				}
			}

			jsonValues.Add(summary)
		Next

		Return jsonValues
	End Function

	Private Function CreateMarketJson(marketData As DataTable) As IEnumerable(Of FPMGardeLinWebApiCommunication.PackSummaryMarketJson)
		Dim jsonValues As New List(Of FPMGardeLinWebApiCommunication.PackSummaryMarketJson)

		For Each row As DataRow In marketData.Rows
			' Each market row links a production run, identified only by its PackrunCode, to a
			' market code.
			Dim market As New FPMGardeLinWebApiCommunication.PackSummaryMarketJson With {
				.ProductionRun = New FPMGardeLinWebApiCommunication.ProductionRunJson With {
					.ProductionRunCode = row.NzStr("PackrunCode")
				},
				.Market = New FPMGardeLinWebApiCommunication.MarketJson With {
					.Code = row.NzStr("MarketCode")
				}
			}

			jsonValues.Add(market)
		Next

		Return jsonValues
	End Function

	Private Function CreateTippedPackrunJson(tippedData As DataTable) As IEnumerable(Of FPMGardeLinWebApiCommunication.PackSummaryTippedPackrunJson)
		Dim jsonValues As New List(Of FPMGardeLinWebApiCommunication.PackSummaryTippedPackrunJson)
		Dim sourceRunFields = New ProductionRunFieldNames("SourceProductionRunCode", "SourceProductionRunType", "SourceProductionRunDate", "SourceProductionRunAreaCode", "SourceProductionRunGrowerCode")
		Dim onRunFields = New ProductionRunFieldNames("TippedOnProductionRunCode", "TippedOnProductionRunType", "TippedOnProductionRunDate", "TippedOnProductionRunAreaCode", "TippedOnProductionRunGrowerCode")

		For Each row As DataRow In tippedData.Rows
			' Each tipped row yields two production runs from the same row, one built from the
			' Source columns and one from the TippedOn columns.
			Dim tippedPR As New FPMGardeLinWebApiCommunication.PackSummaryTippedPackrunJson With {
				.TippedOnPackrunId = row.NzInt("TippedOnPackrunId"),
				.SourceProductionRun = CreateProductionRun(row, sourceRunFields),
				.TippedOnProductionRun = CreateProductionRun(row, onRunFields),
				.Product = New FPMGardeLinWebApiCommunication.ProductJson With {
					.Code = row.NzStr("ProductCode")
				},
				.Quantity = row.NzDec("Quantity"),
				.Weight = row.NzDec("Weight")
			}

			jsonValues.Add(tippedPR)
		Next

		Return jsonValues
	End Function

	Private Function CreateProductionRun(row As DataRow, fieldNames As ProductionRunFieldNames) As FPMGardeLinWebApiCommunication.ProductionRunJson
		' StartDateTime goes through CDate like the summary dates, so a DBNull start date throws.
		Dim jsonValue As New FPMGardeLinWebApiCommunication.ProductionRunJson With {
			.ProductionRunCode = row.NzStr(fieldNames.ProductionRunCode),
			.ProductionRunTypeCode = row.NzStr(fieldNames.ProductionRunTypeCode),
			.StartDateTime = CDate(row(fieldNames.StartDateTime)),
			.ProductionArea = New FPMGardeLinWebApiCommunication.ProductionAreaJson With {
					.Code = row.NzStr(fieldNames.ProductionAreaCode),
					.GrowerCode = row.NzStr(fieldNames.GrowerCode)
				}
		}

		Return jsonValue
	End Function

	Private Function GetPackSummaryData(connection As GardeLinApiConnection) As DataSet
		Dim summaryData As New DataSet
		Dim result As IMethodResult

		result = PackSummaryWebApiExportDataFetch.GetPackrunSummaryData(_sysArgs, summaryData, connection)

		' A failed fetch becomes an exception so the caller's loop stops and the outer Catch
		' reports it.
		If result.Result <> IMethodResult.MethodResultStatus.Success Then
			Throw New Exception(result.ErrorMessage)
		End If

		' The suffix is applied to the DataSet before the JSON is built, so the API receives the
		' suffixed grower codes.
		PopulateSupplierSuffix(summaryData, connection)

		Return summaryData

	End Function

	Private Sub PopulateSupplierSuffix(summaryData As DataSet, connection As GardeLinApiConnection)
		If connection IsNot Nothing Then
			With connection
				' Nothing happens for a null or empty suffix; otherwise the suffix is appended, so
				' GrowerCode G12 with suffix -NZ becomes G12-NZ.
				If Not String.IsNullOrEmpty(.SupplierSuffix) Then
					For Each r As DataRow In summaryData.Tables(0).Rows
						r("GrowerCode") = r("GrowerCode") & .SupplierSuffix
					Next
					' The tipped table carries two grower codes per row, and both get the suffix
					' so they match the codes in the summary table.
					For Each r As DataRow In summaryData.Tables(2).Rows
						r("SourceProductionRunGrowerCode") = r("SourceProductionRunGrowerCode") & .SupplierSuffix
						r("TippedOnProductionRunGrowerCode") = r("TippedOnProductionRunGrowerCode") & .SupplierSuffix
					Next
				End If
			End With
		End If
	End Sub

End Class
