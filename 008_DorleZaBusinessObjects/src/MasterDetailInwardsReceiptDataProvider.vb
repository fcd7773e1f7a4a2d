' Builds a two-table master/detail DataSet of the pallets on one inwards receipt and tells the
' grid which columns, totals and fixed widths to show. GetMasterDetailData reads the receipt ID
' from the filter, opens the receipt to learn whether its supplier requires a pick rate, fetches
' the pallet summary and hands it to GetDataSetFromDataTable. That method makes rows with
' SourcePalletId -1 into masters and rows with a positive SourcePalletId into details, then
' relates master PalletId to detail SourcePalletId. The pick-rate flag is kept in a field, so the
' column methods reflect the most recent GetMasterDetailData call.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces


Public Class MasterDetailInwardsReceiptDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements IMasterDetailDataProvider
    Private _sysArgs As ISystemArguments
    ''' <summary>
    ''' Set only by GetMasterDetailData; until that runs it stays False, so neither column list
    ''' includes Pick Rate.
    ''' </summary>
    Private _requiresPickRate As Boolean = False

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public ReadOnly Property SysArgs As Torvovia.Interfaces.ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    Public ReadOnly Property DetailKeyFieldName As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PalletID"
        End Get
    End Property

    Public ReadOnly Property MasterKeyFieldName As String Implements IMasterDetailDataProvider.MasterKeyFieldName
        Get
            Return "PalletID"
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

    ''' <summary>
    ''' All three selection flags return False, so the checkbox and selected-quantity columns are
    ''' never appended by the column methods below.
    ''' </summary>
    Public Overrides ReadOnly Property DetailSelectEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property QuantitySelectEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property SelectedQuantityFieldName As String
        Get
            Return MyBase.SelectedQuantityFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property TotalQuantityFieldName As String
        Get
            Return MyBase.TotalQuantityFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property PackSelectedQuantityFieldName As String
        Get
            Return MyBase.PackSelectedQuantityFieldName
        End Get
    End Property

    Public Function GetMasterDetailData(args As IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData
        ' Fails early when no InwardsReceiptId filter exists; if several exist, FirstOrDefault
        ' takes the first one's value.
        Dim filterByInwardReceiptParam = (From fp In args.FilterParameters
                                          Where fp.FieldName = "InwardsReceiptId").Any
        If filterByInwardReceiptParam = False Then
            Throw New ApplicationException("Master Detail Inwards Receipt Data Provider: Inwards Receipt must be provided")
        End If

        Dim inwardReceiptId = (From fp In args.FilterParameters
                               Where fp.FieldName = "InwardsReceiptId").Select(Function(fp) CInt(fp.FieldValue)).FirstOrDefault

        ' The receipt is opened only to read its supplier's RequiresPickRate flag for the column
        ' methods.
        Dim ir = New InwardsReceipt()
        ir.OpenRecord(inwardReceiptId)
        _requiresPickRate = ir.Supplier.RequiresPickRate

        Dim dtTmp = (New InwardsReceipt(_sysArgs)).InwardReceiptPalletSummary(inwardReceiptId, False)

        Return GetDataSetFromDataTable(dtTmp, {"PalletId"}, "PalletId", "SourcePalletId")
    End Function

    ''' <summary>
    ''' Changes the caller's table in place and assumes it has PalletId, SourcePalletId, Packs and
    ''' Batch columns.
    ''' </summary>
    Public Overrides Function GetDataSetFromDataTable(dt As DataTable, groupFields() As String, masterRelationField As String, detailRelationField As String) As DataSet
        ' A row whose SourcePalletId names a pallet missing from the table is turned into a master
        ' by setting it to -1, so every detail has a parent row. Rows with 0, or negatives other
        ' than -1, end up in neither table.
        For Each palletRow In
            (From dr In dt.AsEnumerable
             Where CInt(dr("SourcePalletId")) > 0)
            Dim recvdPallet As Integer = CInt(palletRow("SourcePalletId"))

            If (From dr In dt.AsEnumerable
                Where dr("PalletId") = recvdPallet).Any = False Then
                palletRow("SourcePalletId") = -1
            End If

        Next

        ' Clone copies only the schema, so with no details the Detail table is empty but keeps its
        ' columns; the count check is needed because CopyToDataTable throws on an empty sequence.
        Dim dtDetails = dt.Clone
        Dim detailRows = (From dr In dt.AsEnumerable
                          Where CInt(dr("SourcePalletId")) > 0)

        If detailRows.Count > 0 Then
            dtDetails = detailRows.CopyToDataTable
        End If

        dtDetails.TableName = "Detail"

        Dim dtMasters = dt.Clone

        ' The count of grouped master rows goes in this column, which only the master table gets.
        Dim tc As New DataColumn(TotalQuantityFieldName, GetType(Integer))
        tc.DefaultValue = 0
        dtMasters.Columns.Add(tc)

        For Each pGroup In (From dr In dt.AsEnumerable
                            Where CInt(dr("SourcePalletId")) = -1).GroupBy(Function(dr) GroupData(dr, groupFields))

            ' Batch comes from the row with the most packs; on a tie, the first such row in the
            ' group wins. Example: rows of 40 packs batch A and 60 packs batch B give a master
            ' with 100 packs, batch B and a total quantity of 2.
            Dim qDetail = From dr In pGroup Where CInt(dr("Packs")) = pGroup.Max(Function(gr) CInt(gr("Packs")))

            Dim batch As String = CStr((From dr In qDetail Select dr("Batch")).First)

            ' The master starts as a copy of the group's first row; passing True accepts the
            ' changes, so the row is loaded as Unchanged.
            Dim masterRow = dtMasters.LoadDataRow(pGroup.First.ItemArray, True)
            masterRow("Packs") = pGroup.Sum(Function(dr) CInt(dr("Packs")))
            masterRow("Batch") = batch
            masterRow(TotalQuantityFieldName) = pGroup.Count
        Next

        dtMasters.TableName = "Master"
        AddSelectionColumns(dtMasters, dtDetails)


        Dim ds As New DataSet
        ds.Tables.Add(dtMasters)
        ds.Tables.Add(dtDetails)
        ' By default the relation adds constraints: master values in this column must be unique,
        ' and each detail's SourcePalletId must exist among them.
        ds.Relations.Add(New DataRelation("Detail", dtMasters.Columns(masterRelationField), dtDetails.Columns(detailRelationField)))

        Return ds

    End Function

    Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        Dim lGridColumns As IEnumerable(Of String)

        ' Pick Rate appears only when both the supplier flag and the registry's UsePickRate
        ' setting are on.
        If _requiresPickRate AndAlso Registry.AppReg(_sysArgs).UsePickRate Then
            lGridColumns = {"Pallet Number", "Product", "Pallet Type", _
                    "Variety", "Pick Rate", "Packs", "Unit Weight"}
        Else
            lGridColumns = {"Pallet Number", "Product", "Pallet Type", _
                    "Variety", "Packs", "Unit Weight"}
        End If

        If DetailSelectEnabled Then lGridColumns = lGridColumns.Union({CheckBoxDetailFieldName})

        Return lGridColumns
    End Function

    Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        Dim lGridColumns As IEnumerable(Of String)

        ' Unlike the detail list, the master list also shows Batch, which is taken from the
        ' group's largest-pack row.
        If _requiresPickRate AndAlso Registry.AppReg(_sysArgs).UsePickRate Then
            lGridColumns = {"Pallet Number", "Product", "Pallet Type", _
                                "Variety", "Pick Rate", "Packs", "Batch", "Unit Weight"}
        Else
            lGridColumns = {"Pallet Number", "Product", "Pallet Type", _
                               "Variety", "Packs", "Batch", "Unit Weight"}
        End If


        If MasterSelectEnabled Then lGridColumns = lGridColumns.Union({CheckBoxMasterFieldName})
        If QuantitySelectEnabled Then lGridColumns = lGridColumns.Union({SelectedQuantityFieldName})
        Return lGridColumns

    End Function

    Public Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields

        ' Each tuple holds a column name, an integer and a format string; n0 formats the totals
        ' with no decimals, and n2 formats weight with two decimals.
        Dim lReturn = New List(Of Tuple(Of String, Integer, String)) From {
            New Tuple(Of String, Integer, String)("Pallet Number", 5, "Total Pallets/Bins {0:n0}"),
            New Tuple(Of String, Integer, String)("Packs", 5, "Total Packs {0:n0}"),
            New Tuple(Of String, Integer, String)("Unit Weight", 5, "Total Weight {0:n2}")}

        Return lReturn
    End Function

    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        ' An empty list means no column gets a fixed width.
        Return New List(Of Tuple(Of String, Integer))
    End Function

End Class
