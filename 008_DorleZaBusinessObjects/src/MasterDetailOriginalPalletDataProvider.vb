' Builds a two-table master/detail DataSet of original pallet contents for a grid. Input rows are
' fetched once and grouped into one master row per pallet number and facility, each with a summed
' quantity. All input rows are kept as detail rows and linked back to their master by a composite
' relation. The remaining members tell the caller which columns to show and summarise. Every
' selection switch here returns False, so no checkbox or selected-quantity column is ever listed
' as visible.
Imports DorleZa.DapperObjects
Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports DorleZa.RegistryWrappers
Imports Torvovia.Interfaces

Public Class MasterDetailOriginalPalletDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements IMasterDetailDataProvider

    ''' <summary>
    ''' Kept so the Pallet query in GetMasterDetailData is built with the same system arguments.
    ''' </summary>
    Private _sysArgs As ISystemArguments

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

#Region "IMasterDetailDataProvider"

    ''' <summary>
    ''' Private, so these key names are reachable only through the IMasterDetailDataProvider
    ''' interface.
    ''' </summary>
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

    ''' <summary>
    ''' All three selection switches return False in this class, so the conditional branches in
    ''' GetVisibleDetailColumns and GetVisibleMasterColumns add nothing.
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

    Public Overrides ReadOnly Property PackSelectedQuantityFieldName As String
        Get
            Return MyBase.PackSelectedQuantityFieldName
        End Get
    End Property

    Public Overrides ReadOnly Property TotalQuantityFieldName As String
        Get
            Return "Total Quantity"
        End Get
    End Property

    Public ReadOnly Property PackQuantityFieldName As String
        Get
            Return "Quantity"
        End Get
    End Property

    Public Function GetMasterDetailData(args As IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData
        Dim dtOrig = New Pallet(_sysArgs).GetOriginalPalletData(args)

        ' Master rows are split by both fields, and the relation joins on both fields.
        Return GetDataSetFromDataTable(dtOrig, {"PalletNumber", "FacilityCode"}, "PalletNumber", "PalletNumber")
    End Function

    Public Overrides Function GetDataSetFromDataTable(dt As DataTable, groupFields() As String, masterRelationField As String, detailRelationField As String) As DataSet

        ' Clone copies the schema only, so the master table starts empty with the input's columns
        ' plus the total column added next.
        Dim dtMaster = dt.Clone
        ' The default 0 fills this column when LoadDataRow receives an item array that is one
        ' value shorter than the master's column count.
        Dim totalQuantityColumn = New DataColumn(TotalQuantityFieldName, GetType(Integer)) With {.DefaultValue = 0}
        dtMaster.Columns.Add(totalQuantityColumn)

        Dim groups = dt.AsEnumerable.GroupBy(Function(dr) GroupData(dr, groupFields))

        For Each grp In groups
            ' Columns other than the group fields take their values from the group's first row,
            ' and True accepts changes so the rows load as unchanged. Example: rows (P1, A, 3),
            ' (P1, A, 4) and (P1, B, 5) give two master rows, P1/A with total 7 and P1/B with
            ' total 5.
            Dim newRow = dtMaster.LoadDataRow(grp.First.ItemArray, True)
            ' Every row's Quantity must convert to Integer, or the sum throws.
            newRow(TotalQuantityFieldName) = grp.Sum(Function(dr) CInt(dr("Quantity")))
        Next

        dtMaster.TableName = "Master"

        ' Copy keeps every input row, so each row appears again under its master row.
        Dim dtDetail = dt.Copy
        dtDetail.TableName = "Detail"

        AddSelectionColumns(dtMaster, dtDetail)

        Dim dataSet = New DataSet
        dataSet.Tables.Add(dtMaster)
        dataSet.Tables.Add(dtDetail)
        ' The relation joins on the relation field plus the group fields, so its unique
        ' constraint matches the master grouping.
        Dim extraFields = groupFields.Where(Function(f) f <> masterRelationField AndAlso f <> detailRelationField).ToArray
        ' Parent and child columns are matched by position, so both arrays list the relation field
        ' first and the extra fields in the same order. With the fields passed in here, both sides
        ' become (PalletNumber, FacilityCode).
        Dim masterColumns = {dtMaster.Columns(masterRelationField)}.Concat(extraFields.Select(Function(f) dtMaster.Columns(f))).ToArray
        Dim detailColumns = {dtDetail.Columns(detailRelationField)}.Concat(extraFields.Select(Function(f) dtDetail.Columns(f))).ToArray
        ' Adding the relation also creates a unique constraint on the master columns and a foreign
        ' key on the detail columns, so a detail row with no matching master makes this call
        ' throw.
        dataSet.Relations.Add(New DataRelation("Detail", masterColumns, detailColumns))

        Return dataSet
    End Function

    Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns

        ' Union drops duplicates, so a field already in the list is not added twice.
        Dim fields = {"ProductCode", "Quantity"}.AsEnumerable

        If DetailSelectEnabled Then
            fields = fields.Union({CheckBoxDetailFieldName})
        End If

        Return fields

    End Function

    Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns

        Dim fields = {"PalletNumber", "FacilityCode"}.AsEnumerable

        If MasterSelectEnabled Then
            fields = fields.Union({CheckBoxMasterFieldName})
        End If

        If QuantitySelectEnabled Then
            fields = fields.Union({SelectedQuantityFieldName})
        End If

        Return fields

    End Function

    ''' <summary>
    ''' Each tuple pairs a field with an integer and a format string; "{0:n2}" shows a number with
    ''' two decimals, for example 7 as 7.00.
    ''' </summary>
    Public Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
        Dim summaryFields = New List(Of Tuple(Of String, Integer, String)) From {
            New Tuple(Of String, Integer, String)(TotalQuantityFieldName, 0, "{0:n2}"),
            New Tuple(Of String, Integer, String)(SelectedQuantityFieldName, 0, "{0:n2}")
        }

        Return summaryFields
    End Function

    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        ' An empty list gives no column a fixed width.
        Return New List(Of Tuple(Of String, Integer))
    End Function

#End Region


End Class
