' Lays out a DevExpress report's detail band as a grid of records, across then down, with a page
' break after every RowsPerPage times MultiColumnCount records. Set both counts before calling
' SetOrientation or printing. RecordCount carries the tally between BeforePrint calls.
Imports DevExpress.XtraReports.UI

Public Class ProofLabel

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub SetMultiColumnCount(ByVal column As Integer)
        MultiColumnCount = column
        ' A count of 1 or less leaves the band's multi-column settings unchanged.
        If MultiColumnCount > 1 Then
            Detail.MultiColumn.ColumnCount = MultiColumnCount
            Detail.MultiColumn.Mode = MultiColumnMode.UseColumnCount
            Detail.MultiColumn.Layout = DevExpress.XtraPrinting.ColumnLayout.AcrossThenDown
        End If
    End Sub

    Public Sub SetRowsPerPage(ByVal rows As Integer)
        RowsPerPage = rows
        SetPrintHandler()
    End Sub

    Public Sub SetOrientation()
        ' With 5 rows and 3 columns the page is portrait; with 2 rows and 4 columns, or equal
        ' counts, it is landscape.
        If RowsPerPage > MultiColumnCount Then
            PaperKind = System.Drawing.Printing.PaperKind.A4
        Else
            PaperKind = System.Drawing.Printing.PaperKind.A4Rotated
        End If
    End Sub

    Public Property MultiColumnCount As Integer
    Private Property RecordCount As Integer
    Public Property RowsPerPage As Integer

    Private Sub Detail_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)

        If RowsPerPage > 0 Then
            ' With 3 rows by 2 columns, the seventh record sees a count of 6, breaks the page, and
            ' the count restarts at 1.
            If RecordCount = RowsPerPage * MultiColumnCount Then
                Detail.PageBreak = PageBreak.BeforeBandExceptFirstEntry
                RecordCount = 0
            Else
                Detail.PageBreak = PageBreak.None
            End If
            RecordCount += 1
        End If
    End Sub

    Private Sub SetPrintHandler()
        Try
            ' Removing first stops repeated SetRowsPerPage calls from attaching the handler twice.
            RemoveHandler Detail.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Detail_BeforePrint)
        Catch ex As Exception
        End Try
        AddHandler Detail.BeforePrint, New System.Drawing.Printing.PrintEventHandler(AddressOf Detail_BeforePrint)
    End Sub


End Class
