Imports Torvovia.Interfaces
Imports Torvovia.Core.RadExtensions
Imports DevExpress.XtraReports.UI
Imports System.Drawing.Printing

Public Class SalesSummaryCurrencySummaryReport
    Private _sysArgs As ISystemArguments
    Private _reportType As ReportType  ' just for display purposes

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal type As ReportType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _reportType = type
    End Sub

    Public Enum ReportType
        CustomerTotal = 1
        GrandTotal = 2
    End Enum

    Private Sub lblReportType_BeforePrint(sender As Object, e As PrintEventArgs) Handles lblReportType.BeforePrint
        With sender
            Dim ccEach = CStr(GetCurrentColumnValue("CurrencyCode"))

            ' The report type only changes this label's text.
            If _reportType = ReportType.CustomerTotal Then
                lblReportType.Text = String.Format("Customer Total ({0}):", ccEach)
            Else
                lblReportType.Text = String.Format("Grand Total ({0}):", ccEach)
            End If

            ' will only work for customer total
            Dim customerEach = CStr(GetCurrentColumnValue("CustomerCode"))

            ' DataSource must be a DataTable or DirectCast throws. With no rows, both cost labels
            ' are left unchanged.
            Dim dt As DataTable = DirectCast(DataSource, DataTable)
            If dt.Rows.Count = 0 Then ' deal with ZERO rows issue

            Else
                ' Customer Total
                ' 19-Aug-2016
                Dim dView As EnumerableRowCollection(Of DataRow) = From row In dt
                                                             Where NzStr(row, "CurrencyCode") = ccEach
                If dView.Count = 0 Then
                Else

                    ' CopyToDataTable throws on an empty sequence, which is why the Count = 0 case
                    ' is handled first.
                    Dim dtFiltered As DataTable = dView.CopyToDataTable() ' now we have the currency bit on its own

                    Dim transportCost As Decimal = 0   ' <<< need to group by Despatch ref FIRST
                    ' Each row of a despatch carries that despatch's TransportCost, so only the
                    ' first row per DespatchRef is added. A despatch over 3 rows with 50 on each
                    ' adds 50, not 150.
                    For Each grp In From dr In dtFiltered
                                    Group By DespatchRef = dr("DespatchRef") Into grpdr = Group
                                    Select grpdr
                        transportCost += NzDec(grp.FirstOrDefault(), "TransportCost") 'sum by GROUPS

                    Next

                    Dim revenue As Decimal = dtFiltered.AsEnumerable().Sum(Function(dr) NzDec(dr, "Revenue"))
                    Dim qty As Decimal = dtFiltered.AsEnumerable().Sum(Function(dr) NzDec(dr, "Quantity"))

                    Dim pounds As Decimal = 0
                    If qty = 0 Then
                        pounds = 0
                    Else
                        ' Net price per unit after transport. Revenue 1000, transport 100 and
                        ' quantity 300 give 3.00. Zero quantity prints 0 instead of dividing by
                        ' zero.
                        pounds = (revenue - transportCost) / qty
                    End If

                    'NOTE: THIS IS A LOT LIKE A SHED TOTAL (But without Commission and Delivery etc.
                    lblShedDoorTotal.Text = String.Format("{0:0.00}", pounds)
                    lblTransportCostTotal.Text = String.Format("{0:0.00}", transportCost)

                End If
            End If
        End With
    End Sub

End Class
