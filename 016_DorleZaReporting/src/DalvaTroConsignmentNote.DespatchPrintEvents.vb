' Fills a despatch consignment note report from a despatch id. The constructor caches the id, the
' system arguments and several flags, some read from AppReg settings. DevExpress BeforePrint
' handlers then use that cached state. The report header loads despatch and temperature-recorder
' details and removes table columns. Row handlers format each detail row. The group footers
' compute totals and attach the pallet, handling-unit and size subreports. The _currentPallet
' field carries state from one detail row to the next, so that a repeated pallet number is hidden.
Imports DorleZa.Reporting.ReportHelper
Imports Microsoft.VisualBasic.CompilerServices
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects.Helpers
Imports DorleZa.BusinessObjects


Partial Public Class DalvaTroConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport


    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, despatchId As Integer, isExport As Boolean, allocated As Boolean)
        InitializeComponent()
        Me.despatchId = despatchId
        _sysArgs = sysArgs
        _isExport = isExport
        ' Settings are cached once here, but GroupFooter1, lblQuantity and SetOrganisationDetails
        ' still call AppReg again each time they run.
        _useNTLDocs = AppReg(_sysArgs).UseNtlDocuments
        _allocatedData = allocated
        _displayAltPalletNumber = AppReg(sysArgs).DisplayAltPalletNumberOnDespachDocs
        ' Only the displayed text is rebound to AlternatePalletNumber. The repeat check in
        ' lblPallet_BeforePrint and the indicator lookup still key on PalletNumber.
        If _displayAltPalletNumber Then
            lblPallet.DataBindings.Clear()
            lblPallet.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {
             New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocket.AlternatePalletNumber")})

        End If
    End Sub

    Private Sub ConsignmentTransportNote_BeforePrint(sender As Object, e As PrintEventArgs) Handles Me.BeforePrint
        ' The report footer prints only on export notes.
        ReportFooter.Visible = _isExport
    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()
        Dim dsp As New BusinessObjects.Despatch(_sysArgs)
        dsp.OpenRecord(despatchId)
        lblDispatchRef.Text = String.Format("Despatch Reference: {0}", dsp.DespatchRef)
        lblConsignee.Text = dsp.Order.Customer.CustomerDescription
        lblLoadDate.Text = dsp.DespatchDate.ToShortDateString
        dsp = Nothing
        'Temp Recorder Values
        Dim tempRecVals As New BusinessObjects.TempRecorderPallet(_sysArgs)
        ' Each row carries a recorder number, a value and both pallet columns. The value and
        ' pallet for recorder 1 go to the first label, and any other number goes to the second.
        ' When several rows match, the last one wins: rows for recorders 1, 2 and 3 leave recorder
        ' 3 in the second label.
        Dim dt As DataTable = tempRecVals.ListAsDataTableByDespatchId(despatchId, Now)

        Dim palletNumberColumn As String = If(_displayAltPalletNumber, "AlternatePalletNumber", "PalletNumber")

        If dt.Rows.Count > 0 Then
            For Each dr As DataRow In dt.Rows
                If dr.NzInt("DespatchTempRecorder") = 1 Then
                    lblTempRecPallet1.Text = String.Format("{0} ({1})", dr.NzStr("DespatchTempRecorderValue"), dr.NzStr(palletNumberColumn))
                Else
                    lblTempRecPallet2.Text = String.Format("{0} ({1})", dr.NzStr("DespatchTempRecorderValue"), dr.NzStr(palletNumberColumn))
                End If

            Next
        End If


        ' This runs in the header, before any detail row prints. NTL documents lose both
        ' pallet-indicator columns from the heading, detail and total tables. Other documents lose
        ' the count column instead, so each table always drops the same kind of column.
        If _useNTLDocs Then
            XrTable11.DeleteColumn(xrCellPalletInd2)
            XrTable11.DeleteColumn(xrCellPalletInd1)
            XrTable1.DeleteColumn(lblPalletInd1)
            XrTable1.DeleteColumn(lblPalletInd2)
            XrTable3.DeleteColumn(xrCellPalletInd1Total)
            XrTable3.DeleteColumn(xrCellPalletInd2Total)
        Else
            XrTable11.DeleteColumn(xrCellCount)
            XrTable1.DeleteColumn(xrCellCountValue)
            XrTable3.DeleteColumn(xrCellCountTotal)
        End If


    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint

    End Sub

    Private Sub lblPalletInd1_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPalletInd1.BeforePrint
        ' The cells are reused for every row, so both start blank; at most one gets a code below.
        lblPalletInd1.Text = ""
        lblPalletInd2.Text = ""
        Dim p As New Pallet(_sysArgs)
        ' The pallet is found by PalletNumber. If the pallet or its indicator link can't be
        ' opened, both cells stay blank.
        If p.OpenRecordByPalletNumber(CType(GetCurrentColumnValue("PalletNumber"), String)).Result = IMethodResult.MethodResultStatus.Success Then
            Dim palletToIndicator As New PalletToPalletIndicator(_sysArgs)

            If palletToIndicator.OpenRecordByPalletId(p.ID).Result = IMethodResult.MethodResultStatus.Success Then
                ' An indicator record has only one type, so at most one of the two cells gets a
                ' code.
                If palletToIndicator.PalletIndicator.PalletIndicatorType.PalletIndicatorTypeCode = "PALLETIND1" Then
                    lblPalletInd1.Text = palletToIndicator.PalletIndicator.PalletIndicatorCode
                End If
                If palletToIndicator.PalletIndicator.PalletIndicatorType.PalletIndicatorTypeCode = "PALLETIND2" Then
                    lblPalletInd2.Text = palletToIndicator.PalletIndicator.PalletIndicatorCode
                End If
            End If
            palletToIndicator = Nothing
        End If
    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub GroupFooter1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter1.BeforePrint
        Dim dt As DataTable = DataSource
        ' Counts distinct pallet numbers across the whole DataSource, not just the current group.
        ' For example, rows for pallets A, A and B give 2. DataSource must be a DataTable for the
        ' assignment above to succeed.
        Dim cnt As Integer = dt.AsEnumerable().Select(Function(s) s("PalletNumber")).Distinct().Count()
        lblTotal.Text = String.Format("{0}", cnt)


        ' Kilograms are totalled only when the setting is on and every row is a bin. A missing
        ' IsBin counts as False, so one non-bin row switches the total to Quantity. All returns
        ' True on an empty table, so an empty report with the setting on shows 0.00. For example,
        ' a Kgs sum of 1234.5 prints as "1,234.50".
        If AppReg(_sysArgs).ShowKgsOnLocalConNote AndAlso dt.AsEnumerable.All(Function(dr) dr.Nz(Of Boolean)("IsBin", False)) Then
            lblQuantityTotal.Text = Format(dt.AsEnumerable().Select(Function(dr) dr.NzDec("Kgs")).Sum(), "#,0.00")
        Else
            lblQuantityTotal.Text = Format(dt.AsEnumerable().Select(Function(dr) dr.NzDec("Quantity")).Sum(), "#,0")
        End If


    End Sub

    Private Sub lblPallet_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPallet.BeforePrint
        ' Consecutive rows of the same pallet print the number only once; the repeats are drawn in
        ' white. For rows P1, P1 and P2, the colours are black, white and black. _currentPallet
        ' holds the last pallet number printed in black.
        If _currentPallet = CStr(GetCurrentColumnValue("PalletNumber")) Then
            lblPallet.ForeColor = Color.White
        Else
            lblPallet.ForeColor = Color.Black
            _currentPallet = GetCurrentColumnValue("PalletNumber")
        End If
    End Sub

    Private Sub lblPackDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblPackDate.BeforePrint
        ' PackedOnDate must convert to a Date, so a null value in this column fails here.
        Dim d As Date = GetCurrentColumnValue("PackedOnDate")
        Dim dateString As String = d.ToShortDateString
        lblPackDate.Text = dateString
    End Sub

    Private Sub lblQuantity_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblQuantity.BeforePrint
        ' The choice is made per row. In a mixed report, bin rows show Kgs while the footer totals
        ' Quantity, because the footer needs every row to be a bin.
        If AppReg(_sysArgs).ShowKgsOnLocalConNote AndAlso
            GetCurrentColumnValue(Of Boolean)("IsBin") Then
            lblQuantity.Text = Format(CDec(GetCurrentColumnValue("Kgs")), "#,0.00")
        Else
            lblQuantity.Text = Format(GetCurrentColumnValue("Quantity"), "#,0")
        End If
    End Sub

    Private Sub SetOrganisationDetails()

        Dim _despatch As New Despatch(_sysArgs)
        Dim mk As Marketer = Nothing

        Dim dispOK As IMethodResult = _despatch.OpenRecord(despatchId)

        ' mk stays Nothing unless the despatch opened and its order has a marketer.
        ' SetMarketerDetails then receives Nothing.
        If dispOK.Result = IMethodResult.MethodResultStatus.Success AndAlso _despatch.Order.MarketerId > 0 Then
            mk = _despatch.Order.Marketer
        End If

        ' The marketer's logo is used only when marketers are enabled and this marketer is flagged
        ' for despatch documents. A flagged marketer with no logo gets a blank picture, not the
        ' company logo.
        If AppReg(_sysArgs).UseMarketer AndAlso
            _despatch.Order.MarketerId > 0 AndAlso
            _despatch.Order.Marketer.UseDetailsForDespatchDocuments Then
            If _despatch.Order.Marketer.Logo IsNot Nothing Then
                Dim bmp As Image = ByteArrayToImage(_despatch.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, bmp)
            Else
                AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)

            End If
        Else
            With AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
            End With
        End If

        SetMarketerDetails(_sysArgs, Me, mk)

    End Sub

    Private Sub lblLoadDate_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblLoadDate.BeforePrint

    End Sub

    ' ReSharper disable once InconsistentNaming
    Private Sub GroupFooter3_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter3.BeforePrint
        'Pallet Type SubReport
        Dim dsp As New BusinessObjects.Despatch(_sysArgs)
        Dim srptPallet As New DespatchPalletSummary
        ' Each subreport is hidden when its data source returns no rows.
        Dim palletDS As DataTable = dsp.GetDespatchPalletDatasource(despatchId)
        srptPallet.DataSource = palletDS
        srptPallet.NTLChange()
        XrSubPalletType.ReportSource = srptPallet
        XrSubPalletType.Visible = (palletDS.Rows.Count > 0)

        'Handling Unit SubReport
        Dim srptHu As New DespatchHandlingUnitSummary
        Dim huDs As DataTable = dsp.GetDespatchHandlingUnitDatasource(despatchId)
        srptHu.DataSource = huDs
        srptHu.NTLChange()
        XrSubHandlingUnit.ReportSource = srptHu
        XrSubHandlingUnit.Visible = (huDs.Rows.Count > 0)


        'Load Details (Quantity Summary by Pallet)
        Dim srptGroupSummary As New DespatchPalletProductSizeSummary
        'Load GroupSummary subreport
        Dim grpDataSource As DataTable
        ' The allocated flag from the constructor chooses allocation-based size data.
        If _allocatedData Then
            grpDataSource = dsp.GetDespatchPalletAllocateProductSizeDatasource(despatchId)
        Else
            grpDataSource = dsp.GetDespatchPalletProductSizeDatasource(despatchId)
        End If

        srptGroupSummary.DataSource = grpDataSource
        XrSubSizeSummary.ReportSource = srptGroupSummary
        ' The size summary is hidden on NTL documents.
        XrSubSizeSummary.Visible = Not _useNTLDocs
        ' Subreports move up into the slots of empty ones. With no pallet rows, the size summary
        ' takes the handling-unit slot, and the handling unit takes the pallet slot. With no
        ' handling-unit rows, the size summary takes the handling unit's current slot. If both
        ' sources are empty, this ends in the pallet slot.
        If palletDS.Rows.Count = 0 Then
            XrSubSizeSummary.LocationF = XrSubHandlingUnit.LocationF
            XrSubHandlingUnit.LocationF = XrSubPalletType.LocationF
        End If
        If huDs.Rows.Count = 0 Then
            XrSubSizeSummary.LocationF = XrSubHandlingUnit.LocationF
            If palletDS.Rows.Count = 0 Then
                XrSubSizeSummary.LocationF = XrSubPalletType.LocationF
            End If
        End If
        ' The despatch instructions label shows only on NTL documents, the case where the size
        ' summary above is hidden.
        lblDespatchInstructions.Visible = _useNTLDocs

        dsp = Nothing
    End Sub

End Class
