' Shows one statistic as a circular gauge in a docked dashboard panel. Init stores the system
' arguments and statistic id, which the lazily loaded Statistic property depends on.
' RefreshStatistic runs the statistic's query and keeps the result table. It then hands that table
' to BindToControls, which fills the gauge scale or shows errors on the title. The drill-down
' button raises DrillDown with the loaded statistic.
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports DevExpress.XtraCharts
Imports Torvovia.WinUI.Dashboard
Imports Torvovia.Interfaces
Imports Torvovia.Core

Namespace Dashboard.Controls
Public Class GaugeControl
    Implements IDockingControlsInterface


    Private _SysArgs As ISystemArguments
    Private _Statistic As Statistic
    Private _StatisticId As Integer
    Private _ControlData As DataTable
    Public Sub BindToControls(ByVal sender As Object, ByVal e As EventArgs)
        Try
            With Statistic
                Title = .Title
                ' A table named "dtErrors" carries query errors instead of values. They go to the
                ' title's error text, and the gauge keeps its previous values.
                If _ControlData.TableName = "dtErrors" Then
                    TextEditTitle.ErrorText = ErrorData.ErrorsToString(_ControlData)
                    Exit Try
                End If

                TextEditTitle.ErrorText = String.Empty
                Dim gaugeItem As CircularGauge = CType(GaugeControl1.Gauges(0), CircularGauge)
                ' The first row holds the minimum, maximum and current value in columns 0, 1 and
                ' 2. An empty table throws here, and the catch below shows the message.
                gaugeItem.Scales(0).MinValue = _ControlData.Rows(0).Item(0)
                gaugeItem.Scales(0).MaxValue = _ControlData.Rows(0).Item(1)
                gaugeItem.Scales(0).Value = _ControlData.Rows(0).Item(2)
                ' A zero maximum is treated as no data. For example, a 0..0 range becomes 0..1 and
                ' the title is flagged with an error.
                If gaugeItem.Scales(0).MaxValue = 0 Then
                    gaugeItem.Scales(0).MaxValue = 1
                    TextEditTitle.ErrorText = " ERROR: No Data"
                End If


                ' DrillDownStatisticId returns 0 when the statistic has no drill-down target, so
                ' the button is hidden in that case.
                If Me.DrillDownStatisticId = 0 Then
                    btnDrillDown.Visible = False
                Else
                    btnDrillDown.Visible = True
                End If
            End With
        Catch ex As Exception
            TextEditTitle.ErrorText = ex.Message
        End Try
    End Sub

    Public ReadOnly Property Gauge() As DevExpress.XtraGauges.Win.GaugeControl
        Get
            Return Me.GaugeControl1
        End Get
    End Property

    Public Event DrillDown(ByVal sender As Statistic) Implements IDockingControlsInterface.DrillDown

    Public Property Title() As String Implements IDockingControlsInterface.Title
        Get
            Return TextEditTitle.Text
        End Get
        Set(ByVal value As String)
            TextEditTitle.Text = value
        End Set
    End Property

    Private ReadOnly Property Statistic() As Statistic
        Get
            ' On first use, or after a cache reset, a blank record is created so its ID can be
            ' compared below.
            If _Statistic Is Nothing Then
                _Statistic = New Statistic(_SysArgs)
                _Statistic.AddNew()
            End If

            With _Statistic
                ' The record is reopened only when the loaded ID differs from the stored id. If
                ' opening fails, it falls back to a new blank record, so callers still get an
                ' object. If opening succeeds, the tooltip shows the current user's filter
                ' descriptions.
                If CInt(.ID) <> _StatisticId Then
                    If .OpenRecord(_StatisticId).Result <> IMethodResult.MethodResultStatus.Success Then
                        .AddNew()
                    Else
                        TextEditTitle.ToolTip = .GetFilterDescriptionsByAppUserId(CInt(_SysArgs.AppUserId))
                    End If
                End If
            End With
            Return _Statistic
        End Get
    End Property

    Public ReadOnly Property StatisticId() As Integer Implements IDockingControlsInterface.StatisticId
        Get
            Return _StatisticId
        End Get
    End Property

    Public ReadOnly Property DrillDownStatisticId() As Integer Implements IDockingControlsInterface.DrillDownStatisticId
        Get
            If Statistic.DrillDownStatisticId.HasValue Then
                Return Statistic.DrillDownStatisticId.Value
            Else
                Return 0
            End If
        End Get
    End Property

    Public Sub Init(ByVal sysArgs As ISystemArguments,
                    ByVal statId As Integer,
                    ByVal dc As DesktopCanvas) Implements IDockingControlsInterface.Init
        _SysArgs = sysArgs
        _StatisticId = statId
    End Sub

    Public Sub RefreshStatistic(ByVal resetCache As Boolean) Implements IDockingControlsInterface.RefreshStatistic
        If resetCache Then
            ' Clearing the cached statistic makes the getter rebuild and reopen it when the query
            ' below runs.
            _Statistic = Nothing
        End If
        _ControlData = Statistic.RunQuery(resetCache)
        ' BindToControls updates controls, so it goes through the parent's Invoke when the handle
        ' exists or when invoking is required. Otherwise it runs directly on the calling thread.
        If Me.Parent.IsHandleCreated Then
            Me.Parent.Invoke(New EventHandler(AddressOf Me.BindToControls))
        ElseIf Me.Parent.InvokeRequired Then
            Me.Parent.Invoke(New EventHandler(AddressOf Me.BindToControls))
        Else
            Me.BindToControls(Me, New EventArgs)
        End If
    End Sub

    Private Sub btnDrillDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDrillDown.Click
        ' Subscribers receive the statistic from the property, which is reopened first if the
        ' stored id has changed.
        RaiseEvent DrillDown(Statistic)
    End Sub

    Public ReadOnly Property DockPanel As DevExpress.XtraBars.Docking.DockPanel _
   Implements IDockingControlsInterface.DockPanel
        Get
            ' CType throws if the direct parent is not a ControlContainer. TryCast returns Nothing
            ' when the container's parent is not a DockPanel.
            Return TryCast(CType(MyBase.Parent, DevExpress.XtraBars.Docking.ControlContainer).Parent, _
                    DevExpress.XtraBars.Docking.DockPanel)
        End Get
    End Property
End Class
End Namespace
