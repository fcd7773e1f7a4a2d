' Gathers packrun summary data for GardeLin into a caller's DataSet and, as a separate step, sets
' the exported flags afterwards. GetPackrunSummaryData adds three tables under fixed names:
' summaries, market exclusions and tipped summaries. Summaries and exclusions are chosen by the
' given production run codes, or by the not-exported flag when no codes are given. Tipped
' summaries are always chosen as completed packruns not yet exported. UpdateGardeLinExportedFlags
' is called once the caller has used the data.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class PackrunSummaryExport

    ''' <summary>
    ''' summaryData is created if Nothing; the table names are fixed, so a set already holding them
    ''' makes Tables.Add throw, which returns as a failed result.
    ''' </summary>
    Public Shared Function GetPackrunSummaryData(sysArgs As ISystemArguments, ByRef summaryData As DataSet, packrunCodes As List(Of String)) As IMethodResult

        Try
            Dim reg = Registry.AppReg(sysArgs)
            Dim typeArray As List(Of Object) = reg.PackrunTypeIds
            ' An empty packrun type list in the registry is an error, and no table is added.
            If typeArray.Count > 0 Then
                Dim args As New vw_GardeLinPackrunSummaryData.FilterArguments
                ' The registry list holds objects, so each is converted with CInt, which throws on
                ' a value it cannot convert.
                args.PackrunTypeIds([Operator].EqualTo) = typeArray.ConvertAll(Of Integer)(Function(i) CInt(i))
                ' If packrunIds is nothing then we use export flags on header:
                If packrunCodes Is Nothing OrElse packrunCodes.Count = 0 Then
                    args.ExportedToGardeLin([Operator].EqualTo) = False
                Else
                    args.ProductionRunCodes([Operator].EqualTo) = packrunCodes
                End If
                Dim dt As DataTable = New vw_GardeLinPackrunSummaryData(sysArgs, Nothing).ListAsDataTable(args)
                dt.TableName = "PackrunSummaryData"
                If summaryData Is Nothing Then summaryData = New DataSet()
                summaryData.Tables.Add(dt.Copy)
                summaryData.Tables.Add(GetMarketExclusions(sysArgs, packrunCodes))
                'Zero totals in tipped summaries were not being followed up in GardeLin. 
                'Therefore the tipped summary will only be exported once and we don't need to finetune with market exclusions
                summaryData.Tables.Add(GetTippedSummaryData(sysArgs))
            Else
                Throw New Exception("There are no Packrun Types selected in FreshPack. No data will be imported.")
            End If
        Catch e As Exception
            Return New MethodResult(e)
        End Try
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Shared Function UpdateGardeLinExportedFlags(sysArgs As ISystemArguments,
                                                         summaryPackrunIds As List(Of Integer),
                                                         tippedPackrunIds As List(Of Integer)) As IMethodResult
        ' Summary flags are updated first; if that fails, the tipped packrun flags are left
        ' untouched.
        Dim result = New PackrunSummary(sysArgs).UpdateGardeLinExportFlagBySummary(summaryPackrunIds)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then Return result
        Return New Packrun(sysArgs).UpdateGardeLinExportFlag(tippedPackrunIds)
    End Function

    ''' <summary>
    ''' Uses the same selection rule as the summary query so the exclusions match the same packruns.
    ''' </summary>
    Private Shared Function GetMarketExclusions(sysArgs As ISystemArguments, packrunCodes As List(Of String)) As DataTable

        Dim mArgs As New vw_GardeLinPackrunSummaryMarketData.FilterArguments
        If packrunCodes Is Nothing OrElse packrunCodes.Count = 0 Then
            mArgs.ExportedToGardeLin([Operator].EqualTo) = False
        Else
            mArgs.ProductionRunCodes([Operator].EqualTo) = packrunCodes
        End If
        Dim mdt As DataTable = New vw_GardeLinPackrunSummaryMarketData(sysArgs, Nothing).ListAsDataTable(mArgs)
        mdt.TableName = "PackrunSummaryMarketExclusionsData"
        Return mdt.Copy
    End Function

    Private Shared Function GetTippedSummaryData(sysArgs As ISystemArguments) As DataTable
        Dim args As New vw_GardeLinTippedPackrunSummaryData.FilterArguments
        args.PackrunStatusId([Operator].EqualTo) = PackrunStatus.PackrunStatusIndex.Completed
        args.TippedSummaryExportedToGardeLin([Operator].EqualTo) = False
        Dim dt As DataTable = New vw_GardeLinTippedPackrunSummaryData(sysArgs, Nothing).ListAsDataTable(args)
        dt.TableName = "TippedPackrunSummaryData"
        Return dt.Copy
    End Function

End Class
