' Fills a DevExpress report for one dispatch, using the system arguments and dispatch id stored by
' the constructor. Before the group footer prints, it loads a pallet-type summary into one
' subreport and a handling-unit table into another, showing the second only when that table has
' rows. Before the report footer prints, it deletes footer rows whose matching value is missing,
' blank or "N/A".
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects
Imports Torvovia.Interfaces

Partial Public Class RicePassingNotice
    Inherits DevExpress.XtraReports.UI.XtraReport

    Private Property _sysArgs As ISystemArguments
    Private Property _dispatchId As Integer

    ''' <summary>
    ''' Nothing is loaded here; both stored values are read later when the group footer prints.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments, dispatchId As Integer)
        InitializeComponent()
        _sysArgs = sysArgs
        _dispatchId = dispatchId
    End Sub


    Private Sub gfSubs_BeforePrint(sender As System.Object, e As System.Drawing.Printing.PrintEventArgs) Handles gfSubs.BeforePrint

        Dim rpt = New PalletTypeSub
        rpt.DataSource = New BusinessObjects.DespatchPalletSummary(_sysArgs).GetSummaryByDespatch(_dispatchId)

        XrSubreport1.ReportSource = rpt

        Dim rptHandlingUnit = New HandlingUnitSubReport
        Dim hu = New BusinessObjects.DespatchHandlingUnitSummary(_sysArgs)

        Dim dt = hu.GetSummaryTableForReporting(_dispatchId)

        rptHandlingUnit.DataSource = dt

        ' ReportSource is assigned only when there are rows, so an empty handling-unit subreport
        ' stays hidden.
        If dt.Rows.Count > 0 Then
            subHandlingUnits.ReportSource = rptHandlingUnit
            subHandlingUnits.Visible = True
        Else
            subHandlingUnits.Visible = False
        End If

    End Sub

    Private Sub ReportFooter_BeforePrint(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles ReportFooter.BeforePrint

        ' With no rows there is no first row to check, so every footer row is kept.
        If DirectCast(DataSource, DataTable).Rows.Count = 0 Then Exit Sub
        Dim row As DataRow = DirectCast(DataSource, DataTable).Rows(0)
        Dim t = xrTblFooter

        ' Each check removes one row; e.g. a Truck value of "n/a" upper-cases to "N/A" and deletes
        ' xrRowTrailer.
        If StringIsNaOrNothing(row("SealNumber")) Then
            t.DeleteRow(xrRowSeal)
        End If
        If StringIsNaOrNothing(row("TempRecorder1")) Then
            t.DeleteRow(xrRowTemp)
        End If
        If StringIsNaOrNothing(row("Truck")) Then
            t.DeleteRow(xrRowTrailer)
        End If
        If StringIsNaOrNothing(row("ContainerNumber")) Then
            t.DeleteRow(xrRowContainer)
        End If
        If StringIsNaOrNothing(row("Driver")) Then
            t.DeleteRow(xrRowMotorCarrier)
        End If

    End Sub


    ''' <summary>
    ''' " N/A" with spaces counts as present, since ToUpper does not trim.
    ''' </summary>
    Private Function StringIsNaOrNothing(value As String) As Boolean
        If value Is Nothing Then
            Return True
        End If
        If value.ToUpper = "N/A" Then
            Return True
        End If

        Return String.IsNullOrWhiteSpace(value)
    End Function

End Class
