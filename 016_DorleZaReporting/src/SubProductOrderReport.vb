' Splits the report's DataTable data source by ProductGroupId and hands each slice to a subreport
' just before its group header prints. Group 1 rows go to an OrderSubProductCutReport shown in
' XrSubCut, and group 2 rows to an OrderSubProductLivingReport shown in XrSubLiving, each sorted
' by ProductRelationType ascending. The ISystemArguments given to the constructor is kept and
' passed to each subreport built here.
Imports DorleZa.BusinessObjects
Imports DorleZa.Interfaces
Imports System.Windows.Forms
Imports Torvovia.Interfaces
Public Class SubProductOrderReport

    Private _sysArgs As ISystemArguments
    Private _orderId As Integer
    Private Property orderId As Integer
        Get
            Return _orderId
        End Get
        Set(value As Integer)
            _orderId = value
        End Set
    End Property

    Sub New(sysArgs As ISystemArguments)
        InitializeComponent()
        _sysArgs = sysArgs
    End Sub

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader2.BeforePrint

        ' The Count check is needed because CopyToDataTable throws on an empty sequence; when
        ' there are no group 2 rows, XrSubLiving's source is left unchanged.
        If CType(DataSource, DataTable).AsEnumerable.Where(Function(n) n("ProductGroupId") = 2).Count > 0 Then
            Dim dt As DataTable = CType(DataSource, DataTable).AsEnumerable.Where(Function(n) n("ProductGroupId") = 2).CopyToDataTable
            Dim dv As New DataView(dt)
            dv.Sort = "ProductRelationType asc"
            ' ToTable copies the rows in the view's sort order, so the subreport receives an
            ' already sorted table.
            dt = dv.ToTable

            Dim ctlProductOrder As New OrderSubProductLivingReport(_sysArgs)
            ctlProductOrder.DataMember = String.Empty
            ctlProductOrder.DataAdapter = Nothing
            ctlProductOrder.DataSource = dt
            XrSubLiving.ReportSource = ctlProductOrder
        End If
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        ' Same steps as the group 2 handler, applied to group 1 rows.
        If CType(DataSource, DataTable).AsEnumerable.Where(Function(n) n("ProductGroupId") = 1).Count > 0 Then
            Dim dt As DataTable = CType(DataSource, DataTable).AsEnumerable.Where(Function(n) n("ProductGroupId") = 1).CopyToDataTable
            Dim dv As New DataView(dt)
            dv.Sort = "ProductRelationType asc"
            dt = dv.ToTable

            Dim ctlProductOrder As New OrderSubProductCutReport(_sysArgs)
            ctlProductOrder.DataMember = String.Empty
            ctlProductOrder.DataAdapter = Nothing
            ctlProductOrder.DataSource = dt
            XrSubCut.ReportSource = ctlProductOrder
        End If
    End Sub
End Class
