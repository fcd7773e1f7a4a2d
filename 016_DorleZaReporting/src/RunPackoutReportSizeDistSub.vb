' Just before the group header prints, the report title label is set from the constructor argument
' and the report's bound table is passed to PackoutChartData to fill the size and grade
' distribution charts.
Imports Torvovia.Interfaces
Public Class RunPackoutReportSizeDistSub


#Region " Declarations "


    Private _reportTitle As String = ""
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Passed unchanged to PackoutChartData.SetChartData, which decides what it changes.
    ''' </summary>
    Private _chartByTces As Boolean

#End Region


#Region " Constructor "


    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal reportTitle As String, ByVal chartByTces As Boolean)

        InitializeComponent()
        mSysArgs = sysArgs
        _reportTitle = reportTitle
        _chartByTces = chartByTces

    End Sub


#End Region


#Region " Events "


    Private Sub GroupHeader1_BeforePrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles GroupHeader1.BeforePrint

        lblReportTitle.Text = _reportTitle

        SetChartData()

    End Sub

#End Region

    Private Sub SetChartData()
        ' Runs at print time, so DataSource must already hold a DataTable; any other object type
        ' throws InvalidCastException here.
        PackoutChartData.SetChartData(xrSizeDistChart, xrGradeDistChart, CType(Me.DataSource, DataTable), _chartByTces)
    End Sub

End Class
