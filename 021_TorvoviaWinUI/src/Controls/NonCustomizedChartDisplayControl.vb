' Shows a chart as it was built, filling its host's chart container, with hover hints for series
' points and export to a file. Init places the control in the host, ClosingControl or disposal
' releases the hint controller, and SysArgs chooses where export errors are reported. It offers no
' custom zoom, no title and no view types.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraCharts
Imports DevExpress.Utils

Namespace Controls
''' <summary>
''' Control to display a chart that has not been customized.
''' </summary>
<System.ComponentModel.ToolboxItem(False)> Public Class NonCustomizedChartDisplayControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IDisplayChart

#Region " Private Fields "

    ''' <summary>
    ''' Created in the constructor and released by ReleaseToolTipController; shows the hover hints
    ''' for chart points.
    ''' </summary>
    Private WithEvents ToolTipController1 As ToolTipController
    ''' <summary>
    ''' May be Nothing, in which case ExportToFile reports errors through
    ''' BaseBusinessClass.SysArgsCommon.
    ''' </summary>
    Private mSysArgs As ISystemArguments

#End Region

    Public ReadOnly Property Chart As DevExpress.XtraCharts.ChartControl Implements IDisplayChart.Chart
        Get
            Return ChartControl1
        End Get
    End Property

    Public Sub ClosingControl() Implements IDisplayChart.ClosingControl
        Me.ReleaseToolTipController()
    End Sub

    ''' <summary>
    ''' Runs from both ClosingControl and Disposed; the Nothing check and the reset make a second
    ''' call do nothing.
    ''' </summary>
    Private Sub ReleaseToolTipController()
        If Me.ToolTipController1 IsNot Nothing Then
            Me.ToolTipController1.Dispose()
            Me.ToolTipController1 = Nothing
        End If
    End Sub

    Private Sub NonCustomizedChartDisplayControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Me.ReleaseToolTipController()
    End Sub

    Public Sub ExportToFile() Implements IDisplayChart.ExportToFile
        Dim OutputFileName As String = String.Empty
        If Not UIHelper.ExportDevExpressChart(Me.Chart, OutputFileName) Then
            ' After a failed export, OutputFileName is shown as the error only when it is not
            ' empty.
            If Not String.IsNullOrEmpty(OutputFileName) Then
                If Me.mSysArgs Is Nothing Then
                    BaseBusinessClass.SysArgsCommon.ShowErr(Me, OutputFileName)
                Else
                    Me.mSysArgs.ShowErr(Me, OutputFileName)
                End If
            End If
        End If
    End Sub

    Public Sub Init(ByVal chartHost As IHostChartViewControls) Implements IDisplayChart.Init
        ' The control becomes a child of the host's container and docks to fill it.
        Me.Parent = chartHost.ChartContainerControl
        Me.Dock = DockStyle.Fill
    End Sub

    Public ReadOnly Property CanCustomZoom As Boolean Implements IDisplayChart.CanCustomZoom
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property ChartTitle As String Implements IDisplayChart.ChartTitle
        Get
            Return ""
        End Get
    End Property

    ''' <summary>
    ''' None: the chart is shown as it was built, so no view drop-down is offered.
    ''' </summary>
    Public ReadOnly Property SupportedViewTypes As ViewType() Implements IDisplayChart.SupportedViewTypes
        Get
            Return New ViewType() {}
        End Get
    End Property

    ''' <summary>
    ''' The hint text is the series' trimmed legend text if that is not empty; otherwise, when the
    ''' hit object is a Series, it is the series name and point argument. With no text, the hint is
    ''' hidden.
    ''' </summary>
    Private Sub ChartControl1_ObjectHotTracked(ByVal sender As Object, ByVal e As HotTrackEventArgs) Handles ChartControl1.ObjectHotTracked
        Dim AdditionalObject As Object = e.AdditionalObject
        Dim hitInfo As ChartHitInfo = e.HitInfo

        Dim ToolTipString As String = ""
        If hitInfo IsNot Nothing Then
            If hitInfo.Series IsNot Nothing Then
                If hitInfo.SeriesPoint IsNot Nothing Then
                    ' A legend text of "  Sales " gives the hint "Sales"; one of only spaces falls
                    ' through to the next case.
                    Dim PotentialPieName As String = Trim(hitInfo.Series.LegendText)
                    If Len(PotentialPieName) > 0 Then
                        ToolTipString = PotentialPieName
                    ElseIf TypeOf hitInfo.HitObject Is Series Then
                        ' A series named "Q1" at argument "North" gives "Q1 - North".
                        ToolTipString = DirectCast(hitInfo.HitObject, Series).Name + " - " + hitInfo.SeriesPoint.Argument
                    End If
                End If
            End If
        End If

        If Len(ToolTipString) > 0 Then
            ToolTipController1.ShowHint(ToolTipString)
        Else
            ToolTipController1.HideHint()
        End If
    End Sub

    Public Sub New()
        Me.InitializeComponent()

        Me.ToolTipController1 = New ToolTipController()
    End Sub

#Region " ISystemArguments "

    Public Property SysArgs As ISystemArguments Implements IDisplayChart.SysArgs
        Get
            Return Me.mSysArgs
        End Get
        Set
            Me.mSysArgs = Value
        End Set
    End Property

#End Region

End Class

End Namespace
