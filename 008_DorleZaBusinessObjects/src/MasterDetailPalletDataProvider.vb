' Builds the master/detail DataSet for pallet lists. Rows from the pallet products view are
' grouped into one master row per pallet number, carrying a unit total and a summed pack weight.
' The remaining rows become the detail table, joined on PalletNumber. Registry settings decide
' whether detail and quantity selection are offered and whether pallet indicator columns are
' added. The constructor's mode and supplier-breakdown flag pick which columns and summaries are
' shown. GetDataSetFromDataTable must run before GetVisibleMasterColumns for indicator fields to
' be listed, because it fills the shared indicator list.
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces

Public Class MasterDetailPalletDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements IMasterDetailDataProvider

    ''' <summary>
    ''' FullBatchMode adds pallet number and weight summaries and is passed as True to the view's
    ''' column lists.
    ''' </summary>
    Public Enum PalletDataMode
        PalletSelectMode
        FullBatchMode
    End Enum

    Private _sysArgs As ISystemArguments
    Private _showSupplierBreakdown As Boolean
    Private _mode As PalletDataMode
    ''' <summary>
    ''' Names of the indicator columns added to the master table; empty until
    ''' GetDataSetFromDataTable runs with indicators enabled.
    ''' </summary>
    Private _indicatorFields As New List(Of String)
    Private _allowPartPalletDespatch As Boolean
    Private _showOriginalPallets As Boolean

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    Public Sub New(sysArgs As ISystemArguments, showSupplierBreakdown As Boolean, mode As PalletDataMode)
        _sysArgs = sysArgs
        _showSupplierBreakdown = showSupplierBreakdown
        _mode = mode
        ' Both settings are read once here, so DetailSelectEnabled reflects the registry as it was
        ' when the provider was created.
        _allowPartPalletDespatch = Registry.AppReg(_sysArgs).AllowPartPalletDespatch
        _showOriginalPallets = Registry.AppReg(_sysArgs).ShowOriginalPallets
    End Sub

#Region "IMasterDetailDataProvider"

    Private ReadOnly Property DetailKeyFieldName() As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "ProductId"
        End Get
    End Property

    Private ReadOnly Property MasterKeyFieldName() As String Implements IMasterDetailDataProvider.MasterKeyFieldName
        Get
            Return "PalletId"
        End Get
    End Property

    Public Overrides ReadOnly Property CheckBoxDetailFieldName As String
        Get
            Return MyBase.CheckBoxDetailFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property CheckBoxMasterFieldName As String
        Get
            Return MyBase.CheckBoxMasterFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property DetailSelectEnabled As Boolean
        Get
            ' True only when part-pallet despatch is allowed and original pallets are hidden; any
            ' other combination gives False.
            Return If(_allowPartPalletDespatch AndAlso Not _showOriginalPallets, True, False)
        End Get
    End Property


    Public Overrides ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return MyBase.MasterSelectEnabled
        End Get
    End Property

    Public Overrides ReadOnly Property QuantitySelectEnabled As Boolean
        Get
            ' Same rule as DetailSelectEnabled, but read from the registry on every call rather
            ' than from the cached fields, so the two can disagree if the settings change after
            ' construction.
            Return If(Registry.AppReg(_sysArgs).AllowPartPalletDespatch AndAlso Not Registry.AppReg(_sysArgs).ShowOriginalPallets, True, False)
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedQuantityFieldName As String
        Get
            Return MyBase.SelectedQuantityFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property PackSelectedQuantityFieldName As String
        Get
            Return MyBase.PackSelectedQuantityFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property TotalQuantityFieldName As String
        Get
            Return "Total Units"
        End Get
    End Property

    Public ReadOnly Property TotalWeightFieldName As String
        Get
            Return "Weight"
        End Get
    End Property

    Public ReadOnly Property PackQuantityFieldName As String
        Get
            Return "Units"
        End Get
    End Property

    Public Function GetMasterDetailData(args As IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData
        ' The supplier flag is inverted before it is passed to the view query.
        Dim dtPallets = New vw_PalletProductsList(_sysArgs, Nothing).ListAsDataTable(args, Not _showSupplierBreakdown)

        ' Grouping and the relation both use PalletNumber alone, so the relation is built on a
        ' single column.
        Return GetDataSetFromDataTable(dtPallets, {"PalletNumber"}, "PalletNumber", "PalletNumber")
    End Function

    Public Overrides Function GetDataSetFromDataTable(dt As DataTable, groupFields() As String, masterRelationField As String, detailRelationField As String) As DataSet

        Dim dtMaster = dt.Clone
        Dim totalQuantityColumn = New DataColumn(TotalQuantityFieldName, GetType(Integer)) With {.DefaultValue = 0}
        dtMaster.Columns.Add(totalQuantityColumn)

        Dim groups = dt.AsEnumerable.GroupBy(Function(dr) GroupData(dr, groupFields))


        For Each grp In groups
            Dim newrow = dtMaster.LoadDataRow(grp.First.ItemArray, True)
            ' The first row's CountUnitsAtPalletLevel picks the total. When it is False, the
            ' group's Units are summed, so packs of 10 and 15 give 25; when it is True, the pallet
            ' counts as 1.
            newrow(TotalQuantityFieldName) = If(Not CBool(newrow("CountUnitsAtPalletLevel")), grp.Sum(Function(dr) CInt(dr("Units"))), 1)
            ' Replaces the PackWeight copied from the first row with the pallet total; for
            ' example, 12.5 and 7.5 give 20.0.
            newrow("PackWeight") = grp.Sum(Function(dr) CDec(dr("PackWeight")))
            ' The row is removed before the input is copied, so a single-item pallet gets a master
            ' row but no detail rows, and the caller's table loses that row too. GroupBy has
            ' already buffered its source, so removing rows here does not disturb the loop.
            If grp.Count = 1 Then 'Just 1 item on the pallet, remove it.
                dt.Rows.Remove(grp.FirstOrDefault)
            End If
        Next

        ' Indicator columns are added to the master table only, keyed by PalletId, before the
        ' detail copy and the selection columns. The returned names are kept for
        ' GetVisibleMasterColumns.
        If Registry.AppReg(_sysArgs).UsePalletIndicators Then
            Dim options = New BusinessObjectHelpers.PalletIndicatorHelper.PalletIndicatorOptions With {.IncludeInPalletLists = True}
            Dim indicatorHelper = New BusinessObjectHelpers.PalletIndicatorHelper(_sysArgs, Nothing, options)
            _indicatorFields = indicatorHelper.AddPalletIndicatorsToDataTable(dtMaster, "PalletId", "")
        End If

        dtMaster.TableName = "Master"

        Dim dtDetail = dt.Copy
        dtDetail.TableName = "Detail"

        AddSelectionColumns(dtMaster, dtDetail)

        Dim dataSet = New DataSet
        dataSet.Tables.Add(dtMaster)
        dataSet.Tables.Add(dtDetail)
        ' The relation creates a unique constraint on master PalletNumber and a foreign key on
        ' detail PalletNumber, so every remaining detail row needs a master row with the same
        ' number.
        dataSet.Relations.Add(New DataRelation("Detail", dtMaster.Columns(masterRelationField), dtDetail.Columns(detailRelationField)))

        Return dataSet

    End Function

    Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        ' Columns come from the view for the current supplier and mode settings; Union then adds
        ' the selection fields without duplicates.
        Dim fields = vw_PalletProductsList.GetPackVisibleColumns(_showSupplierBreakdown, _mode = PalletDataMode.FullBatchMode)

        If DetailSelectEnabled Then
            fields = fields.Union({CheckBoxDetailFieldName})
        End If

        If QuantitySelectEnabled Then
            fields = fields.Union({PackSelectedQuantityFieldName})
        End If

        Return fields

    End Function

    Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        ' The total column is always listed, because GetDataSetFromDataTable always adds it to the
        ' master.
        Dim fields = vw_PalletProductsList.GetPalletVisibleColumns(_showSupplierBreakdown, _mode = PalletDataMode.FullBatchMode).Union({TotalQuantityFieldName})

        If MasterSelectEnabled Then
            fields = fields.Union({CheckBoxMasterFieldName})
        End If

        If QuantitySelectEnabled Then
            fields = fields.Union({SelectedQuantityFieldName})
        End If

        ' The count check means indicator columns appear only after GetDataSetFromDataTable has
        ' filled the list.
        If Registry.AppReg(_sysArgs).UsePalletIndicators AndAlso _indicatorFields.Count > 0 Then
            fields = fields.Union(_indicatorFields.AsEnumerable)
        End If

        Return fields

    End Function

    Public Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
        Dim summaryFields = New List(Of Tuple(Of String, Integer, String))

        ' Full batch mode puts a PalletNumber entry with integer 3 and a plain "{0}" format, plus
        ' a PackWeight summary, ahead of the two quantity totals used in both modes.
        If _mode = PalletDataMode.FullBatchMode Then
            summaryFields.Add(New Tuple(Of String, Integer, String)("PalletNumber", 3, "{0}"))
            summaryFields.Add(New Tuple(Of String, Integer, String)("PackWeight", 0, "{0:n2}"))
            summaryFields.Add(New Tuple(Of String, Integer, String)(TotalQuantityFieldName, 0, "{0:n2}"))
            summaryFields.Add(New Tuple(Of String, Integer, String)(SelectedQuantityFieldName, 0, "{0:n2}"))
        Else
            summaryFields.Add(New Tuple(Of String, Integer, String)(TotalQuantityFieldName, 0, "{0:n2}"))
            summaryFields.Add(New Tuple(Of String, Integer, String)(SelectedQuantityFieldName, 0, "{0:n2}"))
        End If
        Return summaryFields

    End Function

    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        ' An empty list leaves every column without a fixed width.
        Return New List(Of Tuple(Of String, Integer))
    End Function

#End Region

End Class
