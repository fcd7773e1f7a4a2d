' Builds a delivery docket report for one despatch. The constructor stores the despatch ID and
' format, reads registry settings into mode flags, then loads the docket's data table as the
' report source. As each band prints, its BeforePrint handler uses those flags and the despatch ID
' to do one of several jobs: fill the header from the first data row and the marketer record, set
' crate, carton and pallet counts, attach pallet and handling-unit subreports, or hide bands. The
' flags are set once in the constructor and only read afterwards, except VendorNumber, which the
' header may fill from the data.
Imports DorleZa.BusinessObjects
Imports Torvovia.Reporting
Imports Torvovia.Interfaces

Public Class PdlDeliveryDocket
#Region " Declarations "
    ''' <summary>
    ''' The values match ReportType, with PDL as 0 and FoodStuffs as 1. Any other ReportType matches
    ''' no case below, so the format-specific labels and bindings keep their designed values.
    ''' </summary>
    Enum DeliveryDocketFormatIndex
        PDL
        FoodStuffs
    End Enum

#End Region
    Private mSysArgs As ISystemArguments
    Private ReportType As Integer
    Private DespatchID As Integer
    Private ObneTiaMode As Boolean = False
    Private SytetraMode As Boolean = False
    Private TelviTixMode As Boolean = False
    Private VendorNumber As String
    Private _ShowPackagingSummaryOnDeliveryDocket As Boolean
    Private _hideCrateTable As Boolean

#Region " Constructor & Init "
    Public Sub New(ByVal sysargs As ISystemArguments, ByVal nDespatchID As Integer, ByVal nReportType As Integer)
        MyBase.New()
        InitializeComponent()

        mSysArgs = sysargs
        DespatchID = nDespatchID
        ReportType = nReportType

        With BusinessObjects.Registry.AppReg(mSysArgs, Nothing)
            ObneTiaMode = .UseObneTiaConsignmentNote
            _hideCrateTable = .IncludePackagingSummary
            ' The packaging summary shows when its own setting is on or when
            ' IncludePackagingSummary is on. For example, settings False and True give True, so
            ' hiding the crate table always comes with the packaging summary shown.
            _ShowPackagingSummaryOnDeliveryDocket = .ShowPackagingSummaryOnDeliveryDocket Or _hideCrateTable
            TelviTixMode = .UseTelviTixDocs
            SytetraMode = .UseSytetraDocuments
            VendorNumber = .VendorNumber
        End With


        ' This runs last because the data query needs DespatchID to be set.
        InitReport()

    End Sub

    Private Sub InitReport()
        Try
            Dim D As New Despatch(mSysArgs)
            ' On failure the error is shown and raised again, so no docket is built (or emailed)
            ' without its data.
            Me.DataSource = D.GetReportSourceForDeliveryDocket(DespatchID)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Throw
        End Try
    End Sub

#End Region
#Region " Events "

    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint
        SetOrganisationDetails()
        ' Header fields come only from the first row, so the source table needs at least one row.
        Dim d = CType(DataSource, System.Data.DataTable)

        Me.lblDeliverTo.Text = CStr(If(CBool(d(0)("ShowCareOfOnConsignmentNote")), d(0)("CustomerDescription") + " " + d(0)("CareOf"), d(0)("CustomerDescription")))

        ' Hack: If the Vendor number is not in the despatch table there is bad data!
        If String.IsNullOrWhiteSpace(VendorNumber) Then
            ' The field itself is overwritten, so later prints of this report keep the row's
            ' value.
            VendorNumber = CStr(d(0)("VendorNumber"))
        End If

        Select Case ReportType
            Case DeliveryDocketFormatIndex.PDL 'Black Pallets Report
                Me.lblVendorNumber.Text = VendorNumber
                Me.lblVendorNumberLabel.Visible = True
                Me.lblVendorNumber.Visible = True
                tblCratesHeader.Text = "Black Crates"
                tblPalletsHeader.Text = "CHEP Red Pallets"
            Case DeliveryDocketFormatIndex.FoodStuffs
                ' Unlike PDL, this format always shows the row's vendor number rather than the
                ' registry setting.
                lblVendorNumber.Text = CStr(d(0)("VendorNumber"))
                Me.lblVendorNumberLabel.Visible = True
                Me.lblVendorNumber.Visible = True
                tblCratesHeader.Text = "Yellow Crates"
                tblPalletsHeader.Text = If(SytetraMode, "FCC Pallets", "Weck Yellow Pallets")
        End Select


    End Sub

    Private Sub SetOrganisationDetails()
        Dim despatch = New Despatch(mSysArgs)
        Dim marketer As Marketer = Nothing
        ' Marketer stays Nothing unless the despatch opens with a result and its order has a
        ' positive MarketerId. In that case the helper is passed Nothing.
        If (despatch.OpenRecord(DespatchID).Result = IMethodResult.MethodResultStatus.SuccessWithResult AndAlso despatch.Order.MarketerId > 0) Then
            marketer = despatch.Order.Marketer
        End If
        ReportHelper.SetMarketerDetails(mSysArgs, Me, marketer)
    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint
    End Sub

    Private Sub GroupFooter2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter2.BeforePrint

        ' The pallet subreport gets its own data source for this despatch and is attached only in
        ' ObneTiaMode or when the crate table is hidden.
        If ObneTiaMode Or _hideCrateTable Then

            Dim palletReport As New DespatchPalletSummary
            Dim ds = New Despatch(mSysArgs).GetDespatchPalletDatasource(DespatchID)

            palletReport.DataSource = ds
            palletReport.ObneTiaPDLChange(ds)
            srPalletSummary.ReportSource = palletReport

        End If

        If _ShowPackagingSummaryOnDeliveryDocket Then
            Dim handlingReport As New DespatchHandlingUnitSummary
            Dim ds = New Despatch(mSysArgs).GetDespatchHandlingUnitDatasource(DespatchID)

            handlingReport.DataSource = ds
            handlingReport.ObneTiaPDLChange()
            srHandlingUnitSummary.ReportSource = handlingReport
        Else
            'Move the pallet summary where the packaging report would go.
            srPalletSummary.LocationF = srHandlingUnitSummary.LocationF
            srHandlingUnitSummary.Visible = False
        End If

        ' The footer hides only when neither summary is needed. For example, ObneTiaMode False,
        ' the show setting False and IncludePackagingSummary False hide it.
        ' IncludePackagingSummary True keeps it, because it forces the show flag on.
        If Not ObneTiaMode AndAlso Not _ShowPackagingSummaryOnDeliveryDocket Then
            Me.GroupFooter2.Visible = False
        End If

    End Sub

    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

        If Not ObneTiaMode Then

            Dim D As New Despatch(mSysArgs)
            ' The True/False argument picks whether the count fills the crates cell or the cartons
            ' cell.
            tblCrates.Text = CStr(D.GetCratesQtyForDespatch(DespatchID, True))
            tblCartons.Text = CStr(D.GetCratesQtyForDespatch(DespatchID, False))
            tblPallets.Text = CStr(New BusinessObjects.DespatchPalletSummary(mSysArgs).GetPalletQtyForDespatch(DespatchID))

            'Row Groups do not support invisible rows:
            If _hideCrateTable Then
                XrTable3.Visible = False
                XrTable4.Visible = False
            Else
                XrTable3.Visible = True
                XrTable4.Visible = True
            End If

        Else

            ' In ObneTiaMode the counts are not shown here; the pallet subreport in GroupFooter2
            ' is used instead.
            Me.GroupFooter1.Visible = False

        End If

    End Sub

    Private Sub LblItemNumber_BeforePrint(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblItemNumber.BeforePrint

        If TelviTixMode Then
            ' This handler runs for each printed row, so the bindings are cleared first; without
            ' that, each row would add another binding to the label.
            LblItemNumber.DataBindings.Clear()
            Select Case ReportType
                Case DeliveryDocketFormatIndex.PDL 'Black Pallets Report
                    LblItemNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.CustomLabelText")})
                    ' Text is also set directly from the current row's value of the same column.
                    LblItemNumber.Text = CStr(GetCurrentColumnValue("CustomLabelText"))
                Case DeliveryDocketFormatIndex.FoodStuffs
                    LblItemNumber.DataBindings.AddRange(New DevExpress.XtraReports.UI.XRBinding() {New DevExpress.XtraReports.UI.XRBinding("Text", Nothing, "vw_DeliveryDocketPdl.ExternalProductCode")})
                    LblItemNumber.Text = CStr(GetCurrentColumnValue("ExternalProductCode"))
            End Select

        End If

    End Sub


#End Region

End Class
