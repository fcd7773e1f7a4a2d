' Fills in a consignment transport note report: it picks the company logo, builds four-line source
' and destination addresses from the current data row, shows the transport cost and GST, and binds
' subreports in the report footer. The logo comes from the order's marketer, then the source
' facility, then the registry company logo. Both address methods pass one StringBuilder through
' GetAddressLine, which empties it after each line, so every line starts fresh. Despatch lookups
' use despatchId and _sysArgs, and both must hold values before these methods run.
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.ApplicationLogic
Imports System.Text

Partial Public Class ConsignmentTransportNoteCalsaVel
    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Passed to every Despatch, Registry and GSTRate call in this class part, but nothing here
    ''' assigns it.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Private Sub SetOrganisationDetails()
        ' If the despatch fails to open, marketer stays Nothing, so the logo comes from the source
        ' facility or the registry instead.
        Dim despatch As Despatch = New Despatch(_sysArgs)
        Dim despatchResult As IMethodResult = despatch.OpenRecord(despatchId)
        Dim marketer As Marketer = Nothing
        If despatchResult.Result = IMethodResult.MethodResultStatus.Successful Then
            ' A MarketerId of zero or less means the order has no marketer, so marketer stays
            ' Nothing.
            If despatch.Order.MarketerId > 0 Then
                marketer = despatch.Order.Marketer
            End If
        End If
        '------------------------------------------------------
        '
        '   Initialise logo and address to company from Registry.
        '
        '------------------------------------------------------

        If Registry.AppReg(_sysArgs).UseMarketer AndAlso marketer IsNot Nothing AndAlso marketer.UseDetailsForDespatchDocuments Then
            ' Reached only when the registry enables marketers and this marketer opts in for
            ' despatch documents. A marketer without a logo clears the picture box; it does not
            ' fall back to the registry logo.
            If despatch.Order.Marketer.Logo IsNot Nothing Then
                Dim data As Image = ReportHelper.ByteArrayToImage(despatch.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, data)
            Else
                With Registry.AppReg(_sysArgs)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
                End With
            End If
        ElseIf despatch.SourceFacility.UseDetailsForDocs Then
            ' Used only when the marketer branch did not apply. Here too, a missing facility logo
            ' leaves the picture box empty.
            If despatch.SourceFacility.Logo IsNot Nothing Then
                Dim data As Image = ReportHelper.ByteArrayToImage(despatch.SourceFacility.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, data)
            Else
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
            End If
        Else
            ' Fallback when neither the marketer nor the facility supplies document details.
            With Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
            End With
        End If

        ' Marketer may be Nothing here, either because the despatch did not open or because its
        ' order has no marketer.
        ReportHelper.SetMarketerDetails(_sysArgs, Me, marketer)
    End Sub

    ''' <summary>
    ''' Each non-empty part is added with a trailing space. For example, street number "12" and road
    ''' "High St" give "12 High St " as line one. Suburb and post code share line two.
    ''' Convert.ToString turns DBNull into an empty string, so missing columns are skipped and a
    ''' line with no parts comes out empty.
    ''' </summary>
    Private Sub SetDestinationAddressDetails()
        Dim lineOne As String = String.Empty
        Dim lineTwo As String = String.Empty
        Dim lineThree As String = String.Empty
        Dim lineFour As String = String.Empty
        Dim sb As StringBuilder = New StringBuilder
        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("DestinationStreetNo"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationStreetNo"))))
        End If

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("DestinationRoad"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRoad"))))
        End If
        ' GetAddressLine also clears sb, so suburb and post code do not repeat the street parts.
        lineOne = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("DestinationSuburb"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationSuburb"))))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("DestinationPostCode"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationPostCode"))))
        End If
        lineTwo = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("DestinationTown"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationTown"))))
        End If
        lineThree = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("DestinationCountry"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationCountry"))))
        End If
        lineFour = GetAddressLine(sb)

        ReportHelper.SetLabelText(Me, lblDestinationAddress1.Name, lineOne)
        ReportHelper.SetLabelText(Me, lblDestinationAddress2.Name, lineTwo)
        ReportHelper.SetLabelText(Me, lblDestinationAddress3.Name, lineThree)
        ReportHelper.SetLabelText(Me, lblDestinationAddress4.Name, lineFour)

    End Sub

    ''' <summary>
    ''' Follows the same four-line layout as the destination address but reads the Source columns.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim lineOne As String = String.Empty
        Dim lineTwo As String = String.Empty
        Dim lineThree As String = String.Empty
        Dim lineFour As String = String.Empty
        Dim sb As StringBuilder = New StringBuilder
        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("SourceStreetNo"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceStreetNo"))))
        End If

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("SourceRoad"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceRoad"))))
        End If
        lineOne = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("SourceSuburb"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceSuburb"))))
        End If
        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("SourcePostCode"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourcePostCode"))))
        End If
        lineTwo = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("SourceTown"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceTown"))))
        End If
        lineThree = GetAddressLine(sb)

        If Not String.IsNullOrEmpty(Convert.ToString(GetCurrentColumnValue("SourceCountry"))) Then
            sb.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceCountry"))))
        End If
        lineFour = GetAddressLine(sb)

        ReportHelper.SetLabelText(Me, lblSourceAddress1.Name, lineOne)
        ReportHelper.SetLabelText(Me, lblSourceAddress2.Name, lineTwo)
        ReportHelper.SetLabelText(Me, lblSourceAddress3.Name, lineThree)
        ReportHelper.SetLabelText(Me, lblSourceAddress4.Name, lineFour)

    End Sub

    ''' <summary>
    ''' Returns the builder's text and then clears it, and each address method relies on that
    ''' clearing between lines. An empty builder returns "" and is left as it is.
    ''' </summary>
    Private Function GetAddressLine(builder As StringBuilder) As String
        Dim line As String = ""
        If builder.Length = 0 Then
            Return line
        End If

        line = builder.ToString()
        builder.Clear()
        Return line
    End Function

    ''' <summary>
    ''' The GST rate is looked up for the despatch date. The labels are set only when both the cost
    ''' and the rate are positive; otherwise they keep their existing text.
    ''' </summary>
    Private Sub SetFreightCharges()
        Dim transportCost As Decimal = CDec(GetCurrentColumnValue("TransportCost"))
        Dim gstCharge As Decimal
        Dim gstRateValue As Decimal = GSTRate.GetGSTRate(CDate(GetCurrentColumnValue("DespatchDate")), _sysArgs)
        If transportCost > 0 And gstRateValue > 0 Then
            ReportHelper.SetLabelText(Me, lbl4.Name, transportCost.ToString)
            ' The rate is a percentage and Math.Round on a Decimal rounds half to even. For
            ' example, a cost of 10.50 at a rate of 15 gives 1.575, which becomes 1.58.
            gstCharge = Math.Round(transportCost * (gstRateValue / 100), 2)
            ReportHelper.SetLabelText(Me, lbl5.Name, gstCharge.ToString)
        End If
    End Sub

    ''' <summary>
    ''' The pack-type and pallet-type subreports both read the report's own DataSource, which must
    ''' be a DataTable for the casts to succeed.
    ''' </summary>
    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportFooter.BeforePrint
        Dim packReport As DeliveryDocketPackTypeSubreport = New DeliveryDocketPackTypeSubreport()
        packReport.DataSource = CType(DataSource, DataTable)
        subPackType.ReportSource = packReport
        Dim subReport As DeliveryDocketPalletTypeSubReport = New DeliveryDocketPalletTypeSubReport()
        subReport.DataSource = CType(DataSource, DataTable)
        subPalletType.ReportSource = subReport

        ' When the flag is set, the pallet and handling-unit data for despatchId are loaded
        ' through separate Despatch instances. Each summary gets the same table as both its data
        ' source and the argument to ConsignmentNoteChange. When the flag is not set, both summary
        ' subreports are hidden instead.
        If showPackagingSummaryOnStandardConsignmentNote Then
            Dim palletSummary As DespatchPalletSummary = New DespatchPalletSummary()
            Dim despatch As Despatch = New Despatch(_sysArgs)
            Dim dts As DataTable = despatch.GetDespatchPalletDatasource(despatchId)
            palletSummary.DataSource = dts
            palletSummary.ConsignmentNoteChange(dts)
            srPalletSummary.ReportSource = palletSummary

            Dim entity As DespatchHandlingUnitSummary = New DespatchHandlingUnitSummary()
            Dim despatchPack As Despatch = New Despatch(_sysArgs)
            Dim packDts As DataTable = despatchPack.GetDespatchHandlingUnitDatasource(despatchId)
            entity.DataSource = packDts
            entity.ConsignmentNoteChange(packDts)
            srHandlingUnitSummary.ReportSource = entity
        Else
            srPalletSummary.Visible = False
            srHandlingUnitSummary.Visible = False
        End If

    End Sub
End Class
