' Builds a pallet-to-pack master/detail DataSet for one despatch. GetMasterDetailData requires a
' DespatchID filter, lists the pack and pallet summary view as a table and hands it to
' GetDataSetFromDataTable. That method first rolls packs up per pallet and product with
' GetPackRollUpDataTable. It then makes one master row per Pallet with a total quantity and a
' mixed-material flag, and uses the rolled-up rows as the detail. The field-name properties tie
' the columns built here to the names the visible-column lists report.
Imports Torvovia.Interfaces
Imports DorleZa.Interfaces

Public Class MasterDetailDespatchAllocateDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements IMasterDetailDataProvider

    ''' <summary>
    ''' Kept from construction and passed to the view when the data is listed.
    ''' </summary>
    Private _sysArgs As ISystemArguments
    Sub New(ByVal sysArgs As ISystemArguments)
        _sysArgs = sysArgs
    End Sub

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    ReadOnly Property DetailKeyFieldName As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PackID"
        End Get
    End Property

    ReadOnly Property MasterKeyFieldName As String Implements IMasterDetailDataProvider.MasterKeyFieldName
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
    ''' False, so GetVisibleDetailColumns never adds the detail check box column.
    ''' </summary>
    Public Overrides ReadOnly Property DetailSelectEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return MyBase.MasterSelectEnabled
        End Get
    End Property

    ''' <summary>
    ''' False, so GetVisibleMasterColumns never adds the selected quantity column.
    ''' </summary>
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

    ''' <summary>
    ''' GetDataSetFromDataTable reads the literal "Weight" column rather than this property.
    ''' </summary>
    Public ReadOnly Property TotalWeightFieldName As String
        Get
            Return "Weight"
        End Get
    End Property

    ''' <summary>
    ''' GetDataSetFromDataTable adds this column and GetPackRollUpDataTable fills it: summed
    ''' kilograms for kg packs and 1 for each unit pack.
    ''' </summary>
    Public ReadOnly Property PackQuantityFieldName As String
        Get
            Return "PackQuantity"
        End Get
    End Property

    Public ReadOnly Property MixedMaterialFieldName As String
        Get
            Return "MixedMaterial"
        End Get
    End Property

    ''' <summary>
    ''' Always True, so GetVisibleMasterColumns always lists the mixed-material flag.
    ''' </summary>
    Public ReadOnly Property MixedMaterialEnabled As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Throws ApplicationException when no filter parameter is named DespatchID. With several, the
    ''' first one's value is used, and CInt fails if that value can't convert to an integer.
    ''' </summary>
    Public Function GetMasterDetailData(ByVal args As IFilterArguments) As System.Data.DataSet Implements IMasterDetailDataProvider.GetMasterDetailData

        If Not args.FilterParameters.Any(Function(fp) fp.FieldName = "DespatchID") Then
            Throw New ApplicationException("Master Detail Despatch Allocate Data Provider: Despatch must be provided")
        End If

        Dim despId As Integer = args.FilterParameters.Where(Function(fp) fp.FieldName = "DespatchID").Select(Function(fp) CInt(fp.FieldValue)).FirstOrDefault

        Dim filterArgs As New vw_DespatchAllocatePackPalletSummary.FilterArguments
        filterArgs.DespatchId("=") = despId

        ' The view is listed with the caller's filter arguments, then grouped and related on its
        ' Pallet column.
        Dim dt As DataTable = New vw_DespatchAllocatePackPalletSummary(_sysArgs, Nothing).ListAsDataTable(args)
        Return GetDataSetFromDataTable(dt, {"Pallet"}, "Pallet", "Pallet")
    End Function

    Public Overrides Function GetDataSetFromDataTable(ByVal dt As DataTable, groupFields() As String, ByVal masterRelationField As String, ByVal detailRelationField As String) As DataSet
        ' Added to the caller's table before cloning, so the rolled-up table and the master clone
        ' both have it; the default 0 fills rows until the roll-up sets a value.
        Dim packQuantityColumn As New System.Data.DataColumn(PackQuantityFieldName, GetType(Decimal))
        packQuantityColumn.DefaultValue = 0
        dt.Columns.Add(packQuantityColumn)
        ' From here on dt is the rolled-up copy, not the caller's table.
        dt = GetPackRollUpDataTable(dt)

        ' Clone copies only the schema, so the master starts empty and gains two columns the
        ' detail lacks.
        Dim dtMaster As DataTable = dt.Clone
        Dim totalQuantityColumn As New System.Data.DataColumn(TotalQuantityFieldName, GetType(Decimal))
        totalQuantityColumn.DefaultValue = 0
        dtMaster.Columns.Add(totalQuantityColumn)

        Dim mixedMaterialColumn As New System.Data.DataColumn(MixedMaterialFieldName, GetType(Boolean))
        mixedMaterialColumn.DefaultValue = False
        dtMaster.Columns.Add(mixedMaterialColumn)


        Dim dataGroup As IEnumerable(Of IGrouping(Of String, DataRow))
        ' Groups by the key GroupData builds from groupFields, here Pallet, and each group becomes
        ' one master row.
        dataGroup = dt.AsEnumerable.GroupBy(Function(dr) GroupData(dr, groupFields))
        For Each g As IGrouping(Of String, DataRow) In dataGroup
            ' The master row takes every value of the group's first row and is stored with its
            ' changes accepted.
            Dim newDataRow As DataRow = dtMaster.LoadDataRow(g.First.ItemArray, True)
            ' The default total is the sum of pack quantities; one kg row of 12 plus two unit rows
            ' gives 14.
            newDataRow(TotalQuantityFieldName) = g.Sum(Function(dr) CDec(dr(PackQuantityFieldName)))
            ' Unit packs here are rows flagged to count at pallet level whose unit type is not Kg.
            Dim unitPack = g.Where(Function(gr) gr("CountUnitsAtPalletLevel") = True AndAlso gr("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg)
            ' With 3 rows, 2 unit packs pass since 2 >= 1.5; with 4 rows, 1 unit pack does not.
            If unitPack.Count >= (g.Count / 2) Then 'only divide into weight pack if greater than half pack (handles brassicas and coolstar out of pool)
                ' The pallet then counts as one. Each unit pack gets its share of the group's
                ' whole weight, so weights 10 and 30 give 0.25 and 0.75. A zero total weight
                ' leaves the unit packs' quantities as they are.
                newDataRow(TotalQuantityFieldName) = 1
                ' The sum covers the whole group, kg rows included, so unit pack shares add to
                ' less than 1 when kg rows carry weight.
                Dim totalWeight = g.Sum(Function(dr) CDec(dr("Weight")))
                For Each dr In unitPack
                    If totalWeight <> 0 Then dr(PackQuantityFieldName) = CDec(dr("Weight")) / totalWeight
                Next
            End If
            ' Flags the pallet when its rows hold more than one distinct ProductId.
            newDataRow(mixedMaterialColumn) = g.Select(Function(x) x("ProductId")).Distinct.Count > 1
        Next
        dtMaster.TableName = "Master"

        ' Copied after the loop so the detail rows carry the weight shares written into dt's unit
        ' packs.
        Dim dtDetail As DataTable = dt.Copy
        dtDetail.TableName = "Detail"
        AddSelectionColumns(dtMaster, dtDetail)

        Dim ds As New DataSet()
        ds.Tables.Add(dtMaster)
        ds.Tables.Add(dtDetail)
        ' The DataRelation also adds a unique constraint on the master column and a foreign key on
        ' the detail column, so it throws if master values repeat or a detail value has no master
        ' row.
        ds.Relations.Add(New DataRelation("Detail", dtMaster.Columns(masterRelationField), dtDetail.Columns(detailRelationField)))
        Return ds
    End Function

    Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
        ' One summary entry on the Pallet column, formatted with "{0}".
        Return New List(Of Tuple(Of String, Integer, String)) From {New Tuple(Of String, Integer, String)("Pallet", 3, "{0}")}
    End Function

    Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        Dim allFields As IEnumerable(Of String) = vw_DespatchAllocatePackPalletSummary.GetPackVisibleColumns
        ' Union drops duplicates, so a name already in the view's list is not repeated.
        If DetailSelectEnabled Then allFields = allFields.Union({CheckBoxDetailFieldName})
        Return allFields
    End Function

    Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        ' The total quantity column is always listed; the other columns follow the switch
        ' properties.
        Dim allFields As IEnumerable(Of String) = vw_DespatchAllocatePackPalletSummary.GetPalletVisibleColumns.Union({TotalQuantityFieldName})
        If MasterSelectEnabled Then allFields = allFields.Union({CheckBoxMasterFieldName})
        If QuantitySelectEnabled Then allFields = allFields.Union({SelectedQuantityFieldName})
        If MixedMaterialEnabled Then allFields = allFields.Union({MixedMaterialFieldName})
        Return allFields
    End Function

    Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        Return New List(Of Tuple(Of String, Integer))
    End Function

    ''' <summary>
    ''' Only the schema is cloned; rows are rebuilt per pallet and product pair, and the anonymous
    ''' type's Key fields make groups compare by value.
    ''' </summary>
    Private Function GetPackRollUpDataTable(ByVal dt As DataTable) As DataTable
        Dim dtCopy As DataTable = dt.Clone
        Dim dataGroup = dt.AsEnumerable.GroupBy(Function(dr) New With {Key .Pallet = dr("Pallet"), Key .Product = dr("Product")})
        For Each g In dataGroup
            ' All kg rows of a pair collapse into one row that keeps the first kg row's values but
            ' holds their summed Weight as PackQuantity, so 5 and 7 kg give 12.
            Dim kgPack = g.Where(Function(dr) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg)
            If kgPack.Count > 0 Then
                Dim newDataRow As DataRow = dtCopy.LoadDataRow(kgPack.First.ItemArray, True)
                newDataRow(PackQuantityFieldName) = kgPack.Sum(Function(dr) CDec(dr("Weight")))
            End If
            Dim unitPack = g.Where(Function(dr) dr("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg)
            If unitPack.Count > 0 Then
                'unit pack will always have a pack quantity of 1
                For Each dr In unitPack
                    ' Each unit row is copied one to one, after the pair's kg row.
                    Dim newDataRow As DataRow = dtCopy.LoadDataRow(dr.ItemArray, True)
                    newDataRow(PackQuantityFieldName) = 1
                Next
            End If
        Next
        ' For each pair, the kg row comes first, then its unit rows, in group order.
        Return dtCopy
    End Function

End Class
