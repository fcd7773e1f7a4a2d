' Prints a despatch as either a sales invoice or a packing slip, depending on the flag passed to
' the constructor. The constructor loads the matching datasource from Despatch and hides pricing
' and GST controls for packing slips, or for invoices whose despatch has no GST. At print time,
' the header event builds the customer address from the first data row. The detail event totals
' packs, units and amounts and applies the GST rate for the order date. The group footer fills the
' pallet and handling-unit subreports for the same despatch ID and mode, and the page footer shows
' the organisation footer from registry settings.
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports DorleZa.RegistryWrappers
Imports DorleZa.BusinessObjects.SharedRoutines
Imports DorleZa.Interfaces


Partial Public Class DespatchInvoiceNote

    Inherits DevExpress.XtraReports.UI.XtraReport

    ''' <summary>
    ''' Used for every data load, for error display, for the GST rate lookup and for registry
    ''' access.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Kept so the footer subreports can reload data for the same despatch after construction.
    ''' </summary>
    Private mDespatchID As Integer
    ''' <summary>
    ''' Set once in the constructor and read again in GroupFooter1_BeforePrint to choose
    ''' packing-slip or invoice subreport data.
    ''' </summary>
    Private PackingSlip As Boolean


#Region " Properties "
    ''' <summary>
    ''' Converts DataSource to a DataTable and returns Nothing if that conversion fails, so callers
    ''' must test for Nothing before reading rows.
    ''' </summary>
    Public ReadOnly Property DespatchDS() As DataTable
        Get
            Try
                Return DataSource
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Property Address As String
        Get
            Return lblAddress.Text
        End Get
        Set(ByVal value As String)
            lblAddress.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Each total property stores its value only as label text, and the getter converts that text
    ''' back to the property type.
    ''' </summary>
    Public Property TotalPacks As Integer
        Get
            Return lblTotalPacks.Text
        End Get
        Set(ByVal value As Integer)
            lblTotalPacks.Text = value
        End Set
    End Property

    Public Property TotalUnits As Double
        Get
            Return lblTotalUnits.Text
        End Get
        Set(ByVal value As Double)
            ' The "#.00" format has no required integer digit, so 12 shows as "12.00" and 0.5
            ' shows as ".50".
            lblTotalUnits.Text = String.Format("{0:#.00}", value)
        End Set
    End Property

    Public Property SubTotal As Decimal
        Get
            Return lblSubTotal.Text
        End Get
        Set(ByVal value As Decimal)
            ' Gives a dollar sign and two decimals with no thousands separator, so 1234.5 shows as
            ' "$1234.50".
            lblSubTotal.Text = String.Format("{0:$0.00}", value)
        End Set
    End Property

    Public Property GSTRateLabel As String
        Get
            Return lblGSTRate.Text
        End Get
        Set(ByVal value As String)
            lblGSTRate.Text = value
        End Set
    End Property

    Public Property GST As Decimal
        Get
            Return lblGST.Text
        End Get
        Set(ByVal value As Decimal)
            lblGST.Text = String.Format("{0:$0.00}", value)
        End Set
    End Property

    Public Property Total As Decimal
        Get
            Return lblTotal.Text
        End Get
        Set(ByVal value As Decimal)
            lblTotal.Text = String.Format("{0:$0.00}", value)
        End Set
    End Property

#End Region


    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal nDespatchID As Integer, Optional ByVal bPackingSlip As Boolean = False)

        'This call is required by the designer.
        InitializeComponent()

        mSysArgs = sysargs
        mDespatchID = nDespatchID
        PackingSlip = bPackingSlip


        ' If loading fails, the error is shown and DataSource is left unassigned, so the
        ' BeforePrint handlers skip their totals and address.
        Try
            If bPackingSlip = False Then
                DataSource = New Despatch(mSysArgs).GetDespatchReportDatasourceForInvoiceObject(mDespatchID)
            Else
                DataSource = New Despatch(mSysArgs).GetDespatchReportDatasource(mDespatchID)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

        ' A packing slip shows quantities only, so price columns, subtotal, GST and grand total
        ' are hidden and the headings are relabelled.
        If bPackingSlip = True Then
            Me.txtGrabdTotal.Visible = False
            Me.lblTotal.Visible = False
            Me.lblGST.Visible = False
            Me.lblGSTRate.Visible = False
            Me.txtSubTotal.Visible = False
            Me.lblSubTotal.Visible = False
            Me.txtUnitPrice.Visible = False
            Me.txtUnitPriceHeader.Visible = False
            Me.txtTotalHeader.Visible = False
            Me.txtTotal.Visible = False
            Me.txtReportType.Text = "Packing Slip"
            Me.txtNumberType.Text = "Despatch No:"
            Me.lineTotal.Visible = False
        Else
            ' A separate record is opened to read GstApplicable and DespatchRef; if opening fails,
            ' every total stays visible and the report name is unchanged.
            Dim oStaff As New Despatch(mSysArgs)

            If oStaff.OpenRecord(mDespatchID).Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                If oStaff.GstApplicable = False Then
                    ' Without GST the subtotal is the final amount, so it is captioned "Total" and
                    ' the GST and grand total rows are hidden.
                    Me.txtSubTotal.Text = "Total"
                    Me.lblGST.Visible = False
                    Me.lblGSTRate.Visible = False
                    Me.txtGrabdTotal.Visible = False
                    Me.lblTotal.Visible = False
                    Me.lineTotal.Visible = False
                End If
                ' The name combines the despatch reference with today's date as day, month and
                ' year digits without separators.
                Me.Name = String.Format("Sales_Invoice_{0}_{1:ddMMyyyy}", oStaff.DespatchRef, Now)
            End If
        End If


    End Sub


#Region "Events"


    Private Sub ReportHeader_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint

        If (DespatchDS Is Nothing = False AndAlso DespatchDS.Rows.Count > 0) Then
            Dim drCurrent As System.Data.DataRow

            ' Only the first row's customer fields are used for the address.
            drCurrent = DespatchDS.Rows(0)

            Dim careof As String = Convert.ToString(drCurrent("CareOf"))
            ' CareOf gets its own line only when it is non-empty, so a blank value adds no empty
            ' line to the address.
            If careof <> "" Then careof &= vbCrLf

            ' Lines are customer description, street number and road, suburb, city and postcode
            ' separated by five spaces, then country.
            Dim sFormat As String = "{0}" & vbCrLf & careof &
                                    "{1} {2}" & vbCrLf &
                                    "{3}" & vbCrLf &
                                    "{4}     {5}" & vbCrLf &
                                    "{6}"

            Address = String.Format(sFormat, drCurrent("CustomerDescription"),
                                       drCurrent("StreetNumber"), drCurrent("StreetRoad"),
                                       drCurrent("Suburb"),
                                       drCurrent("CityTown"), drCurrent("PostalCode"),
                                       drCurrent("Country"), drCurrent("CareOf"))

        End If

    End Sub


    ''' <summary>
    ''' The first block totals the whole table rather than the current row and runs again for every
    ''' detail band printed; the second block adjusts only the current row.
    ''' </summary>
    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint

        If (DespatchDS Is Nothing = False AndAlso DespatchDS.Rows.Count > 0) Then
            ' Sum returns DBNull when no PackCount value is present, in which case the previous
            ' pack total text is kept.
            If Not IsDBNull(DespatchDS.Compute("Sum(PackCount)", "")) Then

                TotalPacks = DespatchDS.Compute("Sum(PackCount)", "")
            End If

            Dim sumUnits As Double = 0
            Dim totalCost As Double = 0

            For Each drCurrent As DataRow In DespatchDS.Rows
                Dim lineTotalUnits As Double = 0

                ' Units per row are PackCount times UnitsPerPack, so 4 packs of 2.5 give 10 units;
                ' a row missing either value adds 0.
                If drCurrent("PackCount") IsNot Nothing And Not IsDBNull(drCurrent("PackCount")) And drCurrent("UnitsPerPack") IsNot Nothing And Not IsDBNull(drCurrent("UnitsPerPack")) Then
                    lineTotalUnits = CInt(drCurrent("PackCount")) * CDbl(drCurrent("UnitsPerPack"))

                End If

                ' A row's Amount counts toward the cost only when that row has a PricePerUnit.
                If drCurrent("PricePerUnit") IsNot Nothing And Not IsDBNull(drCurrent("PricePerUnit")) Then
                    totalCost += NzDec(drCurrent, "Amount")
                End If

                sumUnits += lineTotalUnits

            Next

            ' The current time is used for the rate lookup when the first row has no OrderDate.
            Dim asAt As Date = Now

            'Get the GST percentage for the documents date
            If DespatchDS.Rows(0)("OrderDate") IsNot Nothing And Not IsDBNull(DespatchDS.Rows(0)("OrderDate")) Then
                asAt = DespatchDS.Rows(0)("OrderDate")
            End If

            ' The looked-up rate is a percentage, so 15 becomes 0.15 and the label reads "GST at
            ' 15.0%".
            Dim rate As Decimal = GSTRate.GetGSTRate(asAt, mSysArgs) / 100

            GSTRateLabel = String.Format("GST at {0:#.0}%", rate * 100)

            TotalUnits = sumUnits
            SubTotal = totalCost
            ' For example, a cost of 200 at 0.15 gives GST of 30 and a total of 230.
            GST = totalCost * rate
            Total = totalCost + GST

        End If


        ' Writing through the DataRowView changes the underlying DataTable row being printed.
        Dim drView As DataRowView = TryCast(GetCurrentRow(), DataRowView)
        If drView IsNot Nothing Then
            If Not IsDBNull(drView.Item("PricePerUnit")) AndAlso Not IsDBNull(drView.Item("PackCount")) Then
                drView.Item("Amount") = CDec(drView.Item("PricePerUnit")) * CDec(drView.Item("PackCount"))
                drView.Item("Amount") = Format(CDec(drView.Item("Amount")), "0.00")
                ' This guard avoids dividing by zero when PricePerUnit is re-derived from the
                ' rounded Amount.
                If CDec(drView.Item("PackCount")) <> 0 Then
                    drView.Item("PricePerUnit") = CDec(drView.Item("Amount")) / CDec(drView.Item("PackCount"))
                    drView.Item("PricePerUnit") = Format(CDec(drView.Item("PricePerUnit")), "0.00")
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' New subreport instances are built and bound each time this footer prints, using the same
    ''' packing-slip flag as the main datasource.
    ''' </summary>
    Private Sub GroupFooter1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter1.BeforePrint

        'Pallet Summary
        Dim rptPallet As New DespatchPalletSummary

        If (PackingSlip) Then
            rptPallet.DataSource = New Despatch(mSysArgs).GetDespatchPalletDatasource(mDespatchID)
        Else
            rptPallet.DataSource = New Despatch(mSysArgs).GetDespatchPalletDatasourceForInvoice(mDespatchID)
        End If

        srPalletSummary.ReportSource = rptPallet

        'Handling Unit Summary
        Dim rptHandling As New DespatchHandlingUnitSummary

        If (PackingSlip) Then
            rptHandling.DataSource = New Despatch(mSysArgs).GetDespatchHandlingUnitDatasource(mDespatchID)
        Else
            rptHandling.DataSource = New Despatch(mSysArgs).GetDespatchHandlingUnitDatasourceForInvoice(mDespatchID)
        End If

        srHandlingUnitSummary.ReportSource = rptHandling


    End Sub


    Private Sub PageFooter_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PageFooter.BeforePrint

        Dim oReg As AppRegistryWraper = DorleZa.BusinessObjects.Registry.AppReg(mSysArgs)

        ' Unless the registry enables UseWelrevanDocuments, the footer is set to empty so no
        ' designer text is printed.
        If (oReg.UseWelrevanDocuments = True) Then

            lblReportFooter.Text = oReg.OrganisationReportFooter

        Else

            lblReportFooter.Text = ""

        End If

        oReg = Nothing
    End Sub

#End Region


End Class
