' Decides whether one despatch should be exported and, if so, asks DispatchExporter to sync a
' fixed set of tables for it. SyncData opens the despatch from filters and applies the registry's
' export rule and transfer setting. It may then return early with Successful, exporting nothing,
' or with ValidationError. Otherwise the same filters and transaction go to the exporter along
' with this instance, whose RaiseReportProgress raises the ReportProgress event.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common

Public Class DispatchDataSync

#Region "Class wide Variable Declarations"
#End Region
    Public Function SyncData(sysArgs As ISystemArguments, filters As Object, tran As IDbTransaction, validateDespacthRequest As Boolean) As IMethodResult
        Dim result As IMethodResult

        Dim exportRuleId = BusinessObjects.Registry.AppReg(sysArgs, tran).DespatchExportRuleId

        Dim tableNames As List(Of String)

        Dim despatch As New BusinessObjects.Despatch(sysArgs, tran)
        Dim methodResult = despatch.OpenRecord(filters)
        ' Any status other than Successful is reported as DBError, carrying the open's own error
        ' message.
        If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            result = New MethodResult(IMethodResult.MethodResultStatus.DBError, String.Format("Error opening despatch record: {0}", methodResult.ErrorMessage))
        Else
            methodResult = Nothing
            ' Validation runs only when the caller asks for it and the order has no
            ' GardeLinRequestId (zero or less). Orders that already have an id skip to the
            ' transfer check below.
            If validateDespacthRequest AndAlso despatch.Order.GardeLinRequestId <= 0 Then
                ' An exportRuleId that matches neither case falls through to the transfer check
                ' and the export.
                Select Case exportRuleId
                    ' With SendTransfersToGardeLin on, a Transfer returns Successful without
                    ' exporting and any other order type gets a ValidationError with no message.
                    ' With it off, only a Transfer returns early and other types go on to the
                    ' export.
                    Case BusinessObjects.GardeLinExportRule.GardeLinExportRuleIndex.ByFacility
                        'Default behaviour
                        If BusinessObjects.Registry.AppReg(sysArgs, tran).SendTransfersToGardeLin Then
                            If despatch.Order.OrderTypeId = BusinessObjects.OrderType.OrderTypeIndex.Transfer Then
                                result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                                Return result
                            Else
                                result = New MethodResult(IMethodResult.MethodResultStatus.ValidationError)
                                Return result
                            End If
                        Else
                            If despatch.Order.OrderTypeId = BusinessObjects.OrderType.OrderTypeIndex.Transfer Then
                                result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                                Return result
                            End If
                        End If

                    ' Whenever validation reaches this case, the result is Successful and nothing
                    ' is exported.
                    Case BusinessObjects.GardeLinExportRule.GardeLinExportRuleIndex.ByOrder
                        'Orders should be sent from GardeLin. EXCEPT where we have a Transfer between Farms or Warranty Product going out
                        result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                        Return result
                End Select
            End If

            ' This runs even when validation was skipped, so order type 2 is never exported while
            ' SendTransfersToGardeLin is off.
            If BusinessObjects.Registry.AppReg(sysArgs,tran).SendTransfersToGardeLin = False AndAlso despatch.Order.OrderTypeId = BusinessObjects.OrderType.OrderTypeIndex.Transfer Then
                result = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Return result
            End If

            ' The opened record is not used after this point; the exporter receives filters, not
            ' this Despatch object.
            despatch = Nothing

            ' These names are the tables requested from DispatchExporter.SyncData; a table left
            ' out here is not requested.
            tableNames = New List(Of String)
            tableNames.Add("Pallet")
            tableNames.Add("PalletLine")
            tableNames.Add("ProductionRun")
            tableNames.Add("ProductLine")
            tableNames.Add("Dispatch")
            tableNames.Add("Shipment")
            tableNames.Add("DispatchContainer")
            tableNames.Add("DispatchPallet")
            tableNames.Add("SalesInvoice")

            ' The exporter's result becomes this method's result, and Me is passed so that the
            ' exporter side can reach RaiseReportProgress.
            result = New DispatchExporter(sysArgs,Me).SyncData(tableNames, True, tran, filters)

        End If
        Return result
    End Function

#Region "Progress Event Names and Handlers"
    Public Event ReportProgress(progress As Decimal, message As String)

    ''' <summary>
    ''' Public so that code holding this instance can raise ReportProgress; with no handlers
    ''' attached, RaiseEvent does nothing.
    ''' </summary>
    Public Sub RaiseReportProgress(progress As Decimal, message As String)
        RaiseEvent ReportProgress(progress, message)
    End Sub
#End Region
End Class
