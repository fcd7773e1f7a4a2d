' Builds a two-table master/detail DataSet of the packs on a despatch. Each master row sums up one
' pallet group, and the detail rows are the rolled-up packs linked to it. GetMasterDetailData
' requires a DespatchId filter, lists the pallet summary view and passes the table to
' GetDataSetFromDataTable. That method first collapses rows per pallet, product and
' pallet-or-batch through GetPackRollUpDataTable, then fills the master totals and links the
' tables. The UseTouchOrders registry flag, read once in the constructor, decides whether Kg and
' counted units are kept apart and which columns are shown.
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports DorleZa.Models
Public Class MasterDetailDespatchDataProvider
    Inherits MasterDetailBaseDataProvider
    Implements IMasterDetailDataProvider

    ''' <summary>
    ''' Both flags are read only in the constructor, so a registry change later does not reach an
    ''' existing instance.
    ''' </summary>
    Dim _useTouchOrders, _showOriginalPallets As Boolean
    Public Sub New(sysArgs As ISystemArguments)
        _sysArgs = sysArgs
        With Registry.AppReg(sysArgs)
            _useTouchOrders = .UseTouchOrders
            _showOriginalPallets = .ShowOriginalPallets
        End With
    End Sub

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return _sysArgs
        End Get
    End Property
    Private _sysArgs As ISystemArguments

    ''' <summary>
    ''' Implemented privately, so this value is reachable only through the interface.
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
        ' Only the first DespatchId parameter's value is used when several are present.
        If Not args.FilterParameters.Any(Function(fp As IFilterParameter) fp.FieldName = "DespatchId") Then Throw New ApplicationException("Master Detail Despatch Data Provider: Despatch must be provided")
        Dim kId As Object = args.FilterParameters.Where(Function(fp As IFilterParameter) fp.FieldName = "DespatchId").Select(Function(fp As IFilterParameter) fp.FieldValue).FirstOrDefault

        Dim fltArgs As New vw_DespatchPackPalletSummary.FilterArguments
        ' A list value is taken as a set of ids, and any other value goes through CInt, so it must
        ' convert to an integer or the conversion throws.
        If TypeOf (kId) Is IList Then
            fltArgs.DespatchIds("=") = CType(kId, IList)
        Else
            fltArgs.DespatchIds("=") = {CInt(kId)}.ToList
        End If
        Dim vw As New vw_DespatchPackPalletSummary(_sysArgs, Nothing)
        Dim dt = vw.ListAsDataTable(args)

        ' Grouping and the relation both use Pallet, giving one master row per pallet value joined
        ' to its pack rows.
        Return GetDataSetFromDataTable(dt, {"Pallet"}, "Pallet", "Pallet")
    End Function

    Public Overrides Function GetDataSetFromDataTable(dt As DataTable, groupFields() As String, masterRelationField As String, detailRelationField As String) As DataSet
        'add packquantitycolumn 
        Dim pqCol = New DataColumn(PackQuantityFieldName, GetType(Decimal)) With {.DefaultValue = 0}
        ' The column is added to the caller's table, so passing a table that already has a
        ' PackQuantity column makes Add throw a DuplicateNameException.
        dt.Columns.Add(pqCol)

        ' From here dt is the rolled-up table, so the quantity edits in the loop below land in it
        ' and carry into the Detail copy.
        dt = GetPackRollUpDataTable(dt)

        Dim masterTable As DataTable = dt.Clone
        Dim col As DataColumn
        col = New DataColumn(TotalQuantityFieldName, GetType(Decimal))
        col.DefaultValue = 0
        masterTable.Columns.Add(col)


        col = New DataColumn(MixedMaterialFieldName, GetType(Boolean))
        col.DefaultValue = False
        masterTable.Columns.Add(col)


        Dim ds As DataSet
        Dim gd = dt.AsEnumerable.GroupBy(Function(dr As DataRow) GroupData(dr, groupFields))

        For Each grp In gd
            ' The group's first row supplies every other master column, and LoadDataRow with True
            ' commits the new row as unchanged.
            Dim nw As DataRow = masterTable.LoadDataRow(grp.First.ItemArray, True)
            If _useTouchOrders Then
                ' After the roll-up a Kg row's PackQuantity holds its summed weight, so it goes to
                ' Weight and not the count; a count row of 25 plus a Kg row of 12.5 gives
                ' TotalQuantity 25 and Weight 12.5.
                nw(TotalQuantityFieldName) = grp.Where(Function(dr As DataRow) dr("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg).Sum(Function(dr As DataRow) CInt(dr(PackQuantityFieldName)))
                nw(TotalWeightFieldName) = grp.Where(Function(dr As DataRow) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg).Sum(Function(dr As DataRow) CDec(dr(PackQuantityFieldName)))
            Else
                ' Here non-Kg rows carry 1 each and Kg rows carry their summed weight, so both
                ' feed one total.
                nw(TotalQuantityFieldName) = grp.Sum(Function(dr As DataRow) CDec(dr(PackQuantityFieldName)))
            End If
            'now if there is more 50% weighing in the group replace all 'fruit' entries with 1 pack entry only as the scanner only prints a single pack label per sscan... too confusing to allow 3 scans for only one pack... but if there is 50% then assume it is all single pack entries, not im pallets..
            Dim fruitWeighingGroup = grp.Where(Function(gr As DataRow) gr("CountUnitsAtPalletLevel") = True AndAlso gr("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg)
            'ignore all other sngle pack items


            If fruitWeighingGroup.Count >= grp.Count / 2 Then
                ' The halving is floating division, so 2 qualifying rows in a group of 3 (2 >=
                ' 1.5) or of 4 (2 >= 2) switch the pallet to a single unit, while 1 of 3 does not.
                nw(TotalQuantityFieldName) = 1
                Dim totWeight = grp.Sum(Function(dr As DataRow) CDec(dr("Weight")))
                ' With zero total weight, the ratio step is skipped.
                If totWeight <> 0 Then
                For Each gr In fruitWeighingGroup
                    ' Each qualifying row gets its share of the group's total weight, so weights
                    ' 30 and 10 out of 40 become 0.75 and 0.25. The total includes every row of
                    ' the group, so the shares add up to less than 1 when other rows carry weight.
                    gr(PackQuantityFieldName) = CDec(gr("Weight")) / totWeight
                Next
                End If
            End If

            ' True when the group holds more than one distinct ProductId.
            nw(MixedMaterialFieldName) = (From x As DataRow In grp Select x("ProductId")).Distinct.Count > 1

        Next

        masterTable.TableName = "Master"
        ' Copy takes both schema and data, including the weight shares written above.
        Dim detailTable As DataTable = dt.Copy
        detailTable.TableName = "Detail"

        AddSelectionColumns(masterTable, detailTable)

        ' col still refers to the MixedMaterial column, which is moved to the end after the
        ' selection columns are added.
        col.SetOrdinal(masterTable.Columns.Count - 1)
        ds = New DataSet()
        ds.Tables.Add(masterTable)
        ds.Tables.Add(detailTable)

        ' With the default constraints, master values in the relation column must be unique and
        ' each detail value must exist in the master, or Add throws.
        ds.Relations.Add(New DataRelation("Detail",
                                          masterTable.Columns(masterRelationField),
                                          detailTable.Columns(detailRelationField)))
        Return ds

    End Function

    Private Function GetPackRollUpDataTable(dt As DataTable) As DataTable
        'groups all pack qty's per pallet and product into one value
        Dim masterTable As DataTable = dt.Clone

        ' When false, the third key repeats Pallet, so rows group by pallet and product only.
        Dim groupFld As String = If(GroupDataByBatch, "BatchId", "Pallet")
        ' The anonymous type's Key fields make groups compare by all three values.
        Dim gd = dt.AsEnumerable.GroupBy(Function(row As DataRow) New With {Key .Pallet = row("Pallet"), Key .Product = row("Product"), Key .Batch = row(groupFld)})

        For Each gr In gd

            Dim fruitWeighingGroup = gr.Where(Function(dr As DataRow) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Kg)

            If fruitWeighingGroup.Count > 0 Then
                ' All Kg rows of a group collapse into one row, using the first Kg row as the
                ' template.
                Dim nw = masterTable.LoadDataRow(fruitWeighingGroup.First.ItemArray, True)
                ' This sums Weight over the group's Kg rows and stores it on a single row.
                nw(PackQuantityFieldName) = fruitWeighingGroup.Sum(Function(dr As DataRow) CDec(dr("Weight")))
            End If

            Dim countWeighingGroup = gr.Where(Function(dr As DataRow) dr("OrderUnitTypeID") <> OrderUnitType.OrderUnitTypeIndex.Kg)
            If _useTouchOrders Then
                If countWeighingGroup.Count > 0 Then
                    Dim nw = masterTable.LoadDataRow(countWeighingGroup.First.ItemArray, True)
                    ' Count rows add their FruitPerPack and Pack rows add 1 each; other non-Kg
                    ' types add nothing. Count rows of 12 and 10 plus 3 Pack rows give 25.
                    nw(PackQuantityFieldName) = gr.Where(Function(dr As DataRow) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Count).Sum(Function(dr As DataRow) CInt(dr("FruitPerPack"))) + gr.Where(Function(dr As DataRow) dr("OrderUnitTypeID") = OrderUnitType.OrderUnitTypeIndex.Pack).Count
                End If

            Else
                If countWeighingGroup.Count > 0 Then
                    ' Each non-Kg row of the group is appended with quantity 1.
                    For Each frit In countWeighingGroup
                        ' LoadDataRow returns the appended row, so its quantity is set in place.
                        masterTable.LoadDataRow(frit.ItemArray, True)(PackQuantityFieldName) = 1
                    Next

                End If
            End If
        Next
        Return masterTable
    End Function


    Public Function GetVisibleDetailColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleDetailColumns
        ' Union drops duplicates, so a name already in the base list is not repeated.
        Dim rtn = vw_DespatchPackPalletSummary.GetPackVisibleColumns(_useTouchOrders)
        If _useTouchOrders Then rtn = rtn.Union({PackQuantityFieldName})
        If DetailSelectEnabled Then rtn = rtn.Union({CheckBoxDetailFieldName})
        Return rtn
    End Function


    Public Function GetVisibleMasterColumns() As IEnumerable(Of String) Implements IMasterDetailDataProvider.GetVisibleMasterColumns
        Dim rtn = vw_DespatchPackPalletSummary.GetPalletVisibleColumns(_useTouchOrders).Union({TotalQuantityFieldName})
        If _useTouchOrders Then rtn = rtn.Union({TotalWeightFieldName})
        If MasterSelectEnabled Then rtn = rtn.Union({CheckBoxMasterFieldName})
        If QuantitySelectEnabled Then rtn = rtn.Union({SelectedQuantityFieldName})
        If MixedMaterialEnabled Then rtn = rtn.Union({MixedMaterialFieldName})
        Return rtn
    End Function

    ''' <summary>
    ''' Each tuple holds a field name, a summary kind code and a format string. The Weight summary
    ''' matches Weight being a visible master column only under touch orders.
    ''' </summary>
    Public Function GetSummaryFields() As IEnumerable(Of Tuple(Of String, Integer, String)) Implements IMasterDetailDataProvider.GetSummaryFields
        Dim lstResult As New List(Of Tuple(Of String, Integer, String))
        lstResult.Add(New Tuple(Of String, Integer, String)("Pallet", 3, "{0}")) 'count the Pallet Field
        If _useTouchOrders Then
            lstResult.Add(New Tuple(Of String, Integer, String)("Weight", 0, "{0:n3}")) 'sum the Weight field
        End If
        Return lstResult
    End Function


    Public Function GetFixedWidthFields() As IEnumerable(Of Tuple(Of String, Integer)) Implements IMasterDetailDataProvider.GetFixedWidthFields
        ' Returns an empty list, so no field gets a fixed width.
        Return New List(Of Tuple(Of String, Integer))
    End Function

    ''' <summary>
    ''' GetPackRollUpDataTable reads this field each time it runs, so it must be set before
    ''' GetMasterDetailData is called.
    ''' </summary>
    Public GroupDataByBatch As Boolean = False


End Class
