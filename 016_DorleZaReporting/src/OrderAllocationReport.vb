Imports DevExpress.XtraReports.UI
Imports DorleZa.ApplicationLogic.OrderDocumentation
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class OrderAllocationReport

    Private _sysArgs As ISystemArguments

    Private _reportSource As New DataTable
    Private _groupedSource As DataTable
    Public Property Facility As String
    Public Property StartDate As String
    Public Property EndDate As String


    Public Sub New(sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        _sysArgs = sysArgs

    End Sub

    Private Sub OrderAllocationReport_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Me.BeforePrint
        ' Keep the full ungrouped table here before DataSource is replaced below, because each
        ' detail row needs every row of its order. If DataSource is still the grouped table from an
        ' earlier run, the full table kept then is used.
        If DataSource IsNot _groupedSource Then _reportSource = DirectCast(DataSource, DataTable)

        ' make a temp table for grouping the data table to orders 
        Dim table = _reportSource.Clone


        ' One row per DespatchID, copied from the group's first row, so the detail band prints
        ' once per order.
        For Each order In _reportSource.AsEnumerable.GroupBy(Function(row) row.NzInt("DespatchID"))
            Dim drCopy As DataRow = table.NewRow
            drCopy.ItemArray = order(0).ItemArray.Clone

            table.Rows.Add(drCopy)
        Next

        _groupedSource = table
        DataSource = table

        ' Set the Facility / Date labels
        SetFilterLabels()

    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles Detail.BeforePrint

        Dim report As New OrderAllocationSubReport(_sysArgs)
        Dim despatchID = CType(GetCurrentColumnValue("DespatchID"), Integer)
        ' Filter the full table rather than the grouped one, so the subreport gets all of the
        ' order's rows.
        Dim orderData = _reportSource.AsEnumerable.Where(Function(row) row.NzInt("DespatchID") = despatchID).CopyToDataTable
        Dim view As New DataView(orderData)
        ' Descending puts rows with IsOrderProduct true ahead of the rest.
        view.Sort = "IsOrderProduct DESC"

        report.DataSource = view.ToTable
        XrSubreport1.ReportSource = report

    End Sub

    ' Method To Set Filter Labels
    Private Sub SetFilterLabels()
        ' The labels start hidden and show only when a value is given.
        If String.IsNullOrEmpty(Facility) = False Then
            lblFacilityLabel.Visible = True
            lblFacility.Visible = True
            lblFacility.Text = Facility
        End If

        If String.IsNullOrEmpty(StartDate) = False Then
            lblFromLabel.Visible = True
            lblFrom.Visible = True
            lblFrom.Text = StartDate
        End If

        If String.IsNullOrEmpty(EndDate) = False Then
            lblToLabel.Visible = True
            lblTo.Visible = True
            lblTo.Text = EndDate
        End If
    End Sub

End Class
