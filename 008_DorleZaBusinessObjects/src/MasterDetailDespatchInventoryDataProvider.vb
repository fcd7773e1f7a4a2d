Imports DorleZa.Interfaces
Imports DorleZa.Models
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Z.BulkOperations

''' <summary>
''' Master detail data provider for inventory within despatches
''' This class should follow the same pattern as MasterDetailDespatchBasicDataProvider.vb
''' </summary>
''' <remarks></remarks>
Public Class MasterDetailDespatchInventoryDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements IMasterDetailDataProvider

    Private _sysArgs As ISystemArguments

    ' Class level variables
    Private _useTouchOrders As Boolean
    Private _showOriginalPallets As Boolean

    ''' <summary>
    ''' Registry settings are read once here, so a later change only takes effect in a new instance.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me._sysArgs = sysArgs

        ' Load this class's local variables from the user's registry settings
        With Registry.AppReg(sysArgs)
            _useTouchOrders = .UseTouchOrders
            _showOriginalPallets = .ShowOriginalPallets
        End With
    End Sub
    ''' <summary>
    ''' This needs to be a separate name from the one in MasterDetailDataProviderBase
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property SysArgs As ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property

    ''' <summary>
    ''' These names must match columns in the despatch pack pallet data.
    ''' </summary>
    Private ReadOnly Property DetailKeyFieldName As String Implements IMasterDetailDataProvider.DetailKeyFieldName
        Get
            Return "PackID"
        End Get
    End Property

    Private ReadOnly Property MasterKeyFieldName As String Implements IMasterDetailDataProvider.MasterKeyFieldName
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
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property MasterSelectEnabled As Boolean
        Get
            Return MyBase.MasterSelectEnabled
        End Get
    End Property

    Public Overrides ReadOnly Property QuantitySelectEnabled As Boolean
        Get
            Return True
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

    Public ReadOnly Property TotalWeightFieldName As String
        Get
            Return "Weight"
        End Get
    End Property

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

    Public ReadOnly Property MixedMaterialEnabled As Boolean
        Get
            Return True
        End Get
    End Property

    Public Function GetMasterDetailData(args As IFilterArguments) As DataSet Implements IMasterDetailDataProvider.GetMasterDetailData
        ' Check to see if the arguments includes the despatch ids in the filter parameters. If not throw an exception
        ' Returning everything could be a disaster
        If Not args.FilterParameters.Any(Function(fp) fp.FieldName = "DespatchId") Then
            Throw New ApplicationException("Master Detail Despatch Data Provider: Despatch must be provided")
        End If

        ' Get the Despatch Ids
        Dim DespatchIds = args.FilterParameters.Where(Function(fp)
                                                          Return fp.FieldName = "DespatchId"
                                                      End Function).Select(Function(fp)
                                                                               Return fp.FieldValue
                                                                           End Function).FirstOrDefault

        ' Create the DespatchId list if it's not there already
        Dim fa As New vw_DespatchPackPalletSummary.FilterArguments

        If (TypeOf (DespatchIds) Is System.Collections.IList) Then
            fa.DespatchIds("=") = DespatchIds
        Else
            fa.DespatchIds("=") = {CInt(DespatchIds)}.ToList
        End If

        Dim dt = New vw_DespatchPackPalletSummary(_sysArgs, Nothing).ListAsDataTable(args)

        GetMasterDetailData = GetDataSetFromDataTable(dt, {"Pallet"}, "Pallet", "Pallet")
    End Function

    ''' <summary>
    ''' This function will create a master-detail dataset from a flat datatable. It implements the detailed interface a little
    ''' differently to the base class. The pallets (the masters) will be the aggregates of the detail Pack records (by pallet).
    ''' So we aggregate each group(on a particular pallet group) by sum (total packs in a pallet).
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetDataSetFromDataTable(dt As DataTable, groupFields() As String, masterRelationField As String,
                                             detailRelationField As String) As DataSet

        ' Go through the dt an add a PackQty column
        ' The summation field is the PackQuantity, so this needs to be populated
        Dim dc = New DataColumn(PackQuantityFieldName, GetType(Decimal))
        ' This column must exist before the roll-up, because the roll-up clones this schema and
        ' writes PackQuantity on every row it creates.
        dc.DefaultValue = 0
        dt.Columns.Add(dc)

        ' Roll up the packs
        dt = GetPackRollUpDataTable(dt)

        ' Now process the dt into a Master Data Table
        Dim MasterDT As DataTable = dt.Clone

        dc = New DataColumn(TotalQuantityFieldName, GetType(Decimal))
        dc.DefaultValue = 0
        MasterDT.Columns.Add(dc)

        ' After this line dc refers to the MixedMaterial column, which the loop and the ordinal
        ' move below rely on, so dc must not be reassigned before then.
        dc = New DataColumn(MixedMaterialFieldName, GetType(Boolean))
        dc.DefaultValue = False
        MasterDT.Columns.Add(dc)

        Dim q = dt.AsEnumerable.GroupBy(Function(dr) GroupData(dr, groupFields))

        For Each grp In q
            ' Create the new row and populate some of it from its detail

            Dim drMaster As DataRow = MasterDT.LoadDataRow(grp.First.ItemArray, True)

            ' Add in the quantity pack
            If _useTouchOrders Then

                ' Add the Total Packs
                drMaster.Item(TotalQuantityFieldName) = grp _
                        .Where(Function(dr)
                                   Return dr.Item("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg
                               End Function) _
                        .Sum(Function(dr) CInt(dr.Item(PackQuantityFieldName)))

                ' Add the Total Weights
                drMaster.Item(TotalWeightFieldName) = grp _
                        .Where(Function(dr)
                                   Return dr.Item("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg
                               End Function) _
                        .Sum(Function(dr) CDec(dr.Item(PackQuantityFieldName)))
            Else
                drMaster.Item(TotalQuantityFieldName) = grp _
                    .Sum(Function(dr) CDec(dr.Item(PackQuantityFieldName)))
            End If

            ' If at least half the packs are counted at pallet level (and not by weight) then regard as a mixed pallet
            Dim gr2 = grp.Where(
                    Function(gr)
                        Return gr.Item("CountUnitsAtPalletLevel") = True AndAlso gr.Item("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg
                    End Function
                )
            ' The division is not integer division, so three packs need two qualifying packs (2 >=
            ' 1.5) and one pack needs one.
            If gr2.Count >= grp.Count / 2 Then

                ' This overrides either total above, so the pallet counts as a single unit.
                drMaster.Item(TotalQuantityFieldName) = 1

                ' Get the total weight of all packs on the pallet
                Dim tot_weight = grp.Sum(Function(dr) CDec(dr.Item("Weight")))

                ' Avoids dividing by zero; the mixed material flag below is still set for this pallet.
                If tot_weight <> 0 Then

                ' Then change the pack quantity of those packs to represent their share of the total weight
                For Each row In gr2
                    ' Each qualifying pack gets its share of the pallet weight. E.g. packs of 300
                    ' kg and 100 kg on a 400 kg pallet become 0.75 and 0.25.
                    row.Item(PackQuantityFieldName) = CDec(row.Item("Weight")) / tot_weight
                Next
                End If

            End If

            ' Add in the mixed material flag (more than one product on the pallet)
            drMaster.Item(dc) = (grp.Select(Function(x) x.Item("ProductId")).Distinct().Count() > 1)
        Next

        MasterDT.TableName = "Master"

        ' The copy is taken after the loop so the detail rows carry the weight shares set above.
        Dim DetailDT As DataTable = dt.Copy
        DetailDT.TableName = "Detail"

        Dim ds As New DataSet

        AddSelectionColumns(MasterDT, DetailDT)

        ' The mixed material field for the master must be the last one
        dc.SetOrdinal(MasterDT.Columns.Count - 1)

        ' Both tables must be in the same DataSet before the relation is added. The relation also
        ' needs unique Pallet values in the master, which holds only while the grouping fields
        ' produce one master row per pallet.
        With ds
            .Tables.Add(MasterDT)
            .Tables.Add(DetailDT)
            .Relations.Add(New DataRelation("Detail", MasterDT.Columns(masterRelationField), DetailDT.Columns(detailRelationField)))
        End With

        Return ds
    End Function

    ''' <summary>
    ''' Take the raw data table (same as before)
    ''' Create a new applicable data table 
    ''' Copy over the first data row to the new table for each pallet and product
    ''' Update some fields based on a summation of over pallet detail data e.g update the PackQuantity to be the number of packs
    ''' rather than all the fruit - which is done elsewhere
    ''' </summary>
    ''' <param name="dt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetPackRollUpDataTable(dt As DataTable) As DataTable
        Dim PcktDT As DataTable = dt.Clone

        ' Key fields make the groups compare by pallet and product value; without Key, every row
        ' would form its own group.
        Dim q = dt.AsEnumerable.GroupBy(Function(dr) New With {Key .Pallet = dr.Item("Pallet"), Key .Product = dr.Item("Product")})

        ' Loop through the pallet and product groups
        For Each gr In q

            ' The weighed packs in the group
            Dim nonFruitPacks = gr.Where(Function(dr) dr.Item("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg)

            ' If there are any weighed packs then they are rolled up into one row
            If nonFruitPacks.Count > 0 Then

                ' Create the new row and populate some of it from its detail
                Dim drMaster As DataRow = PcktDT.LoadDataRow(nonFruitPacks.First.ItemArray, True)

                ' Sum the weight field based on the records being grouped. This will be the total weight of the group
                drMaster.Item(PackQuantityFieldName) = nonFruitPacks _
                                                          .Sum(Function(dr) CDec(dr.Item("Weight")))
            End If

            Dim fruitPacks = gr.Where(Function(dr) dr.Item("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg)

            If _useTouchOrders Then
                If fruitPacks.Count > 0 Then
                    Dim drDetail As DataRow = PcktDT.LoadDataRow(fruitPacks.First.ItemArray, True)

                    ' Add in the quantity pack
                    drDetail.Item(PackQuantityFieldName) = gr _
                                                                    .Where(Function(dr) dr.Item("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Count) _
                                                                    .Sum(Function(dr)
                                                                             Return CInt(dr.Item("FruitPerPack"))
                                                                         End Function) +
                                                            gr.Where(Function(dr)
                                                                         Return dr.Item("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Pack
                                                                     End Function).Count()
                End If
            Else
                If fruitPacks.Count > 0 Then
                    'add each pack to the new table
                    For Each dr In fruitPacks
                        Dim drDetail As DataRow = PcktDT.LoadDataRow(dr.ItemArray, True)
                        drDetail.Item(PackQuantityFieldName) = 1
                    Next
                End If
            End If
        Next
        Return PcktDT
    End Function
    ''' <summary>
    ''' The fields to be returned to populate Detail columns
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        Return {"Pack", "Product", "LineNumber"}
    End Function

    ''' <summary>
    ''' The fields to be returned to the Pallet grid for display
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        Return {"Pallet", "PalletProduct", "PalletTypeDescription", "DespatchRef", TotalQuantityFieldName}
    End Function
    ''' <summary>
    ''' Fields on the master to be summarised
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
        Dim li As New List(Of Tuple(Of String, Integer, String))

        li.Add(New Tuple(Of String, Integer, String)("Pallet", ColumnSummaryMethod.CountUnique, "{0}"))

        ' The weight summary only makes sense with touch orders, because only then is the master
        ' Weight replaced by the pallet's summed Kg quantity.
        If _useTouchOrders Then
            li.Add(New Tuple(Of String, Integer, String)("Weight", ColumnSummaryMethod.Sum, "{0:n3}"))
        End If

        Return li
    End Function
    ''' <summary>
    ''' The master fields to have a fixed width
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        ' An empty list means no master column has a fixed width.
        Dim li As New List(Of Tuple(Of String, Integer))

        Return li
    End Function
End Class
