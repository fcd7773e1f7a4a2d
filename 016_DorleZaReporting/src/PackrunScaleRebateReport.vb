' Builds the data table behind a DevExpress scale rebate report for a set of packruns. The
' constructor fixes the system arguments and a default rebate id. CreateReportData loads rebate
' view rows for the packruns, combines them with the caller's packout data in
' ScaleRebateCalculator, and returns the rows ordered by StartDate, or Nothing.
Imports DevExpress.XtraReports.UI
Imports DorleZa.BusinessObjects.vw_ScaleRebateReport
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing

Public Class PackrunScaleRebateReport

    Private _sysArgs As ISystemArguments
    Private _defaultRebateId As Integer

    Public Sub New(ByVal sysArgs As ISystemArguments)

        ' This call is required by the designer.
        InitializeComponent()

        _sysArgs = sysArgs

        ' Read once here, so every later CreateReportData call uses this same default.
        _defaultRebateId = Registry.AppReg(_sysArgs).DefaultScaleRebateId
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub PackrunScaleRebateReport_BeforePrint(sender As Object, e As PrintEventArgs) Handles MyBase.BeforePrint

    End Sub

    Public Function CreateReportData(packrunIds As List(Of Integer), packoutData As DataTable) As DataTable
        Try
            Dim scaleRebateData As New DataTable
            Dim filterArgs As New FilterArguments
            filterArgs.PackrunIds("=") = packrunIds
            scaleRebateData = New vw_ScaleRebateReport(_sysArgs).ListAsDataTable(filterArgs)

            Dim reportData As DataTable = ScaleRebateCalculator.CalculateScaleRebateData(_sysArgs, packoutData, scaleRebateData, _defaultRebateId)

            ' An empty result is thrown into the catch, so callers get Nothing rather than an
            ' empty table.
            If reportData.Rows.Count = 0 Then
                Throw New Exception
            Else
                ' A StartDate that CDate cannot convert also ends in the catch and returns
                ' Nothing.
                Return (From row In reportData.AsEnumerable Order By CDate(row!StartDate)).CopyToDataTable
            End If


        Catch ex As Exception
            Return Nothing
        End Try
    End Function

End Class
