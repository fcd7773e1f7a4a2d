' Creates a batch and finds or creates a packrun from the stored default planting and facility,
' and loads order detail rows trimmed to one set per order line. Both shared functions take the
' system arguments and share no state. SelectPackrun reports every error as a Failure result
' carrying the message, instead of throwing.
Imports DorleZa.Models
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DorleZa.RegistryWrappers
Imports System.ComponentModel.DataAnnotations
Imports System.Data.SqlClient

Public Class TouchOrdersHelper

    ''' <summary>
    ''' The caller supplies the Packrun instance. It is filled in place, either by opening an
    ''' existing record or by adding and saving a new one.
    ''' </summary>
    Public Shared Function SelectPackrun(ByVal sysArgs As ISystemArguments, ByRef run As Packrun) As IMethodResult
        Try
            Dim defaultPackrun = Registry.AppReg(sysArgs).DefaultPackrunPlantingId
            Dim defaultFacility = Registry.UserReg(sysArgs).UserDefaultFacilityId
            Dim batchId As Integer
            Dim packFacility As Facility
            Dim result As IMethodResult

            packFacility = New Facility(sysArgs)
            ' Both defaults must be positive before any record is opened or created.
            If defaultPackrun <= 0 Then
                Throw New Exception("Please set the default planting in packing settings.")
            End If

            If defaultFacility <= 0 Then
                Throw New Exception("Please set the default facility in user settings.")
            End If

            result = packFacility.OpenRecord(defaultFacility)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error opening default facility:{0}", result.ErrorMessage))
            End If

            ' A new batch is made on every call, before any packrun lookup. Its id comes back
            ' through batchId and is used in the packrun filter.
            result = Batch.CreateBatch(sysArgs, defaultPackrun, Now, packFacility.PackerId, batchId, Nothing)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                Throw New Exception(String.Format("Error creating new batch record:{0}", result.ErrorMessage))
            End If

            Dim filterArgs As New Packrun.FilterArguments
            filterArgs.PlantingId("=") = defaultPackrun
            filterArgs.BatchId("=") = batchId
            ' Only records whose deleted date is later than the current time match.
            filterArgs.DeletedDate(">") = Now()
            With run
                If .OpenRecordByFilterArguments(filterArgs).Result <> IMethodResult.MethodResultStatus.Success Then

                    run.AddNew()
                    run.DescriptionField = "<AUTO>"
                    run.PlantingId = defaultPackrun
                    run.BatchId = batchId
                    run.FacilityId = defaultFacility
                    run.StartDateTime = Now()
                    run.PackrunTypeId = 1            ' Intake as default
                    run.PaymentRunId = -1
                    run.CustomerGroupId = -1
                    run.RegradePackrunId = -1
                    run.PackrunChargeTypeId = -1
                    run.RegradePackrunId = -1
                    run.OrderId = -1
                    ' Rule 1 copies the batch's harvest date and rule 2 uses the current time. Any
                    ' other rule leaves HarvestDate as AddNew set it.
                    Select Case run.Facility.Packer.BatchCreationRuleId
                        Case 1
                            run.HarvestDate = run.Batch.HarvestDate
                        Case 2
                            run.HarvestDate = Now()
                    End Select

                    ' The first save assigns the ID, and the second stores it as the description.
                    ' VB's Str adds a leading space for non-negative numbers, so ID 42 becomes "
                    ' 42".
                    result = run.SaveRecord
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(String.Format("Error creating packrun record:{0}", result.ErrorMessage))
                    End If
                    run.DescriptionField = Str(run.ID)
                    result = run.SaveRecord
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(String.Format("Error creating packrun record:{0}", result.ErrorMessage))
                    End If
                End If

            End With
            ' Success is returned whether the packrun was opened or newly created.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult(IMethodResult.MethodResultStatus.Failure, ex.Message)
        End Try
    End Function


    Public Shared Function FetchOrderDetail(ByVal sysArgs As ISystemArguments, ByVal orderId As Integer) As DataTable
        Dim selArgs As New vw_ProductOrderDetail.FilterArguments
        Dim orderDetail = New vw_ProductOrderDetail(sysArgs, Nothing)
        Dim dt As New DataTable
        Dim filteredDt As DataTable

        selArgs.OrderId("=") = orderId

        dt = orderDetail.ListAsDataTable(selArgs)

        ' Clone copies the columns only, so filteredDt starts empty with the same schema.
        filteredDt = dt.Clone()

        ' Rows are grouped by order line. A line with one row is kept whole.
        For Each orderLineGroup In dt.AsEnumerable().GroupBy(Function(row) row.NzInt("OrderLineID"))
            Select Case orderLineGroup.Count
                Case 1
                    filteredDt.Merge(orderLineGroup.CopyToDataTable())
                ' For a line with several rows, only rows whose ProductId equals PackjobProductId
                ' are kept. For example, three rows with one match yield that single row.
                Case Is > 1
                    Try
                        filteredDt.Merge(orderLineGroup.Where(Function(dr) dr.NzInt("ProductId") = dr.NzInt("PackjobProductId")).CopyToDataTable())

                    Catch ex As Exception
                        filteredDt.Merge(orderLineGroup.CopyToDataTable())
                    End Try
            End Select
        Next

        Return filteredDt


    End Function


End Class
