' Fills a DevExpress report about fruit weights for one packrun. The report is bound to a
' DataTable whose rows each carry a Weight column. The constructor stores the packrun id and the
' grower, planting and variety text, and the page header copies these into its cells on each page.
' As each detail row prints, its weight is copied into the Weight report parameter. The page
' footer then reads the whole table again to show the share of rows in each weight band and the
' mean weight.
Option Explicit On
Option Strict On

Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports System.Drawing.Printing
Imports DevExpress.XtraReports.UI

Public Class AverageFruitCountBrasaZaquashSub

    ' *************************************************************************************************************************
    ' Declare form-wide variables
    ' *************************************************************************************************************************
    Private _packrunId As Integer
    Private _packrun As Packrun
    Private _sysArgs As ISystemArguments
    Private _runSupplier As String
    Private _runPlanting As String
    Private _runPlantingVariety As String

    ''' <summary>
    ''' InitializeComponent runs first so the report's controls exist before any band event uses
    ''' them. The four values are only stored here and are read later by the page header.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal packrunId As Integer, ByVal runSupplier As String, ByVal runPlanting As String, ByVal runPlantingVariety As String)
        '
        '    This is the default constructor for the form. 
        ' Parameters :
        '    ByVal SysArgs As ISystemArguments                 : Standard System Args class
        ' ----------------------------------------------------------------------

        ' Call the InitializeComponent Method.
        InitializeComponent()
        ' Save the Packrun ID
        _packrunId = packrunId
        _sysArgs = sysArgs
        _runSupplier = runSupplier
        _runPlanting = runPlanting
        _runPlantingVariety = runPlantingVariety
    End Sub

    ''' <summary>
    ''' Each read builds a new Packrun and opens the record for _packrunId again. Nothing is kept in
    ''' the _packrun field.
    ''' </summary>
    Private ReadOnly Property Packrun() As Packrun
        '
        '    Creates and populates the packrun

        Get
            ' Declare a new packrun instance
            Dim packrunInstance As New Packrun(_sysArgs)

            ' Populate the instance with the required record
            packrunInstance.OpenRecord(_packrunId)

            ' Return the instance
            Return packrunInstance
        End Get
    End Property

    Private ReadOnly Property ReportData() As DataTable
        Get
            ' DataSource must be a DataTable, because any other type makes this cast throw. If it
            ' is Nothing, the footer's Rows access fails.
            Return CType(Me.DataSource, DataTable)
        End Get
    End Property

    Private Sub GroupHeader2_BeforePrint(sender As Object, e As PrintEventArgs)

    End Sub

    Private Sub Detail_BeforePrint(sender As Object, e As PrintEventArgs) Handles Detail.BeforePrint
        Dim row As DataRow

        ' The current row arrives as a DataRowView, so its underlying DataRow is taken to read the
        ' Weight column.
        row = CType(GetCurrentRow(), DataRowView).Row
        Parameters("Weight").Value = row("Weight")
    End Sub

    Private Sub PageFooter1_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageFooter1.BeforePrint

        ' With no rows there is no share or average to show, so those cells are left blank.
        Dim numberOfRows = ReportData.Rows.Count   ' This is the denominator for calculating %'s
        If numberOfRows = 0 Then
            xrcCount9Percentage.Text = String.Empty
            xrcCount8Percentage.Text = String.Empty
            xrcCount7Percentage.Text = String.Empty
            xrcCount6Percentage.Text = String.Empty
            xrcCount5Percentage.Text = String.Empty
            xrcCount4Percentage.Text = String.Empty
            xrcAverageSize.Text = String.Empty
            Exit Sub
        End If

        ' Grade counts
        Dim count9 = From row In ReportData Where Convert.ToDouble(CDec(row("Weight"))) >= 1.06 AndAlso Convert.ToDouble(CDec(row("Weight"))) <= 1.18
        Dim count8 = From row In ReportData Where Convert.ToDouble(CDec(row("Weight"))) >= 1.19 AndAlso Convert.ToDouble(CDec(row("Weight"))) <= 1.34
        Dim count7 = From row In ReportData Where Convert.ToDouble(CDec(row("Weight"))) >= 1.35 AndAlso Convert.ToDouble(CDec(row("Weight"))) <= 1.56
        Dim count6 = From row In ReportData Where Convert.ToDouble(CDec(row("Weight"))) >= 1.57 AndAlso Convert.ToDouble(CDec(row("Weight"))) <= 1.84
        Dim count5 = From row In ReportData Where Convert.ToDouble(CDec(row("Weight"))) >= 1.85 AndAlso Convert.ToDouble(CDec(row("Weight"))) <= 2.29
        Dim count4 = From row In ReportData Where Convert.ToDouble(CDec(row("Weight"))) >= 2.3 AndAlso Convert.ToDouble(CDec(row("Weight"))) <= 4.5

        ' Populate the percentages
        xrcCount9Percentage.Text = String.Format("{0}%", Math.Round(Convert.ToDouble(count9.Count) / numberOfRows * 100, 2))
        xrcCount8Percentage.Text = String.Format("{0}%", Math.Round(Convert.ToDouble(count8.Count) / numberOfRows * 100, 2))
        xrcCount7Percentage.Text = String.Format("{0}%", Math.Round(Convert.ToDouble(count7.Count) / numberOfRows * 100, 2))
        xrcCount6Percentage.Text = String.Format("{0}%", Math.Round(Convert.ToDouble(count6.Count) / numberOfRows * 100, 2))
        xrcCount5Percentage.Text = String.Format("{0}%", Math.Round(Convert.ToDouble(count5.Count) / numberOfRows * 100, 2))
        xrcCount4Percentage.Text = String.Format("{0}%", Math.Round(Convert.ToDouble(count4.Count) / numberOfRows * 100, 2))

        ' Calculate Average size
        xrcAverageSize.Text = String.Format("{0}kg", Math.Round(ReportData.AsEnumerable().Average(Function(row) CDec(row("Weight"))), 2))

    End Sub
    Private Sub PageHeader1_BeforePrint(sender As Object, e As PrintEventArgs) Handles PageHeader1.BeforePrint
        xrcGrower.Text = _runSupplier
        xrcPaddock.Text = _runPlanting
        ' The packrun id is shown in the line number cell.
        xrcLineNumber.Text = CStr(_packrunId)
        xrcVariety.Text = _runPlantingVariety
    End Sub

End Class
