' Fills a bill-of-lading report built on a DataTable data source for one despatch, whose id and
' system arguments the constructor keeps for the print events. Before the header prints, the
' marketer's report address comes from the despatch's order. The destination comes from the first
' data row. Phone and consignee address come from the customer named in that row, falling back to
' the destination address. The group footer shows how many distinct pallet numbers the data rows
' hold.
Option Explicit On

Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports DevExpress.XtraCharts
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports DevExpress.XtraRichEdit.Utils
Imports System.Drawing
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Layout
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraRichEdit.API.Native

Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.Lists
Imports DorleZa.Interfaces

Imports Microsoft.Practices.EnterpriseLibrary.Data

Partial Public Class SELRETORBillOfLading
    Inherits DevExpress.XtraReports.UI.XtraReport

#Region " Auto generated code... "

    Friend WithEvents Detail As DevExpress.XtraReports.UI.DetailBand
    Friend WithEvents lblConsigneeAddress3 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblConsigneeAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblConsigneeAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblNotes As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblTotalPallets As DevExpress.XtraReports.UI.XRTableCell
    Friend WithEvents lblPhone As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDestAddress2 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDestAddress1 As DevExpress.XtraReports.UI.XRLabel
    Friend WithEvents lblDestAddress3 As DevExpress.XtraReports.UI.XRLabel
#End Region

    'Standard variables
    Private _sysArgs As ISystemArguments

    'Parameter values
    Private _dispatchId As Integer

    ''' <summary>
    ''' The arguments are kept so that the BeforePrint handlers can open records later, when the
    ''' report renders.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal dispatchId As Integer)
        InitializeComponent()
        _sysArgs = sysArgs
        _dispatchId = dispatchId
    End Sub

    ''' <summary>
    ''' Each marketer, destination, consignee and phone label is only written when its source is
    ''' found; otherwise it keeps its designer text.
    ''' </summary>
    Private Sub ReportHeader_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportHeader.BeforePrint

        Dim despatchRecord As New Despatch(_sysArgs)
        Dim marketerRecord As Marketer = Nothing
        Dim marketerAddress As New EntityAddress(_sysArgs)
        Dim marketerPhone As New EntityCommunication(_sysArgs)

        ' The cast assumes the report was bound to a DataTable before printing.
        Dim dtTable As DataTable = CType(Me.DataSource, DataTable)

        ' A marketer is read only when the despatch opens with an OK result and its order carries
        ' a positive marketer id.
        If despatchRecord.OpenRecord(_dispatchId).Result = IMethodResult.MethodResultStatus.OK Then

            If despatchRecord.Order.MarketerId > 0 Then
                marketerRecord = despatchRecord.Order.Marketer
            End If

        End If

        Dim addressLines As New Dictionary(Of String, String)

        If Not marketerRecord Is Nothing Then
            ' The report address is split on a carriage return plus line feed, or on a carriage
            ' return alone.
            Dim withAddress As List(Of String) = marketerRecord.ReportAddress.Split(New String() {vbCrLf, vbCr}, StringSplitOptions.None).ToList()

            ' At most three lines are used: a five-line address fills labels 1 to 3, while a
            ' two-line address runs count 0 to 1 and fills only labels 1 and 2.
            For count As Integer = 0 To Math.Min(withAddress.Count - 1, 2)
                addressLines.Add("lblMarketerAddress" & CStr(count + 1), withAddress(count))
            Next

            For Each addressLine As KeyValuePair(Of String, String) In addressLines

                Try
                    ' The labels are looked up by name at run time with a nested search, so each
                    ' key must match a control name in the report.
                    CType(Me.Report.FindControl(addressLine.Key, True), XRLabel).Text = addressLine.Value

                Catch ex As Exception

                End Try

            Next
        End If

        ' The header uses only the first row, so an empty table leaves the destination, phone and
        ' consignee labels unchanged.
        If dtTable.Rows.Count > 0 Then
            lblDestAddress1.Text = dtTable.Rows(0)("DestinationStreetNo") + " " + dtTable.Rows(0)("DestinationRoad")
            lblDestAddress2.Text = dtTable.Rows(0)("DestinationSuburb") + " " + dtTable.Rows(0)("DestinationTown") + " " + dtTable.Rows(0)("DestinationPostCode")
            lblDestAddress3.Text = CStr(dtTable.Rows(0)("DestinationCountry"))

            Dim customerFilterArguments As New Customer.FilterArguments

            ' The customer is found by an exact match on the description in the first row.
            customerFilterArguments.CustomerDescription("=") = CStr(dtTable.Rows(0)("CustomerDescription"))

            Dim customerRecord As New Customer(_sysArgs)

            If customerRecord.OpenRecordByFilterArguments(customerFilterArguments).Result = IMethodResult.MethodResultStatus.OK Then

                ' The first communication of phone type is used as the contact number.
                Dim customerPhone = customerRecord.Entity.EntityCommunications.AsEnumerable.Where(Function(w) w.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone)
                If customerPhone.Count > 0 Then
                    marketerPhone = customerRecord.Entity.EntityCommunications.AsEnumerable.Where(Function(w) w.EntityCommunicationTypeId = EntityCommunicationType.EntityCommunicationTypeIndex.Phone).First
                Else
                    marketerPhone = Nothing
                End If
                ' The first address flagged as an invoice address becomes the consignee address.
                Dim customerAddress = customerRecord.Entity.EntityAddresss.AsEnumerable.Where(Function(w) w.IsInvoiceAddress = True)
                If customerAddress.Count > 0 Then
                    marketerAddress = customerRecord.Entity.EntityAddresss.AsEnumerable.Where(Function(w) w.IsInvoiceAddress = True).First
                Else
                    marketerAddress = Nothing
                End If
            Else
                ' When no customer matches, both are cleared, so the phone label is blanked and
                ' the consignee falls back to the destination.
                marketerPhone = Nothing
                marketerAddress = Nothing
            End If

            customerRecord = Nothing

            If Not marketerPhone Is Nothing Then
                lblPhone.Text = marketerPhone.Detail
            Else
                lblPhone.Text = ""
            End If

            If Not marketerAddress Is Nothing Then
                lblConsigneeAddress1.Text = marketerAddress.StreetNumber + " " + marketerAddress.StreetRoad
                lblConsigneeAddress2.Text = marketerAddress.Suburb + " " + marketerAddress.CityTown + " " + marketerAddress.PostalCode
                lblConsigneeAddress3.Text = marketerAddress.Country
            Else
                ' With no invoice address, the consignee lines repeat the destination lines set
                ' above.
                lblConsigneeAddress1.Text = lblDestAddress1.Text
                lblConsigneeAddress2.Text = lblDestAddress2.Text
                lblConsigneeAddress3.Text = lblDestAddress3.Text
            End If

        End If

        'hide the notes field if it is blank
        If Convert.ToString(Me.GetCurrentColumnValue("BillofLadingComments")) = "" Then
            lblNotes.Visible = False
        End If
    End Sub

    Private Sub GroupFooter3_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupFooter3.BeforePrint
        Dim dt As DataTable = CType(Me.DataSource, DataTable)
        Dim totalPallets As Integer = 0

        If dt.Rows.Count > 0 Then
            ' Pallets are counted by distinct PalletNumber text; rows with pallet numbers 1, 1 and
            ' 2 give a total of 2.
            totalPallets = (From row In dt Select CStr(row("PalletNumber"))).Distinct().ToList.Count
        End If

        lblTotalPallets.Text = CStr(totalPallets)

    End Sub
End Class
