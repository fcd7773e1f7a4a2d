Imports DorleZa.BusinessObjects
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraPrinting
Imports Torvovia.Interfaces

Public Class PackoutBinSummary
    Private _sysArgs As ISystemArguments
    Private _packrunIds As IEnumerable(Of Integer)

    Public Sub New(sysArgs As ISystemArguments, packrunIds As IEnumerable(Of Integer))
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        _sysArgs = sysArgs
        _packrunIds = packrunIds
        LoadReportData()
        ' LoadReportData must run first, because column visibility is decided from the DataSource
        ' it sets.
        SetColumnVisibility()
    End Sub

    Private Sub SetColumnVisibility()
        Dim dt As DataTable = DataSource
        ' A failed load leaves no table; the callers then hide the bin summary.
        If dt Is Nothing Then Exit Sub
        Dim hasBins As Boolean = dt.AsEnumerable.Any(Function(dr) CType(dr.Item("Bins"), Integer) > 0)
        Dim hasCrates As Boolean = dt.AsEnumerable.Any(Function(dr) CType(dr.Item("Crates"), Integer) > 0)

        ' Each column is removed from the header, detail and footer tables together, so the three
        ' stay aligned.
        If hasBins = False Then
            XrTable1.DeleteColumn(lblBinsHeader)
            XrTable2.DeleteColumn(lblBinsDetail)
            XrTable4.DeleteColumn(lblBinsFooter)
        End If

        If hasCrates = False Then
            XrTable1.DeleteColumn(lblCratesHeader)
            XrTable2.DeleteColumn(lblCratesDetail)
            XrTable4.DeleteColumn(lblCratesFooter)
        Else
            ' The crates column carries the right border, so the bins cells drop theirs.
            lblBinsHeader.Borders = BorderSide.Top
            lblBinsDetail.Borders = BorderSide.None
        End If

    End Sub

    Private Sub LoadReportData()
        Dim _selectedItems As List(Of Integer)

        Try
            Dim filterArgs As New vw_RunPackoutTippedByPallet.FilterArguments
            If _packrunIds.Count = 0 Then
                ' An empty run list is replaced by a single -99, so the filter always receives at
                ' least one id.
                _selectedItems = New List(Of Integer)({-99})
            Else
                _selectedItems = _packrunIds.ToList
            End If

            filterArgs.PackrunIds("=") = _selectedItems
            DataSource = New vw_RunPackoutTippedByPallet(_sysArgs, Nothing).ListAsDataTable(filterArgs)

        Catch ex As Exception
            ' The cause is logged and DataSource left Nothing, which the packout reports check to
            ' hide the bin summary.
            _sysArgs.LogError(ex)
            DataSource = Nothing
        End Try
    End Sub

End Class
