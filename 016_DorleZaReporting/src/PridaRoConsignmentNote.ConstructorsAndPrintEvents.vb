' Fills a DevExpress consignment note at print time from the DataTable bound as DataSource, where
' each row is a pallet or bin line with PalletNumber, IsBin, Kgs and Quantity columns plus address
' and freight columns. The constructors store the system arguments, which every registry, despatch
' and GST lookup below reads. The report's BeforePrint counts distinct pallets and bins. The
' header handler fills the logo, addresses and freight from the current row and the despatch
' record. Group and footer handlers recompute their totals by rescanning the whole table rather
' than keeping running sums.
Imports DevExpress.XtraReports.UI
Imports System.Drawing
Imports System.Drawing.Printing
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Text

Partial Public Class PridaRoConsignmentNote
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' The logo box and the source address cells are located by their Name through ReportHelper, so
    ''' renaming these controls changes which control is filled.
    ''' </summary>
    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    Friend WithEvents XrLabel3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel4 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel5 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents XrLabel6 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblSourceAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress3 As DevExpress.XtraReports.UI.XRTableCell

#Region " CONSTRUCTORS "

    ''' <summary>
    ''' Does not set the despatch id or read the packaging-summary setting, so
    ''' SetOrganisationDetails opens the despatch with whatever id the report already holds.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)
        InitializeComponent()
        Me.despatchId = despatchId
        _sysArgs = sysArgs
        ' Read after _sysArgs is assigned, because the registry lookup is keyed on those
        ' arguments.
        Me.showPackagingSummaryOnStandardConsignmentNote = Registry.AppReg(_sysArgs).ShowPackagingSummaryOnStandardConsignmentNote
    End Sub

#End Region

#Region " PRIVATE PROPERTIES "

    ''' <summary>
    ''' Shared by the registry, Despatch and GST lookups.
    ''' </summary>
    Private _sysArgs As ISystemArguments

#End Region

    Private Sub ConsignmentTransportNote_BeforePrint(sender As Object, e As PrintEventArgs) Handles MyBase.BeforePrint

        Dim dt As DataTable = DataSource

        ' Rows sharing a pallet number count once, so non-bin rows on pallets 1, 1 and 2 give 2.
        Dim pallets As Integer = (From bin As DataRow In dt
                                  Where Not CBool(bin("IsBin"))
                                  Select NzInt(bin, "PalletNumber")).
                                  Distinct.
                                  Count

        ' Same distinct count for bin rows only, so a number used by both a pallet row and a bin
        ' row appears in both totals.
        Dim bins As Integer = (From bin As DataRow In dt
                                Where CBool(bin("IsBin"))
                                Select NzInt(bin, "PalletNumber")).
                                Distinct.
                                Count

        Me.SetPalletData(pallets, bins)

    End Sub

    ''' <summary>
    ''' Hides the four fixed labels and shows the summary table in their place, with plain integer
    ''' text.
    ''' </summary>
    Private Sub SetPalletData(totalpallets As Integer, totalbins As Integer)

        XrLabel3.Visible = False
        XrLabel4.Visible = False
        XrLabel5.Visible = False
        XrLabel6.Visible = False
        xrtPalletSummary.Visible = True

        lblPalletsOut.Text = totalpallets.ToString
        lblBinsOut.Text = totalbins.ToString

    End Sub

    Private Sub ReportHeader_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportHeader.BeforePrint

        Me.SetOrganisationDetails()
        Me.SetDestinationAddressDetails()
        Me.SetSourceAddressDetails()

        ' Freight labels are filled only when the current row marks the freight as chargeable.
        If CBool(Me.GetCurrentColumnValue("ChargeableFreight")) Then
            Me.SetFreightCharges()
        End If

    End Sub

    Private Sub SetOrganisationDetails()

        Dim despatchRecord As New Despatch(_sysArgs)
        Dim orderMarketer As Marketer = Nothing
        ' orderMarketer stays Nothing unless the record opens successfully and has a marketer id
        ' above zero; that value is what SetMarketerDetails receives.
        If despatchRecord.OpenRecord(despatchId).Result = IMethodResult.MethodResultStatus.Successful AndAlso despatchRecord.Order.MarketerId > 0 Then
            orderMarketer = despatchRecord.Order.Marketer
        End If

        'Set the logo image and name to the Marketer's logo if specified, otherwise default to the Company's logo
        If (Registry.AppReg(_sysArgs).UseMarketer) And (despatchRecord.Order.MarketerId > 0) And (despatchRecord.Order.Marketer.UseDetailsForDespatchDocuments) Then
            ' A marketer that uses its own details but has no logo clears the picture box instead
            ' of falling back to the company logo.
            If despatchRecord.Order.Marketer.Logo Is Nothing Then
                Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
            Else
                'Create a new logo for the marketer
                Dim marketerLogoImage As Image = ReportHelper.ByteArrayToImage(despatchRecord.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, marketerLogoImage)
            End If
        Else
            Dim companyLogoImage As Image = Registry.AppReg(_sysArgs).CompanyLogo
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, companyLogoImage)
        End If

        ReportHelper.SetMarketerDetails(_sysArgs, Me, orderMarketer)

    End Sub

    Private Sub SetDestinationAddressDetails()

        ' One builder is reused for all three lines; GetAddressLine empties it after each line, so
        ' each line holds only its own parts. With suburb Kent and post code 3000, line2 becomes
        ' "Kent 3000 ", trailing space included.
        Dim line1 As String = String.Empty
        Dim line2 As String = String.Empty
        Dim line3 As String = String.Empty
        Dim builder As New StringBuilder
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationRoad")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationRoad"))))
        line1 = Me.GetAddressLine(builder)
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationSuburb")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationSuburb"))))
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationPostCode")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationPostCode"))))
        line2 = Me.GetAddressLine(builder)
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("DestinationTown")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationTown"))))
        line3 = Me.GetAddressLine(builder)

        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, line1)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, line2)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, line3)

    End Sub

    Private Sub SetSourceAddressDetails()

        Dim line1 As String = String.Empty
        Dim line2 As String = String.Empty
        Dim line3 As String = String.Empty
        Dim builder As New StringBuilder
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourceRoad")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceRoad"))))
        line1 = Me.GetAddressLine(builder)
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourceSuburb")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceSuburb"))))
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourcePostCode")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourcePostCode"))))
        line2 = Me.GetAddressLine(builder)
        If Not String.IsNullOrEmpty(Me.GetCurrentColumnValue("SourceTown")) Then builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceTown"))))
        line3 = Me.GetAddressLine(builder)

        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, line1)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, line2)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, line3)

    End Sub

    ''' <summary>
    ''' Returns the buffered text and clears the builder, or returns an empty string when nothing
    ''' was appended, which leaves that address label blank.
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As StringBuilder) As String

        Dim line As String = ""

        If builder.Length = 0 Then
            Return line
        Else
            line = builder.ToString
            builder.Clear()
            Return line
        End If
    End Function

    Private Sub SetFreightCharges()

        Dim transportCost As Decimal = Me.GetCurrentColumnValue("TransportCost")
        Dim gst As Decimal = 0.0
        Dim gstPercent As Decimal = GSTRate.GetGSTRate(CDate(Me.GetCurrentColumnValue("DespatchDate")), _sysArgs)
        ' Both the cost and the GST rate must be positive; otherwise neither freight label is set
        ' and both keep their existing text.
        If Not transportCost > 0 Then Exit Sub
        If Not gstPercent > 0 Then Exit Sub

        ReportHelper.SetLabelText(Me, lblFreightCharges.Name, transportCost.ToString)
        ' Example: a cost of 250 at 15 percent gives 37.5. Math.Round rounds midpoints to even by
        ' default, so 0.125 becomes 0.12.
        gst = Math.Round(transportCost * (gstPercent / 100), 2)
        ReportHelper.SetLabelText(Me, lblGST.Name, gst.ToString)

    End Sub

    ''' <summary>
    ''' Totals cover every row in the table. Kgs adds up for both pallets and bins, but Quantity
    ''' adds up only for non-bin rows.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(sender As Object, e As PrintEventArgs) Handles ReportFooter.BeforePrint

        Dim varietyCode As String = Me.GetCurrentColumnValue("VarietyCode")
        Dim weight As Decimal = 0.0
        Dim totalQuantity As Decimal = 0

        Dim dt As DataTable = DataSource
        For Each dr As DataRow In dt.Rows
            weight = weight + CDec(dr("Kgs"))
            totalQuantity = totalQuantity + If(CBool(dr("IsBin")), 0, CInt(dr("Quantity")))
        Next

        ' Counts distinct pallet numbers across pallets and bins together, so a pallet and a bin
        ' with the same number count once here.
        XrTableCell35.Text = (From row As DataRow In dt
                              Select NzInt(row, "PalletNumber")).
                              Distinct.
                              Count

        XrTableCell43.Text = Format(weight, "#,0.00")
        XrTableCell45.Text = totalQuantity

    End Sub

    ''' <summary>
    ''' Narrows the table to rows matching the current row's variety, produce and bin flag, then
    ''' totals only that subset.
    ''' </summary>
    Private Sub GroupHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader1.BeforePrint

        Dim varietyCode As String = Me.GetCurrentColumnValue("VarietyCode")
        Dim isBin As Boolean = Me.GetCurrentColumnValue("IsBin")

        Dim displayRows = From row As DataRow In DirectCast(DataSource, DataTable)
                          Where NzStr(row, "VarietyCode") = varietyCode
                          Where NzStr(row, "ProduceCode") = CStr(Me.GetCurrentColumnValue("ProduceCode"))
                          Where CBool(row("IsBin")) = isBin

        Dim palletsPerGroup = (From row As DataRow In displayRows
                               Select NzInt(row, "PalletNumber")).
                               Distinct.
                               Count

        ' The set is already limited to one bin flag, so a bin group always sums to zero and its
        ' quantity label stays blank.
        Dim totalQuantity = Aggregate row As DataRow In displayRows
                            Where Not CBool(row("IsBin"))
                            Into Sum(NzInt(row, "Quantity"))

        Dim totalWeight = Aggregate row As DataRow In displayRows
                          Into Sum(NzDec(row, "Kgs"))

        ' Zero totals show as blank text; otherwise, for example, 1234.5 shows as "1,234.50".
        lblWeight.Text = If(totalWeight > 0, Format(totalWeight, "#,#.00"), "")
        lblQuantity.Text = If(totalQuantity > 0, Format(totalQuantity, "#,#"), "")
        lblPallets.Text = If(palletsPerGroup > 0, CStr(palletsPerGroup), "")

    End Sub

    ''' <summary>
    ''' Totals cover every row in the table with the current row's bin flag, not just the rows of
    ''' the current group, so every footer for the same flag shows the same figures.
    ''' </summary>
    Private Sub GroupFooter2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupFooter2.BeforePrint

        Dim isBin As Boolean = Me.GetCurrentColumnValue("IsBin")
        lblPalletBinTotal.Text = If(isBin, "Bins", "Pallets")
        Dim weight As Decimal = 0.0
        Dim totalQuantity As Decimal = 0

        Dim dtCheck As DataTable = (From dr As DataRow In DirectCast(DataSource, DataTable)
                                    Where CBool(dr("IsBin")) = isBin).CopyToDataTable

        For Each dr As DataRow In dtCheck.AsEnumerable.Where(Function(w) CBool(w("IsBin")) = isBin)
            weight = weight + CDec(dr("Kgs"))
            totalQuantity = totalQuantity + If(CBool(dr("IsBin")), 0, CInt(dr("Quantity")))
        Next

        ' Distinct pallet numbers among the rows with the same bin flag, as with the report-level
        ' counts.
        XrTableCell33.Text = dtCheck.AsEnumerable.Where(Function(dr) CBool(dr("IsBin")) = isBin).
                             Select(Function(row) NzInt(row, "PalletNumber")).
                             Distinct.
                             Count

        XrTableCell22.Text = If(weight > 0, Format(weight, "#,0.00"), "")
        XrTableCell49.Text = If(totalQuantity > 0, CStr(totalQuantity), "")

    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs) Handles GroupHeader2.BeforePrint

        ' The object value is converted implicitly to Boolean to choose the heading text for the
        ' group.
        If Me.GetCurrentColumnValue("IsBin") Then
            lblIsBin.Text = "Bins"
        Else
            lblIsBin.Text = "Pallets"
        End If
    End Sub

End Class
