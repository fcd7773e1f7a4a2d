' Fills the header of a delivery docket report for one despatch by choosing a logo, passing
' marketer details to a shared helper, and building the source and destination address labels from
' the current data row. When the report header is about to print, the handler runs the
' organisation step first, then both address steps, then trims table rows according to registry
' flags. Address text is built by appending non-empty column values to a StringBuilder and
' flushing it into a line through GetAddressLine, which clears the builder so the same builder
' carries on to the next line. The despatch id comes from the constructor and is read only when
' the despatch record is loaded.
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing
Imports Torvovia.Interfaces
Imports System.Text

Partial Public Class DeliveryDocket
    Inherits DevExpress.XtraReports.UI.XtraReport

    Friend WithEvents pbCompanyLogo As DevExpress.XtraReports.UI.XRPictureBox
    ''' <summary>
    ''' XrTable2 holds the rows containing lblChep, XrTableCell35 and XrTableCell19, which are
    ''' deleted under some document settings, and XrTableCell21, whose caption can be replaced.
    ''' </summary>
    Friend WithEvents XrTable2 As DevExpress.XtraReports.UI.XRTable
    Friend WithEvents lblChep As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell21 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblDestinationAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress1 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress2 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblSourceAddress3 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell19 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell35 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableRow32 As DevExpress.XtraReports.UI.XRTableRow
    Friend WithEvents XrTableCell56 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell57 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell63 As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents XrTableCell58 As DevExpress.XtraReports.UI.XRTableCell

    Private _sysArgs As ISystemArguments

    ''' <summary>
    ''' Set only by the two-argument constructor; with the one-argument constructor it keeps the
    ''' Integer default of 0 when the despatch record is opened.
    ''' </summary>
    Private Property despatchId As Integer

    Public Sub New(sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Public Sub New(sysArgs As ISystemArguments, despatchId As Integer)
        InitializeComponent()
        Me.despatchId = despatchId
        _sysArgs = sysArgs
    End Sub


    ''' <summary>
    ''' The logo and address labels are filled before the document-specific row deletions; each
    ''' registry flag is checked on its own, so both adjustments run when both flags are set.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()
        SetDestinationAddressDetails()
        SetSourceAddressDetails()
        If Registry.AppReg(_sysArgs).UseGarnevikAustraliaDocuments Then
            SetGarnevikAusDoc()
        End If
        If Registry.AppReg(_sysArgs).UseEvrenexDocuments Then
            SetEvrenexDoc()
        End If
    End Sub

    Private Sub SetEvrenexDoc()
        XrTable2.DeleteRow(lblChep.Row)
    End Sub

    ''' <summary>
    ''' Removes three rows from XrTable2 by finding each through one of its cells, then relabels
    ''' XrTableCell21.
    ''' </summary>
    Private Sub SetGarnevikAusDoc()
        XrTable2.DeleteRow(lblChep.Row)
        XrTable2.DeleteRow(XrTableCell35.Row)
        XrTable2.DeleteRow(XrTableCell19.Row)
        XrTableCell21.Text = "Despatch Date:"
    End Sub

    ''' <summary>
    ''' Logo precedence is the order's marketer logo when marketers are in use and that marketer
    ''' opts in, otherwise the source facility's logo when the facility opts in, otherwise the
    ''' registry company logo. In the first two branches a missing logo clears the picture box
    ''' rather than falling back to the next choice.
    ''' </summary>
    Private Sub SetOrganisationDetails()
        Dim despatch As New Despatch(_sysArgs)
        ' Stays Nothing unless the despatch opens with a Pass result and its order has a marketer
        ' id above zero; SetMarketerDetails receives this value either way.
        Dim marketer As Marketer = Nothing
        Dim result As IMethodResult = despatch.OpenRecord(despatchId)
        If result.Result = IMethodResult.MethodResultStatus.Pass Then
            If despatch.Order.MarketerId > 0 Then
                marketer = despatch.Order.Marketer
            End If
        End If
        If Registry.AppReg(_sysArgs).UseMarketer AndAlso
            despatch.Order.MarketerId > 0 AndAlso
            despatch.Order.Marketer.UseDetailsForDespatchDocuments Then
            If despatch.Order.Marketer.Logo IsNot Nothing Then
                ' The marketer logo is stored as bytes and is converted to an Image before it goes
                ' into the picture box.
                Dim logo As System.Drawing.Image = ReportHelper.ByteArrayToImage(despatch.Order.Marketer.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, logo)
            Else
                With Registry.AppReg(_sysArgs)
                    ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
                End With
            End If
        ElseIf despatch.SourceFacility.UseDetailsForDocs Then
            If despatch.SourceFacility.Logo IsNot Nothing Then
                Dim logo As System.Drawing.Image = ReportHelper.ByteArrayToImage(despatch.SourceFacility.Logo)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, logo)
            Else
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, Nothing)
            End If
        Else
            With Registry.AppReg(_sysArgs)
                ReportHelper.SetPictureBoxImage(Me, pbCompanyLogo.Name, .CompanyLogo)
            End With
        End If
        ' Runs after the logo is chosen, whichever branch was taken.
        ReportHelper.SetMarketerDetails(_sysArgs, Me, marketer)
    End Sub

    Private Sub SetDestinationAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty

        Dim builder As New StringBuilder()

        'Add Street No
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationStreetNo"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationStreetNo"))))
        End If

        'Add Road
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationRoad"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationRoad"))))
        End If
        'Work out address line 1
        addressLine1 = GetAddressLine(builder)

        'Add Suburb
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationSuburb"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationSuburb"))))
        End If

        'Add Town
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationTown"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationTown"))))
        End If

        'Add PostCode
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("DestinationPostCode"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("DestinationPostCode"))))
        End If

        'Work out address line 2
        addressLine2 = GetAddressLine(builder)
        ' Country is read directly rather than through the builder, so it gets no trailing space.
        addressLine3 = CStr(GetCurrentColumnValue("DestinationCountry"))
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, Me.lblDestinationAddress3.Name, addressLine3)
    End Sub

    ''' <summary>
    ''' Uses the same line layout as the destination address, but reads the Source columns and
    ''' writes the source labels.
    ''' </summary>
    Private Sub SetSourceAddressDetails()
        Dim addressLine1 As String = String.Empty
        Dim addressLine2 As String = String.Empty
        Dim addressLine3 As String = String.Empty

        Dim builder As New StringBuilder()

        'Add Street No
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceStreetNo"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceStreetNo"))))
        End If

        'Add Road
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceRoad"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceRoad"))))
        End If
        'Work out address line 1
        addressLine1 = GetAddressLine(builder)

        'Add Suburb
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceSuburb"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceSuburb"))))
        End If

        'Add Town
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourceTown"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourceTown"))))
        End If

        'Add PostCode
        If Not String.IsNullOrEmpty(CStr(GetCurrentColumnValue("SourcePostCode"))) Then
            builder.Append(String.Format("{0} ", CStr(GetCurrentColumnValue("SourcePostCode"))))
        End If

        'Work out address line 2
        addressLine2 = GetAddressLine(builder)
        addressLine3 = CStr(GetCurrentColumnValue("SourceCountry"))
        ReportHelper.SetLabelText(Me, Me.lblSourceAddress1.Name, addressLine1)
        ReportHelper.SetLabelText(Me, Me.lblSourceAddress2.Name, addressLine2)
        ReportHelper.SetLabelText(Me, Me.lblSourceAddress3.Name, addressLine3)
    End Sub

    ''' <summary>
    ''' Returns the builder's text and then empties the builder so the caller can reuse it for the
    ''' next line; an empty builder yields an empty string and is left untouched.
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
End Class
