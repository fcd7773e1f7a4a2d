' Fills the footer bands just before each one prints. The report footer binds the pack-type and
' pallet-type subreports to this report's own data table. The page footer copies the two transport
' company strings from fields, which are only read here. The group footer either loads the pallet
' and handling unit summaries for despatchId through Despatch with _sysArgs, or hides those
' subreports and GroupFooter2.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class SelriVelConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region "Private Member Variables"

    ''' <summary>
    ''' Passed to each new Despatch that the group footer creates.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Read on every page footer print.
    ''' </summary>
    Private _transportCompanyContact As String
    Private _transportCompanyInsurance As String

#End Region

#Region "Controls"

#End Region

#Region "Event Handlers"

    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint
        'Pack Type Sub Report
        Dim packTypeReport As New DeliveryDocketPackTypeSubreport()
        ' CType throws if DataSource is not a DataTable, and both subreports receive that same
        ' table.
        packTypeReport.DataSource = CType(DataSource, DataTable)
        subPackType.ReportSource = packTypeReport
        'Pallet Type Sub Report
        Dim palletTypeReport As New DeliveryDocketPalletTypeSubReport()
        palletTypeReport.DataSource = CType(DataSource, DataTable)
        subPalletType.ReportSource = palletTypeReport
    End Sub

    Private Sub PageFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageFooter.BeforePrint
        txtContactDetails.Text = _transportCompanyContact
        txtInsuranceCompany.Text = _transportCompanyInsurance
    End Sub

    Private Sub GroupFooter1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter1.BeforePrint
        ' When false, no despatch data is fetched.
        If showPackagingSummaryOnStandardConsignmentNote Then
            'set sub reports
            Dim palletSummaryReport As New DespatchPalletSummary()
            Dim palletDatasource As DataTable = New Despatch(_sysArgs).GetDespatchPalletDatasource(despatchId)
            palletSummaryReport.DataSource = palletDatasource
            ' The data source is assigned before this call.
            palletSummaryReport.ConsignmentNoteChange(palletDatasource)
            srPalletSummary.ReportSource = palletSummaryReport

            Dim handlingUnitSummaryReport As New DespatchHandlingUnitSummary()
            Dim handlingUnitDatasource As DataTable = New Despatch(_sysArgs).GetDespatchHandlingUnitDatasource(despatchId)
            handlingUnitSummaryReport.DataSource = handlingUnitDatasource
            srHandlingUnitSummary.ReportSource = handlingUnitSummaryReport
        Else
            srPalletSummary.Visible = False
            srHandlingUnitSummary.Visible = False
            ' GroupFooter2 is hidden along with both summary subreports.
            GroupFooter2.Visible = False
        End If
    End Sub

#End Region

End Class
