' Shows one statistic's query result as a dashboard tile in a DevExpress grid, and stores the
' grid's layout on that statistic. Init must run first to supply the system arguments, the
' statistic id and the canvas. RefreshStatistic then runs the query and hands BindToControls to
' the parent's thread, which binds the table, restores the saved layout and sets the drill-down
' button. Every use of the statistic goes through the lazy Statistic property. Each grid layout
' change queues a save of the layout XML back to that record.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.Utils
Imports Torvovia.WinUI.Helpers

Namespace Dashboard.Controls
Public Class GridControl
    Inherits XtraUserControl
    Implements IDockingControlsInterface

    Private _SysArgs As ISystemArguments
    Private _Statistic As Statistic
    Private _StatisticId As Integer
    Private _ControlData As DataTable
    Private DeskTopCanvas As DesktopCanvas
    Private GridLayoutChanged As Boolean

    Public ReadOnly Property Grid As DevExpress.XtraGrid.GridControl
        Get
            Return GridControl1
        End Get
    End Property

    Public Property Title As String Implements IDockingControlsInterface.Title
        Get
            Return TextEditTitle.Text
        End Get
        Set(value As String)
            TextEditTitle.Text = value
        End Set
    End Property

    Public Sub BindToControls(sender As Object, e As EventArgs)
        Try
            With Statistic
                Title = .Title

                ' A table named "dtErrors" is treated as an error result: its rows become the
                ' title's error text, and the grid keeps whatever it showed before.
                If _ControlData.TableName = "dtErrors" Then
                    TextEditTitle.ErrorText = ErrorData.ErrorsToString(_ControlData)
                Else
                    TextEditTitle.ErrorText = String.Empty
                    GridControl1.Text = .Description
                    ' The focused handle is read before the data source is cleared and reassigned,
                    ' so the same handle can be scrolled into view afterwards; -1 means no row had
                    ' focus and is skipped.
                    Dim FocusRowHandle As Integer = -1
                    FocusRowHandle = GridView1.FocusedRowHandle
                    GridControl1.DataSource = Nothing
                    GridControl1.DataSource = _ControlData

                    ' Failures while showing the row, turning on the footer or restoring the
                    ' layout are swallowed, so the new data stays bound and the drill-down button
                    ' is still updated.
                    Try
                        If FocusRowHandle > -1 Then
                            GridView1.MakeRowVisible(FocusRowHandle)
                        End If
                        GridView1.OptionsView.ShowFooter = True
                        GridLayoutRestore()

                    Catch ex As Exception
                    End Try

                    btnDrillDown.Visible = (DrillDownStatisticId <> 0)

                End If
            End With

        Catch ex As Exception
            TextEditTitle.ErrorText = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' The first read creates a blank statistic. After that, whenever its ID differs from
    ''' _StatisticId, the stored id is opened. If the open fails, it falls back to a new blank
    ''' record, so callers never get Nothing. On success the title tooltip gets the current user's
    ''' filter descriptions.
    ''' </summary>
    Private ReadOnly Property Statistic As Statistic
        Get
            If _Statistic Is Nothing Then
                _Statistic = New Statistic(_SysArgs)
                _Statistic.AddNew()
            End If
            With _Statistic
                If CInt(.ID) <> _StatisticId Then
                    If .OpenRecord(_StatisticId).Result <> IMethodResult.MethodResultStatus.OK Then
                        .AddNew()
                    Else
                        TextEditTitle.ToolTip = .GetFilterDescriptionsByAppUserId(CInt(_SysArgs.AppUserId))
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

    ''' <summary>
    ''' A value of 0 means there is no drill-down target, and BindToControls hides the button for
    ''' it.
    ''' </summary>
    Public ReadOnly Property DrillDownStatisticId As Integer Implements IDockingControlsInterface.DrillDownStatisticId
        Get
            If Statistic.DrillDownStatisticId.HasValue Then
                Return Statistic.DrillDownStatisticId.Value
            Else
                Return 0

            End If
        End Get
    End Property


    ''' <summary>
    ''' With resetCache set, the cached statistic is dropped so it is reopened from its record, and
    ''' the same flag goes to RunQuery; the query itself runs on the calling thread.
    ''' </summary>
    Public Sub RefreshStatistic(resetCache As Boolean) Implements IDockingControlsInterface.RefreshStatistic
        If resetCache Then
            _Statistic = Nothing
        End If
        _ControlData = Statistic.RunQuery(resetCache)
        '   check thread ok
        If Me.Parent.IsHandleCreated Then
            Me.Parent.Invoke(
            New EventHandler(AddressOf BindToControls)
            )
        Else
            If Me.Parent.InvokeRequired Then
                Me.Parent.Invoke(
                New EventHandler(AddressOf BindToControls)
                )
            Else
                BindToControls(Me, New EventArgs)
            End If
        End If


    End Sub

    Public Sub Init(sysArgs As ISystemArguments, statisticId As Integer, dc As DesktopCanvas) Implements IDockingControlsInterface.Init
        _SysArgs = sysArgs
        _StatisticId = statisticId
        DeskTopCanvas = dc
    End Sub


    Private Sub btnDrillDown_Click(sender As Object, e As EventArgs) Handles btnDrillDown.Click
        RaiseEvent DrillDown(Statistic)
    End Sub

    ''' <summary>
    ''' BeginInvoke defers the save until this Layout event handler has returned.
    ''' </summary>
    Private Sub GridView1_Layout(sender As Object, e As EventArgs) Handles GridView1.Layout
        '   save the lay out
        BeginInvoke(New Action(Sub() GridLayoutSave()))
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub


    Public Sub GridLayoutSave()
        With Statistic
            .LayoutXml = UIHelper.GetXtraGridLayout(GridView1, OptionsLayoutBase.FullLayout)
            .SaveRecord(False)
        End With

    End Sub

    Private Sub GridLayoutRestore()
        ' An empty LayoutXml leaves the grid's current layout untouched.
        If Statistic.LayoutXml.Length > 0 Then
            UIHelper.RestoreXtraGridLayout(GridView1, Statistic.LayoutXml)
        End If
    End Sub

    Public Event DrillDown As IDockingControlsInterface.DrillDownEventHandler Implements IDockingControlsInterface.DrillDown

    Public ReadOnly Property DockPanel As DevExpress.XtraBars.Docking.DockPanel Implements IDockingControlsInterface.DockPanel
        Get
            ' The parent must be a ControlContainer, or CType throws; if that container's parent
            ' is not a DockPanel, Nothing is returned.
            Return TryCast(CType(Me.Parent, DevExpress.XtraBars.Docking.ControlContainer).Parent, DevExpress.XtraBars.Docking.DockPanel)
        End Get
    End Property

    ''' <summary>
    ''' Optional extra text is appended on its own line after the exception message.
    ''' </summary>
    Public Sub ShowErr(ex As Exception, Optional szText As String = "")
        Dim Mess As String
        If Len(szText) > 0 Then
            Mess = ex.Message & vbCrLf & szText
        Else
            Mess = ex.Message
        End If
        MessageBoxHelper.MessageBoxShowErr(Mess, "")
    End Sub

    Private Sub GridView1_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles GridView1.PopupMenuShowing
        Try
            ' Only the footer menu makes the canvas call ContextMnuTemporarySuppress; other grid
            ' menus leave the canvas untouched.
            If TypeOf e.Menu Is GridViewFooterMenu Then
                If DeskTopCanvas IsNot Nothing Then
                    DeskTopCanvas.ContextMnuTemporarySuppress()
                End If
            End If
        Catch ex As Exception
            ShowErr(ex, "")
        End Try
    End Sub
End Class
End Namespace
