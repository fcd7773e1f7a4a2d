' Shows one scalar value from a statistic query in a docked dashboard tile, or the error text when
' the query returns an error table. Init stores the system arguments and statistic id.
' RefreshStatistic runs the query into _ControlData, then calls BindToControls on the parent's
' thread when needed. The Statistic property lazily builds the shared _Statistic record and
' reopens it whenever its ID differs from _StatisticId, so Init must run before any refresh.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraBars.Docking

Namespace Dashboard.Controls
Public Class ScalarControl
    Implements IDockingControlsInterface
    Private _SysArgs As ISystemArguments
    Private _Statistic As Torvovia.Core.Statistic
    Private _StatisticId As Integer

    ''' <summary>
    ''' Result of the last RunQuery; a table named dtErrors carries error rows instead of a value.
    ''' </summary>
    Private _ControlData As DataTable

    Public Sub BindToControls(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim s As Torvovia.Core.Statistic = Statistic

            ' On the error path the value box is blanked; otherwise the first cell of the first
            ' row is shown, so an empty non-error table throws and its message lands in the
            ' title's error text.
            If _ControlData.TableName = "dtErrors" Then
                Me.TextEditTitle.ErrorText = ErrorData.ErrorsToString(_ControlData)
                Me.txtValue.Text = String.Empty
            Else
                Me.TextEditTitle.ErrorText = String.Empty
                Me.txtValue.ToolTip = s.Description
                Me.txtValue.Text = _ControlData.Rows(0)(0)
            End If

            Title = s.Title
            ' Shown only when the statistic has a drill-down id; a missing id reads as 0 and hides
            ' the button.
            Me.btnDrillDown.Visible = (DrillDownStatisticId <> 0)

            s = Nothing
        Catch ex As Exception
            Me.TextEditTitle.ErrorText = ex.Message
        End Try
    End Sub

    Public ReadOnly Property TextBox As DevExpress.XtraEditors.TextEdit
        Get
            Return Me.txtValue
        End Get

    End Property

    Private ReadOnly Property Statistic As Torvovia.Core.Statistic
        Get
            ' A blank record is created first so that its ID can be compared. A failed OpenRecord
            ' resets it to blank, so the next read tries the open again.
            If _Statistic Is Nothing Then
                _Statistic = New Torvovia.Core.Statistic(_SysArgs)
                _Statistic.AddNew()
            End If

            With _Statistic
                If CInt(.ID) <> _StatisticId Then
                    If .OpenRecord(_StatisticId).Result = IMethodResult.MethodResultStatus.Success Then
                        Me.TextEditTitle.ToolTip = .GetFilterDescriptionsByAppUserId(_SysArgs.AppUserId)
                    Else
                        .AddNew() ' Reset in case of failure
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

    Public Property Title As String Implements IDockingControlsInterface.Title
        Get
            Return Me.TextEditTitle.Text
        End Get
        Set(value As String)
            Me.TextEditTitle.Text = value
        End Set
    End Property

    Public ReadOnly Property DrillDownStatisticId As Integer Implements IDockingControlsInterface.DrillDownStatisticId
        Get
            Return If(Statistic.DrillDownStatisticId.HasValue, Statistic.DrillDownStatisticId.Value, 0)
        End Get
    End Property

    Public Sub RefreshStatistic(resetCache As Boolean) Implements IDockingControlsInterface.RefreshStatistic
        ' Dropping the cached record makes the Statistic getter rebuild and reopen it before the
        ' query runs.
        If resetCache Then _Statistic = Nothing

        _ControlData = Statistic.RunQuery(resetCache)

        If Me.Parent.IsHandleCreated Then
            Me.Parent.Invoke(New EventHandler(AddressOf BindToControls))
        ElseIf Me.Parent.InvokeRequired Then
            Me.Parent.Invoke(New EventHandler(AddressOf BindToControls))
        Else
            BindToControls(Me, New EventArgs())
        End If
    End Sub

    Public Sub Init(sysArgs As ISystemArguments, statisticId As Integer, dc As DesktopCanvas) Implements IDockingControlsInterface.Init
        _SysArgs = sysArgs
        _StatisticId = statisticId
    End Sub

    Private Sub btnDrillDown_Click(sender As Object, e As EventArgs) Handles btnDrillDown.Click
        RaiseEvent DrillDown(Statistic)
    End Sub

    Public Event DrillDown As IDockingControlsInterface.DrillDownEventHandler Implements IDockingControlsInterface.DrillDown

    Public ReadOnly Property DockPanel As DockPanel Implements IDockingControlsInterface.DockPanel
        Get
            ' The control sits inside a DevExpress ControlContainer whose parent is the DockPanel;
            ' TryCast yields Nothing if that outer parent is some other control.
            Return TryCast(CType(MyBase.Parent, DevExpress.XtraBars.Docking.ControlContainer).Parent, DevExpress.XtraBars.Docking.DockPanel)
        End Get
    End Property

End Class
End Namespace
