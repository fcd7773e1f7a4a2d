' Before each group header prints, fills its total-stock label with the current row's available
' stock plus in-use quantity, rounded to two decimal places.
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports System.Windows.Forms

Public Class PackagingTransactionReport


    Public Sub New(ByVal sysargs As ISystemArguments, ByVal szReportTitle As String)
        MyBase.New(sysargs, szReportTitle)
        Me.InitializeComponent()
    End Sub

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint

        Try
            Dim currentstock As Decimal
            Dim currentinuse As Decimal

            currentstock = GetCurrentColumnValue("Current Available Stock")
            currentinuse = GetCurrentColumnValue("Current In Use")


            lblTotalStock.Text = Math.Round((currentstock + currentinuse), 2).ToString()
        Catch ex As Exception
            ' Any exception while reading or converting either column blanks the label instead of
            ' stopping the print.
            lblTotalStock.Text = ""
        End Try

    End Sub

End Class
