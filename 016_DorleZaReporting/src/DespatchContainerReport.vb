''' <summary>
''' Portrait report that blanks the departure-date cell when a group has no real estimated departure
''' date. The group header's BeforePrint sets a shared flag from the current EstDepartureDate, and
''' the cell's BeforePrint reads it, so the header handler must run first.
''' </summary>
Public Class DespatchContainerReport : Inherits Torvovia.Reporting.BaseReportPortrait

#Region "Constructor"
    Public Sub New(ByVal sysargs As Torvovia.Interfaces.ISystemArguments, ByVal szReportTitle As String)

        MyBase.New(sysargs, szReportTitle)

        InitializeComponent()

    End Sub

#End Region

    Private Sub GroupHeader1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint
        ' Reset for each group so an earlier group's flag never carries over. If the value can't
        ' convert to a date, the empty catch leaves it False and the date is shown.
        _hideDepartureDate = False

        Try
            _hideDepartureDate = CDate(GetCurrentColumnValue("EstDepartureDate")) = Torvovia.Interfaces.Constants.EmptyDateValue
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtDepatureDate_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles txtDepatureDate.BeforePrint
        If _hideDepartureDate Then
            CType(sender, DevExpress.XtraReports.UI.XRTableCell).Text = ""
        End If
    End Sub

#Region "Private Variables"

    Private _hideDepartureDate As Boolean

#End Region
End Class
