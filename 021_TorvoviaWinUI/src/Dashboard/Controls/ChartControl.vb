' Shows one stored statistic as a DevExpress chart inside a docking panel. Init records the system
' arguments and statistic id and adds the chart title that binding later clears, so Init has to
' run before RefreshStatistic. RefreshStatistic runs the statistic's query, keeps the resulting
' table, and hands BindToControls to the parent's UI thread. There the table is either shown as
' errors or mapped onto chart series by column-name prefixes. The Statistic property creates the
' record lazily and reopens it whenever its ID differs from the requested one, and the drill-down
' button raises DrillDown with that record.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports DevExpress.XtraCharts

Namespace Dashboard.Controls
Public Class ChartControl
    Implements IDockingControlsInterface

    Public Event DrillDown(sender As Statistic) Implements IDockingControlsInterface.DrillDown

    Private _SysArgs As ISystemArguments
    Private _Statistic As Statistic
    Private _StatisticId As Integer
    Private _ControlData As DataTable

    Public ReadOnly Property Chart As DevExpress.XtraCharts.ChartControl
        Get
            Return ChartControl1
        End Get
    End Property

    ''' <summary>
    ''' Keeps one Statistic object and reloads it only when its ID no longer matches _StatisticId. A
    ''' failed open leaves a blank new record, so callers still get an object. On success the title
    ''' tooltip shows the current user's filter descriptions.
    ''' </summary>
    Private ReadOnly Property Statistic As Statistic
        Get
            If _Statistic Is Nothing Then
                _Statistic = New Statistic(_SysArgs)
                _Statistic.AddNew()
            End If
            With _Statistic
                If CInt(.ID) <> _StatisticId Then
                    If .OpenRecord(_StatisticId).Result <> IMethodResult.MethodResultStatus.Successful Then
                        .AddNew()
                    Else
                        TextEditTitle.ToolTip = .GetFilterDescriptionsByAppUserId(_SysArgs.AppUserId)
                    End If
                End If
            End With
            Return _Statistic
        End Get
    End Property

    Public ReadOnly Property StatisticId As Integer Implements IDockingControlsInterface.StatisticId
        Get
            Return _StatisticId
        End Get
    End Property

    Public ReadOnly Property DrillDownStatisticId As Integer Implements IDockingControlsInterface.DrillDownStatisticId
        Get
            Return If(Statistic.DrillDownStatisticId.HasValue, Statistic.DrillDownStatisticId.Value, 0)
        End Get
    End Property

    Public Sub RefreshStatistic(resetCache As Boolean) Implements IDockingControlsInterface.RefreshStatistic

        ' Dropping the cached object makes the Statistic getter recreate and reopen the record
        ' before the query runs.
        If resetCache Then _Statistic = Nothing

        _ControlData = Statistic.RunQuery(resetCache)

        ' Binding touches controls, so it goes through the parent's Invoke when the handle exists
        ' or another thread is calling. It runs inline only when neither holds.
        If Parent.IsHandleCreated Then
            Parent.Invoke(New EventHandler(AddressOf BindToControls))
        Else
            If Parent.InvokeRequired Then
                Parent.Invoke(New EventHandler(AddressOf BindToControls))
            Else
                BindToControls(Me, New EventArgs())
            End If
        End If
    End Sub

    Public Sub Init(sysArgs As ISystemArguments, statisticId As Integer, dc As DesktopCanvas) Implements IDockingControlsInterface.Init
        _SysArgs = sysArgs
        _StatisticId = statisticId
        ' BindToControls writes to Titles(0), so this title has to exist before the first bind.
        ChartControl1.Titles.Add(New ChartTitle)
    End Sub

    Public Property Title As String Implements IDockingControlsInterface.Title
        Get
            Return TextEditTitle.Text
        End Get
        Set(value As String)
            TextEditTitle.Text = value
        End Set
    End Property

    Private Sub btnDrillDown_Click(sender As Object, e As EventArgs) Handles btnDrillDown.Click
        RaiseEvent DrillDown(Statistic)
    End Sub

    Private Sub ChartControl1_CustomDrawSeries(sender As Object, e As CustomDrawSeriesEventArgs) Handles ChartControl1.CustomDrawSeries
        ' Series created from data are recoloured by name; any other name keeps its default
        ' colour.
        Select Case e.Series.Name
            Case "BROWN"
                e.SeriesDrawOptions.Color = System.Drawing.Color.DarkKhaki
            Case "RED"
                e.SeriesDrawOptions.Color = System.Drawing.Color.RosyBrown
        End Select
    End Sub
    Public ReadOnly Property DockPanel As DevExpress.XtraBars.Docking.DockPanel Implements IDockingControlsInterface.DockPanel
        Get
            ' Expects the control to sit in a dock ControlContainer, and returns Nothing when that
            ' container's parent is not a DockPanel.
            Return TryCast(CType(Parent, DevExpress.XtraBars.Docking.ControlContainer).Parent, DevExpress.XtraBars.Docking.DockPanel)
        End Get
    End Property

    Public Sub BindToControls(sender As Object, e As EventArgs)

        Try
            With Statistic

                Title = .Title

                ' A table named dtErrors carries query errors instead of chart data. The errors go
                ' to the title's error text, and the chart is left as it was.
                If _ControlData.TableName = "dtErrors" Then
                    TextEditTitle.ErrorText = ErrorData.ErrorsToString(_ControlData)
                    Exit Sub
                Else
                    TextEditTitle.ErrorText = String.Empty
                End If

                ' Bind chart to data
                With ChartControl1

                    '   Clear title
                    .Titles(0).Text = String.Empty

                    '   Bind data
                    .DataSource = _ControlData

                    'Find distinct series
                    Dim dtSeries As New DataTable
                    dtSeries.Columns.Add("Arguments", GetType(String))
                    Dim seriesName As String = String.Empty
                    ' Collects values of the second column, skipping only repeats of the previous
                    ' row, so A, A, B, A yields A, B, A. The result is used only by the branch
                    ' without prefixed columns.
                    For Each r As DataRow In _ControlData.Rows
                        If CStr(r.Item(1)) <> seriesName Then
                            Dim x As DataRow = dtSeries.NewRow
                            x.Item(0) = CStr(r.Item(1))
                            dtSeries.Rows.Add(x)
                        End If
                        seriesName = CStr(r.Item(1))
                    Next

                    Dim seriesField As String = String.Empty
                    Dim ArgField As String = String.Empty
                    Dim ValField As String = String.Empty

                    'find the fields
                    For Each c As DataColumn In _ControlData.Columns

                        With c
                            ' Roles come from name prefixes, and captions drop the first four
                            ' characters, so SDM_Region becomes Region. A later column with the
                            ' same prefix replaces an earlier one.
                            If .ColumnName.Length > 4 Then
                                Select Case Mid(.ColumnName, 1, 4)
                                    Case "SDM_"
                                        seriesField = .ColumnName
                                        c.Caption = Mid(.ColumnName, 5)
                                    Case "ADM_"
                                        ArgField = .ColumnName
                                        c.Caption = Mid(.ColumnName, 5)
                                    Case "VDM0"
                                        ValField = .ColumnName
                                        c.Caption = Mid(.ColumnName, 5)
                                End Select
                            End If
                        End With
                    Next

                    'Bind datasource to series
                    If seriesField.Length > 0 Then
                        ' With a series column, the template creates one series per distinct value
                        ' of that column and keeps the data's point order. The view cast expects a
                        ' bar view; any exception here lands in the Catch and is shown as error
                        ' text.
                        .Series.Clear()
                        .SeriesDataMember = seriesField
                        .SeriesTemplate.ArgumentDataMember = ArgField
                        .SeriesTemplate.ValueDataMembers.Item(0) = ValField
                        .SeriesTemplate.SeriesPointsSorting = SortingMode.None
                        CType(.SeriesTemplate.View, BarSeriesView).FillStyle.FillMode = FillMode.Solid
                        .RefreshData()
                    Else
                        ' Without prefixed columns, a hidden line series holds one argument-only
                        ' point per collected value, sorted ascending. The first three columns are
                        ' then taken by position as series, argument and value.
                        Dim srObj As New Series("Points Series", ViewType.Line)
                        With srObj
                            .ShowInLegend = False
                            .LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
                            For Each r As DataRow In dtSeries.Rows
                                srObj.Points.Add(New SeriesPoint(CStr(r.Item(0))))
                            Next
                            .SeriesPointsSorting = SortingMode.Ascending
                        End With
                        ChartControl1.Series.Clear()
                        ChartControl1.Series.Add(srObj)
                        .SeriesDataMember = _ControlData.Columns.Item(0).ColumnName
                        .SeriesTemplate.ArgumentDataMember = _ControlData.Columns.Item(1).ColumnName
                        .SeriesTemplate.ValueDataMembers.Item(0) = _ControlData.Columns.Item(2).ColumnName
                        .SeriesTemplate.SeriesPointsSorting = SortingMode.None
                        CType(.SeriesTemplate.View, BarSeriesView).FillStyle.FillMode = FillMode.Solid
                        .RefreshData()
                    End If
                End With

                ' DrillDownStatisticId is 0 when the statistic has no drill-down target, which
                ' hides the button.
                btnDrillDown.Visible = (DrillDownStatisticId <> 0)

            End With
        Catch ex As Exception
            ' Any failure during binding is reported on the title instead of being thrown on the
            ' UI thread.
            TextEditTitle.ErrorText = ex.Message
        End Try

    End Sub

End Class
End Namespace
