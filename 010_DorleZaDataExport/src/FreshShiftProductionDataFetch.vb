' Collects shift figures for an export from three database views: inward bins tipped, waste bins
' and packrun production. FetchProductionData checks the Return flags on the supplied arguments
' and runs only the fetches they ask for. It writes each resulting table and its summed total back
' onto the same arguments object, which is why that object is passed ByRef. Each private fetch
' builds a filter for its view and uses a date range that includes StartDate and excludes EndDate.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects

Public Class FreshShiftProductionDataFetch

    Private _sysArgs As ISystemArguments

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    ''' <summary>
    ''' The flags are independent, so any combination can be set. A total is only assigned when its
    ''' flag is set. If a later fetch throws, the tables and totals already assigned stay on args,
    ''' and the caller receives FunctionError with the exception message.
    ''' </summary>
    Public Function FetchProductionData(ByRef args As FreshShiftExportArgs) As IMethodResult

        Try

            With args
                
                ' inwards
                If .ReturnInwardsQty Then
                    .InwardDs = FetchInwardsData(args)
                    .InwardsQuantity = .InwardDs.AsEnumerable.Sum(Function(row) row.NzInt("BinCount"))
                End If

                ' rejects
                If .ReturnRejectQty Then
                    .RejectDs = FetchWasteData(args)
                    .RejectQuantity = .RejectDs.AsEnumerable.Sum(Function(row) row.NzInt("BinCount"))
                End If

                ' packrun production
                If .ReturnProductionQty Then
                    .ProductionDs = FetchPackrunProductionData(args)
                    ' Production is counted from TECount and summed as Decimal. Inwards and
                    ' rejects sum BinCount as integers instead.
                    .ProductionQuantity = .ProductionDs.AsEnumerable.Sum(Function(row) row.NzDec("TECount"))
                End If

            End With

            Return New Torvovia.Core.MethodResult(MethodResultStatus.Success)

        Catch ex As Exception

            Return New Torvovia.Core.MethodResult(MethodResultStatus.FunctionError, ex.Message)

        End Try

    End Function

    Private Function FetchInwardsData(args As FreshShiftExportArgs) As DataTable

        Dim filterArgs As New vw_FreshShiftInwardsData.FilterArguments

        With filterArgs
            .GraderCode = args.ProductionAreaCode
            ' StartDate is inclusive and EndDate is exclusive. A StartDate of one day and an
            ' EndDate of the next day therefore covers exactly one day of tipping.
            .FilterParameters.Add(New FilterParameter("vw_FreshShiftInwardsData", "TippedDate", DbType.Date, args.StartDate, ">=", "TippedDateStart"))
            .FilterParameters.Add(New FilterParameter("vw_FreshShiftInwardsData", "TippedDate", DbType.Date, args.EndDate, "<", "TippedDateEnd"))
            If Not String.IsNullOrEmpty(args.VarietyCode) Then .VarietyCode = args.VarietyCode
        End With

        Return (New vw_FreshShiftInwardsData(_sysArgs, Nothing)).ListAsExportDataTable(filterArgs)

    End Function

    Private Function FetchWasteData(args As FreshShiftExportArgs) As DataTable

        Dim filterArgs As New vw_FreshShiftWasteData.FilterArguments

        With filterArgs
            .GraderCode = args.ProductionAreaCode
            ' Waste rows are narrowed only by grader code and the created-date range.
            .FilterParameters.Add(New FilterParameter("vw_FreshShiftWasteData", "CreatedDateTime", DbType.Date, args.StartDate, ">=", "CreatedDateTimeStart"))
            .FilterParameters.Add(New FilterParameter("vw_FreshShiftWasteData", "CreatedDateTime", DbType.Date, args.EndDate, "<", "CreatedDateTimeEnd"))
        End With

        Return (New vw_FreshShiftWasteData(_sysArgs, Nothing)).ListAsExportDataTable(filterArgs)

    End Function

    Private Function FetchPackrunProductionData(args As FreshShiftExportArgs) As DataTable

        Dim filterArgs As New vw_FreshShiftProductionData.FilterArguments

        With filterArgs
            ' Each optional code is applied only when it is not empty, so a blank code leaves that
            ' column unfiltered.
            If Not String.IsNullOrEmpty(args.ProductionAreaCode) Then .ProductionAreaCode = args.ProductionAreaCode
            If Not String.IsNullOrEmpty(args.VarietyCode) Then .VarietyCode = args.VarietyCode
            If Not String.IsNullOrEmpty(args.GrowingMethodCode) Then .GrowingMethodCode = args.GrowingMethodCode
            If Not String.IsNullOrEmpty(args.FruitClassCode) Then
                ' A class of "1" selects class 1 rows exactly. Any other non-empty value selects
                ' every row whose class is not "1", so a value of "2" returns all rows outside
                ' class 1, not just class 2.
                If args.FruitClassCode = "1" Then .FruitClassCode = args.FruitClassCode Else .FruitClassCode("<>") = "1"
            End If
            .FilterParameters.Add(New FilterParameter("vw_FreshShiftProductionData", "PackDate", DbType.Date, args.StartDate, ">=", "PackDateStart"))
            .FilterParameters.Add(New FilterParameter("vw_FreshShiftProductionData", "PackDate", DbType.Date, args.EndDate, "<", "PackDateEnd"))
        End With

        Return (New vw_FreshShiftProductionData(_sysArgs, Nothing)).ListAsExportDataTable(filterArgs)

    End Function

End Class
