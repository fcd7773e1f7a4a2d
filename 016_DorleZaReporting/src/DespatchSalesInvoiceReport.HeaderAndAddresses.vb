' Fills the header and footer of a DevExpress despatch sales-invoice report. The constructor
' copies the GST mode and the registry feature flags into fields. The header's BeforePrint then
' loads the despatch record into _despatch and writes the organisation, destination and source
' details, and later steps read that field. Each address is built as three lines through one
' shared StringBuilder, which GetAddressLine empties after each line. The footer's BeforePrint
' works out levies and transport cost and passes both to the GST calculation, or hides the GST
' labels when no GST applies.
Imports DorleZa.Interfaces
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing
Imports System.Text
Imports DorleZa.ApplicationLogic
Imports Torvovia.Interfaces

Partial Public Class DespatchSalesInvoiceReport
    Inherits DevExpress.XtraReports.UI.XtraReport

    ' region/def vars
#Region "Constructors"
    ''' <summary>
    ''' Reads the GST mode and the registry flags once and keeps them in fields, where the
    ''' BeforePrint handlers read them. The despatch id is only stored here; the record is loaded
    ''' when the header prints.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal despatchId As Integer)
        InitializeComponent()

        ' set the internal system value for the sysargs object
        _sysArgs = sysArgs
        ' The mode decides two things: whether detail rows get an extra grouping below, and
        ' whether the footer computes GST or hides its labels.
        _gstMode = GSTModeHelper.GetGstMode(sysArgs, Nothing)

        If _gstMode = GSTModeHelper.GSTMode.Categories Then
            ' In Categories mode the group header also splits detail rows by the value of the
            ' GSTApplicableProduct column.
            Me.GroupHeader1.GroupFields.Add(New DevExpress.XtraReports.UI.GroupField("GSTApplicableProduct"))
        End If

        ' These values are copied into fields now, so the print handlers read the values as they
        ' stood when the report was built.
        With Registry.AppReg(_sysArgs)
            _useTouchOrders = .UseTouchOrders
            _useMarketer = .UseMarketer
            _usePrimaryDespatch = .UsePrimaryDespatch
            _useForex = .UseForex
            _enableLevies = .EnableLevies
            ' The certificate number is the one registry value written straight to a control
            ' instead of being kept in a field.
            txtCertNumber.Text = .OrgCertNumber
            ' Filled from UseEllaViaDocs, this field is one of the two flags that switch the title
            ' to Tax Invoice when the header prints.
            _useQUAVEDEXDocs = .UseEllaViaDocs
            _useTelviTixDocs = .UseTelviTixDocs
            _usePridaRoDocuments = .UsePridaRoDocuments
            _organisationGSTNumber = .OrganisationGstNumber
            _useLanmeriaDocs = .UseLanmeriaDocs
        End With

        ' set the internal var for the sent despatch id
        _despatchId = despatchId
    End Sub
#End Region

    ' handles
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint

        ' SetOrganisationDetails must run first, because it creates _despatch and the
        ' single-sales-invoice lookup below reads it.
        Me.SetOrganisationDetails()
        Me.SetDestinationAddressDetails()
        Me.SetSourceAddressDetails()
        ' Both currency controls are shown only when forex is enabled, and are hidden otherwise.
        Me.lblCurrencyLabel.Visible = _useForex
        Me.lblCurrency.Visible = _useForex
        If _useQUAVEDEXDocs OrElse _useLanmeriaDocs Then
            ' With neither flag set, the title keeps its designed text.
            lblReportTitle.Text = "Tax Invoice"
        End If

        _useSingleSalesInvoice = _despatch.Order.Customer.GenerateSingleSalesInvoice

        ' The two layouts keep opposite rows. Lanmeria documents drop the consignment row, and
        ' every other layout drops the freight, required-by and payment-terms rows.
        If _useLanmeriaDocs Then
            Me.XrTableCell25.Text = "Produce Description"
            ' After DeleteRow the row no longer has a parent, so this check keeps a second header
            ' print from deleting the same row again.
            If XrRowConsignNo.Parent IsNot Nothing Then
                XrTable2.DeleteRow(XrRowConsignNo)
            End If
        Else
            If XrTableRowFreightCN.Parent IsNot Nothing Then
                XrTable2.DeleteRow(XrTableRowFreightCN)
            End If
            If XrTableRowRequiredBy.Parent IsNot Nothing Then
                XrTable2.DeleteRow(XrTableRowRequiredBy)
            End If
            If XrTableRowPaymentTerms.Parent IsNot Nothing Then
                XrTable2.DeleteRow(XrTableRowPaymentTerms)
            End If
        End If

        ' TelviTix documents relabel the tax column as GST and put the organisation GST number in
        ' the ABN label.
        If _useTelviTixDocs Then
            XrTableCell36.Text = "GST"
            lblOrganisationAbnNumber.Text = _organisationGSTNumber
            XrLabel7.Visible = False
            XrLabel8.Visible = False
        End If


    End Sub

    ''' <summary>
    ''' Loads the despatch and fills the invoice number, logo, consignment and date cells. Any
    ''' exception is logged and ends the remaining steps, leaving the cells that follow as designed.
    ''' </summary>
    Private Sub SetOrganisationDetails()
        Try
            _despatch = New Despatch(_sysArgs)

            ' _marketer and _levyExempt are set only when the record opens and the order has a
            ' marketer id above 0; otherwise they keep their earlier values.
            If _despatch.OpenRecord(_despatchId).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                If _despatch.Order.MarketerId > 0 Then
                    _marketer = _despatch.Order.Marketer
                    _levyExempt = _despatch.Order.Customer.LevyExempt
                End If
            End If

            ' Invoice number precedence, with later assignments winning: the despatch reference,
            ' then the order number when primary despatch is on and the customer takes a single
            ' sales invoice, then the custom order number when the marketer uses one and it is not
            ' empty. With all conditions true, the custom order number is shown.
            lblInvoiceNumber.Text = _despatch.DespatchRef

            If _usePrimaryDespatch Then
                If _despatch.Order.Customer.GenerateSingleSalesInvoice Then
                    lblInvoiceNumber.Text = _despatch.Order.OrderNumber
                End If
            End If

            If _useMarketer AndAlso _despatch.Order.MarketerId > 0 Then

                ' Logo choice runs in order: the marketer logo when the marketer's details are
                ' used for documents, else the source facility logo (or a cleared picture when the
                ' facility has none), else the registry company logo. A marketer with document
                ' details but no logo leaves the picture box as designed.
                If _despatch.Order.Marketer.UseDetailsForDespatchDocuments Then
                    If _despatch.Order.Marketer.Logo IsNot Nothing Then
                        Dim image As System.Drawing.Image = ReportHelper.ByteArrayToImage(_marketer.Logo)
                        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, image)
                    End If
                ElseIf _despatch.SourceFacility.UseDetailsForDocs Then
                    If _despatch.SourceFacility.Logo IsNot Nothing Then
                        Dim image As System.Drawing.Image = ReportHelper.ByteArrayToImage(_despatch.SourceFacility.Logo)
                        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, image)
                    Else
                        ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
                    End If
                Else
                    SetCompanyLogo()
                End If

                If _despatch.Order.Marketer.UseCustomOrderNumber AndAlso Not String.IsNullOrEmpty(_despatch.Order.CustomOrderNumber) Then
                    lblInvoiceNumber.Text = _despatch.Order.CustomOrderNumber
                End If
            Else
                ' Without marketer handling, or when the order has no marketer, the registry
                ' company logo is used.
                SetCompanyLogo()
            End If

            xrCellConsignNo.Text = _despatch.ConsignmentNo
            ' CStr formats the pallet count with the current culture, and both dates use the
            ' current culture's short date pattern.
            xrCellPalletSpaces.Text = CStr(_despatch.PalletSpaces)
            xrCellSendDate.Text = _despatch.DespatchDate.ToShortDateString()
            xrCellDeliveryDate.Text = _despatch.EstimatedArrivalDate.ToShortDateString()
            ' _marketer is Nothing here when no marketer was ever set, and it is passed on as it
            ' stands.
            ReportHelper.SetMarketerDetails(_sysArgs, Me, _marketer)

        Catch ex As Exception
            _sysArgs.LogError(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reached whenever neither the marketer's nor the source facility's details are used for
    ''' documents.
    ''' </summary>
    Private Sub SetCompanyLogo()
        With Registry.AppReg(_sysArgs)
            ' define the picture box
            ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
        End With
    End Sub

    ''' <summary>
    ''' Takes the destination address from one of three sources, in this order: the customer's
    ''' invoice address for Lanmeria documents, the first PrimaryDespatch row when primary despatch
    ''' is on, or the current row's columns. Each non-empty part is followed by a space, so street
    ''' number 12 and road High St give "12 High St " with a trailing space.
    ''' </summary>
    Private Sub SetDestinationAddressDetails()
        Dim line1 As String = String.Empty
        Dim line2 As String = String.Empty
        Dim line3 As String = String.Empty
        Dim builder As New StringBuilder()
        Try
            ' Lanmeria documents use the customer's first invoice address. If the customer does
            ' not open or has no invoice address, the data-column path below is used instead.
            If _useLanmeriaDocs Then
                Dim destinationCustomer As New Customer(_sysArgs)
                ' CustomerID comes from the current data row; a DBNull value makes CInt throw, and
                ' the catch logs the error.
                If destinationCustomer.OpenRecord(CInt(Me.GetCurrentColumnValue("CustomerID"))).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Successful Then
                    Dim addresses As List(Of EntityAddress) = destinationCustomer.Entity.EntityAddresss
                    Dim invoiceAddresses As IEnumerable(Of EntityAddress) = addresses.Where(Function(x) x.IsInvoiceAddress)
                    If invoiceAddresses.Count() > 0 Then
                        ' When several addresses are flagged as invoice addresses, only the first
                        ' is used.
                        With invoiceAddresses.First()
                            If Not String.IsNullOrEmpty(.StreetNumber) Then
                                builder.Append(String.Format("{0} ", .StreetNumber))
                            End If
                            If Not String.IsNullOrEmpty(.StreetRoad) Then
                                builder.Append(String.Format("{0} ", .StreetRoad))
                            End If
                            ' GetAddressLine both returns and clears the builder, so each line
                            ' starts from an empty builder.
                            line1 = GetAddressLine(builder)
                            If Not String.IsNullOrEmpty(.Suburb) Then
                                builder.Append(String.Format("{0} ", .Suburb))
                            End If
                            If Not String.IsNullOrEmpty(.CityTown) Then
                                builder.Append(String.Format("{0} ", .CityTown))
                            End If
                            If Not String.IsNullOrEmpty(.PostalCode) Then
                                builder.Append(String.Format("{0} ", .PostalCode))
                            End If
                            line2 = GetAddressLine(builder)
                            If Not String.IsNullOrEmpty(.Region) Then
                                builder.Append(String.Format("{0} ", .Region))
                            End If
                            If Not String.IsNullOrEmpty(.Country) Then
                                builder.Append(String.Format("{0} ", .Country))
                            End If
                            line3 = GetAddressLine(builder)
                        End With
                        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, line1)
                        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, line2)
                        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, line3)
                        ' Return skips both fallback paths and the label writes at the end of the
                        ' method.
                        Return
                    End If
                End If
            End If

            If _usePrimaryDespatch Then
                ' This path scans the whole data table instead of the current row, so the flagged
                ' despatch's address is shown wherever the report is positioned.
                Dim rows As EnumerableRowCollection(Of DataRow) = CType(Me.DataSource, DataTable).AsEnumerable()
                ' If no row is flagged PrimaryDespatch, CopyToDataTable throws, and the catch
                ' logs the error and leaves all three destination labels unset.
                Dim primaryRows As DataTable = rows.Where(Function(w) CBool(w("PrimaryDespatch"))).CopyToDataTable()
                ' Only the first flagged row is read. ElementAtOrDefault(0) always finds a row
                ' here, because CopyToDataTable has already thrown when none matched.
                If Not String.IsNullOrEmpty(Convert.ToString(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationStreetNo"))) Then
                    builder.Append(String.Format("{0} ", CStr(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationStreetNo"))))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationRoad"))) Then
                    builder.Append(String.Format("{0} ", CStr(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationRoad"))))
                End If
                line1 = GetAddressLine(builder)
                If Not String.IsNullOrEmpty(Convert.ToString(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationSuburb"))) Then
                    builder.Append(String.Format("{0} ", CStr(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationSuburb"))))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationCity"))) Then
                    builder.Append(String.Format("{0} ", primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationCity")))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationPostCode"))) Then
                    builder.Append(String.Format("{0} ", CStr(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationPostCode"))))
                End If
                line2 = GetAddressLine(builder)
                If Not String.IsNullOrEmpty(Convert.ToString(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationRegion"))) Then
                    builder.Append(String.Format("{0} ", primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationRegion")))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationCountry"))) Then
                    builder.Append(String.Format("{0} ", CStr(primaryRows.AsEnumerable().ElementAtOrDefault(0)("DestinationCountry"))))
                End If
                line3 = GetAddressLine(builder)
            Else
                ' Default path: reads the destination columns of the current data row.
                If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationStreetNo"))) Then
                    builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationStreetNo"))))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRoad"))) Then
                    builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationRoad"))))
                End If
                line1 = GetAddressLine(builder)
                If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationSuburb"))) Then
                    builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationSuburb"))))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationCity"))) Then
                    builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationCity"))))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationPostCode"))) Then
                    builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationPostCode"))))
                End If
                line2 = GetAddressLine(builder)
                If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationRegion"))) Then
                    builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationRegion"))))
                End If
                If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("DestinationCountry"))) Then
                    builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("DestinationCountry"))))
                End If
                line3 = GetAddressLine(builder)
            End If

            ' Reached by the primary-despatch and current-row paths, and by the Lanmeria path when
            ' the customer does not open or has no invoice address.
            ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, line1)
            ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, line2)
            ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, line3)
        Catch ex As Exception
            _sysArgs.LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the source address in the same three-line layout from the current row's Source
    ''' columns. Unlike the destination method, an exception here is caught and not logged, so the
    ''' source labels keep their designed text.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim line1 As String = String.Empty
        Dim line2 As String = String.Empty
        Dim line3 As String = String.Empty
        Dim builder As New StringBuilder()
        Try
            ' Convert.ToString turns a DBNull column into an empty string, which is skipped.
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceStreetNo"))) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceStreetNo"))))
            End If
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRoad"))) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceRoad"))))
            End If
            line1 = GetAddressLine(builder)
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceSuburb"))) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceSuburb"))))
            End If
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceCity"))) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceCity"))))
            End If
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourcePostCode"))) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourcePostCode"))))
            End If
            line2 = GetAddressLine(builder)
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceRegion"))) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceRegion"))))
            End If
            If Not String.IsNullOrEmpty(Convert.ToString(Me.GetCurrentColumnValue("SourceCountry"))) Then
                builder.Append(String.Format("{0} ", CStr(Me.GetCurrentColumnValue("SourceCountry"))))
            End If
            line3 = GetAddressLine(builder)
            ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, line1)
            ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, line2)
            ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, line3)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the builder's text and clears the builder for the next line. An empty builder gives
    ''' an empty string, so an address with no suburb, city or post code has an empty second line.
    ''' </summary>
    Private Function GetAddressLine(ByVal builder As StringBuilder) As String
        Dim line As String = ""
        If builder.Length = 0 Then
            Return line
        Else
            line = builder.ToString()
            builder.Clear()
            Return line
        End If
    End Function

    ''' <summary>
    ''' Levies and transport cost are worked out first because CalculateGst takes both as inputs.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
        ' Stays 0 unless PridaRo documents are in use.
        Dim levies As Decimal = 0D
        ' Levies are calculated only for PridaRo documents; otherwise 0 goes into the GST
        ' calculation.
        If _usePridaRoDocuments Then
            levies = Me.CalculateLevies()
        End If

        Dim transportCost As Decimal = 0D
        Try
            ' Transport cost comes from the first data row. An empty table, a missing column or a
            ' DBNull value makes this throw, and the empty catch leaves the cost at 0.
            transportCost = CDec(CType(Me.DataSource, DataTable).Rows(0)("TransportCost"))
        Catch ex As Exception

        End Try
        ' The transport row is shown only for TelviTix documents with a positive cost; otherwise
        ' it is removed from the totals table.
        If _useTelviTixDocs AndAlso transportCost > 0 Then

            ' Uses a dollar sign and Decimal's default current-culture format, which keeps the
            ' stored scale; 45.50 prints as $45.50.
            xrtcTransportCostValue.Text = String.Format("${0}", transportCost.ToString)
        Else
            ' Removing the row from the totals table drops the transport line from the printed
            ' totals.
            xrtTotals.Rows.Remove(xrtrTransportCosts)
        End If

        ' NoGst hides all three GST labels and skips the calculation; any other mode passes levies
        ' and transport cost to CalculateGst.
        If _gstMode = GSTModeHelper.GSTMode.NoGst Then
            lblGSTAmount.Visible = False
            lblTotalGSTAmount.Visible = False
            lblGst.Visible = False
        Else
            Me.CalculateGst(levies, transportCost)
        End If

    End Sub

End Class
