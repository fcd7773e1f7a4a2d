' Builds combined printable documents for a web portal by rendering one or more DevExpress reports
' per requested id with CreateDocument and appending their pages, in input order, to a single
' XtraReport that is returned. Packout reports take their layout from the registry's packout
' format setting. Invoices and delivery dockets read the first despatch to decide between one
' primary-despatch document and one document per despatch. The inventory report first applies the
' user's security to its filter arguments. Record-open failures throw, except in the inventory
' path, which logs the error and returns Nothing.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class WebPortalReportHelper

    ''' <summary>
    ''' Returns one report whose pages are every packrun's pages in the order of packrunIds. With
    ''' combinedPackout set under the NewZealand format, each id expands to its main run plus that
    ''' run's regrades.
    ''' </summary>
    Public Shared Function GetPackoutReport(sysArgs As ISystemArguments, packrunIds As List(Of Integer), combinedPackout As Boolean) As XtraReport
        Dim bookRpt As XtraReport
        Dim rpt As XtraReport

        bookRpt = New XtraReport

        ' The format is read once from the registry and applies to every packrun in the list.
        Dim format As PackoutReportFormat.PackoutReportFormatIndex = CType(Registry.AppReg(sysArgs).PackoutReportFormatId, PackoutReportFormat.PackoutReportFormatIndex)

        For Each packrunId As Integer In packrunIds
            Select Case format
                Case PackoutReportFormat.PackoutReportFormatIndex.NewZealand
                    If (combinedPackout) Then
                        Dim method As IMethodResult
                        Dim mainPackrun As Packrun
                        Dim packruns As List(Of Integer)

                        mainPackrun = New Packrun(sysArgs)
                        method = mainPackrun.OpenRecord(packrunId)
                        If (method.Result <> IMethodResult.MethodResultStatus.OK) Then
                            Throw New ApplicationException("Unable to open packrun " & packrunId)
                        End If

                        packruns = New List(Of Integer)
                        ' When the opened run is a regrade, the code switches to the run it
                        ' regrades. Either id then gives the same group: for main run 10 with
                        ' regrades 11 and 12, passing 12 yields packruns {10, 11, 12}.
                        If mainPackrun.PackrunTypeId = DorleZa.Interfaces.Enumerators.PackrunTypeIndex.Regrade Then mainPackrun = mainPackrun.RegradePackrun
                        packruns.Add(mainPackrun.ID)
                        For Each regradeId As Integer In mainPackrun.RegradePackruns.Select(Function(p) CInt(p.ID))
                            packruns.Add(regradeId)
                        Next

                        rpt = New XtraReport
                        ' The first pages cover all packruns of the group together. Each packrun's
                        ' own report pages are then appended after them.
                        Dim finalPackoutReport As New RunPackoutReportBRADANOR(sysArgs, packruns, "Final Packout Report")
                        finalPackoutReport.CreateDocument()
                        For Each p As Integer In packruns
                            Dim subreportHeader = "Packout Report"
                            ' Only the main run keeps the plain header. Each regrade's header
                            ' names the main run's PackrunCode.
                            If CInt(mainPackrun.ID) <> p Then
                                subreportHeader = $"Regrade {subreportHeader} (Repack {mainPackrun.PackrunCode})"
                            End If

                            Dim subReport As New RunPackoutReportBRADANOR(sysArgs, {p}.ToList(), subreportHeader)
                            subReport.CreateDocument()
                            finalPackoutReport.Pages.AddRange(subReport.Pages)
                        Next

                        ' rpt is a blank XtraReport that only holds the finished pages, so the
                        ' Case can end with the same page copy as the other branches.
                        rpt.Pages.AddRange(finalPackoutReport.Pages)
                    Else
                        rpt = New RunPackoutReportBRADANOR(sysArgs, {packrunId}.ToList(), "Packout Report")
                        rpt.CreateDocument()
                    End If
                Case PackoutReportFormat.PackoutReportFormatIndex.DefaultPackoutReport
                    rpt = New RunPackoutReport(sysArgs, packrunId)
                    rpt.CreateDocument()
                Case PackoutReportFormat.PackoutReportFormatIndex.PackingStation
                    rpt = New PackingStationPackoutReport(sysArgs, packrunId)
                    rpt.CreateDocument()
                ' Unknown format values fall back to the default packout layout.
                Case Else
                    rpt = New RunPackoutReport(sysArgs, packrunId)
                    rpt.CreateDocument()
            End Select
            bookRpt.Pages.AddRange(rpt.Pages)
        Next

        Return bookRpt
    End Function

    Public Shared Function GetInventoryReport(sysArgs As ISystemArguments, args As DorleZa.BusinessObjects.vw_ProductInventoryList.FilterArguments,
                                              filterText As String, userSecurity As WebPortalSecurityObject, functionality As Functionality.FunctionalityIndex) As XtraReport
        Try
            ' Maps the supplier and facility attribute types to the matching id columns of
            ' vw_ProductInventoryList. BuildSecurityArgs uses this map to apply the user's access
            ' to args.
            Dim linkTables = New Dictionary(Of AttributeType.AttributeTypeIndex, Dictionary(Of String, String)) From
                    {
                        {AttributeType.AttributeTypeIndex.Supplier, New Dictionary(Of String, String) From {{"vw_ProductInventoryList", "SupplierId"}}},
                        {AttributeType.AttributeTypeIndex.Facility, New Dictionary(Of String, String) From {{"vw_ProductInventoryList", "FacilityId"}}}
                    }
            WebPortalSecurityArgsBuilder.BuildSecurityArgs(linkTables, args, userSecurity, functionality)

            Return ReportHelper.CreateProductInventoryReport(sysArgs, args, filterText)

        Catch ex As Exception
            ' Callers get Nothing on any failure, including a failure in security building, so
            ' they must check the result before using it.
            If sysArgs IsNot Nothing Then sysArgs.LogError(ex)
            Return Nothing
        End Try
    End Function

    Public Shared Function GetInvoice(sysArgs As ISystemArguments, dispatchIds As List(Of Integer)) As XtraReport
        Dim rpt As XtraReport = New XtraReport()
        Dim bookRpt As XtraReport
        Dim dispatch As Despatch = New Despatch(sysArgs)
        Dim method As IMethodResult
        bookRpt = New XtraReport()

        ' The first id alone decides the layout, so an empty list fails here with an index error.
        method = dispatch.OpenRecord(dispatchIds(0))
        If (method.Result <> IMethodResult.MethodResultStatus.OK) Then Throw New Exception(method.ErrorMessage)
        ' In primary-despatch mode, a single invoice is built from the first despatch, and the
        ' remaining ids add no pages.
        If (Registry.AppReg(sysArgs).UsePrimaryDespatch AndAlso dispatch.Order.Customer.GenerateSingleDeliveryDocket) Then
            rpt = ReportHelper.CreatePrimaryDespatchSalesInvoiceReport(sysArgs, dispatch)
            rpt.CreateDocument()
            bookRpt.Pages.AddRange(rpt.Pages)
        Else
            ' One Despatch object is reopened for each id. A failed open stops the whole document
            ' and no pages are returned.
            For Each r As Integer In dispatchIds
                method = dispatch.OpenRecord(r)
                If (method.Result <> IMethodResult.MethodResultStatus.OK) Then Throw New Exception(method.ErrorMessage)

                rpt = ReportHelper.CreateSalesInvoiceReport(sysArgs, dispatch)
                method = Nothing
                rpt.CreateDocument()
                bookRpt.Pages.AddRange(rpt.Pages)
            Next
        End If

        method = Nothing

        Return bookRpt
    End Function

    ''' <summary>
    ''' Each despatch is opened only to check that it loads. The consignment note itself is built
    ''' from the id.
    ''' </summary>
    Public Shared Function GetConsignmentNote(sysArgs As ISystemArguments, dispatchId As List(Of Integer)) As XtraReport
        Dim bookRpt As XtraReport
        Dim rpt As XtraReport
        Dim method As IMethodResult
        Dim dispatch As Despatch

        bookRpt = New XtraReport
        For Each r As Integer In dispatchId
            rpt = New XtraReport
            dispatch = New Despatch(sysArgs)
            method = dispatch.OpenRecord(r)
            If (method.Result <> IMethodResult.MethodResultStatus.OK) Then Throw New Exception(method.ErrorMessage)

            method = Nothing
            rpt = ReportHelper.CreateConsignmentNoteReport(sysArgs, r)
            rpt.CreateDocument()
            bookRpt.Pages.AddRange(rpt.Pages)
        Next

        Return bookRpt
    End Function

    Public Shared Function GetDeliveryDocket(sysArgs As ISystemArguments, dispatchId As List(Of Integer)) As XtraReport
        Dim bookRpt As XtraReport
        Dim rpt As XtraReport
        Dim method As IMethodResult
        Dim dispatch As Despatch

        bookRpt = New XtraReport
        dispatch = New Despatch(sysArgs)
        rpt = New XtraReport

        method = dispatch.OpenRecord(dispatchId(0))
        If (method.Result <> IMethodResult.MethodResultStatus.OK) Then Throw New Exception(method.ErrorMessage) 'Only loading the first item since the DeliveryDocketFooter will fail on a list of items (it would require a list of dispatchIds).
        ' The same registry and customer check as in GetInvoice. In primary mode only
        ' dispatchId(0) is printed.
        If (Registry.AppReg(sysArgs).UsePrimaryDespatch AndAlso dispatch.Order.Customer.GenerateSingleDeliveryDocket) Then
            rpt = ReportHelper.CreatePrimaryDeliveryDocket(sysArgs, dispatchId(0))
            rpt.CreateDocument()
            bookRpt.Pages.AddRange(rpt.Pages)
        Else
            For Each r As Integer In dispatchId
                method = dispatch.OpenRecord(r)
                If (method.Result <> IMethodResult.MethodResultStatus.OK) Then Throw New Exception(method.ErrorMessage)

                rpt = ReportHelper.CreateDeliveryDocket(sysArgs, r)
                method = Nothing
                rpt.CreateDocument()
                bookRpt.Pages.AddRange(rpt.Pages)
            Next
        End If

        method = Nothing

        Return bookRpt
    End Function

End Class

''' <summary>
''' Implementers receive their DOCArgs through LoadDocArgs.
''' </summary>
Public Interface IDeclarationOfConformity

    Sub LoadDocArgs(ByVal args As DOCArgs)

End Interface
