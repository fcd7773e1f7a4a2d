''' <summary>
''' Shows, in a grid, the drill-down records passed in for a pivot cell. The form adds itself to
''' Application.Forms when constructed and removes itself when closed. OpenForm must be called after
''' construction to show the form, set up the grid in display-only mode and bind the supplied data
''' source.
''' </summary>
Public Class PivotGridCellDrilldownForm : Inherits Torvovia.WinUI.BaseForms.BaseForm

    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        NewCommon(sysArgs)

    End Sub

    Protected Overridable Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments)
        mSysArgs = sysArgs
        Application.Forms.Add(Me)
    End Sub

    Private Sub PivotGridCellDrilldownForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Application.Forms.Remove(Me)
    End Sub

    Public Sub OpenForm(ByVal title As String, ByVal drillDownDataSource As Object)


        GridDisplayControl.SetSysArgs(mSysArgs)

        Me.Show()

        If Not PivotReport.FormIcon Is Nothing Then
            Me.Icon = PivotReport.FormIcon
        End If

        ' The handle is forced before grid setup, so the calls below run against a created window.
        If Not Me.IsHandleCreated Then
            Me.CreateHandle()
        End If

        With GridDisplayControl
            .CommandTimeout = PivotReport.CommandTimeoutDefault
            .Init(mSysArgs)
            .SetDisplayType(Torvovia.Core.PivotReportingTemplate.DisplayTypeIndex.Grid)
            .SetDisplayOnlyMode()
            .AutoPopulateFields = True
            .SetDataSource(drillDownDataSource)
            .GridTitleName = title
            Me.Text = .GridTitleName
        End With

    End Sub

End Class
