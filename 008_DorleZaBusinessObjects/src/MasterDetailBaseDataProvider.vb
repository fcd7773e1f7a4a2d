''' <summary>
''' Turns a flat data table into a two-table master–detail dataset for selection grids: one master
''' row per group of rows sharing the given field values, carrying a count of those rows, and the
''' detail table keeping every original row. A relation links the two tables through the named
''' master and detail fields. Selection checkbox and quantity columns are then added to the tables.
''' Overridable properties let subclasses rename these columns or switch them off.
''' </summary>
Public Class MasterDetailBaseDataProvider

    Public Enum SummaryItemType
        Sum = 0
        Min = 1
        Max = 2
        Count = 3
        Average = 4
        Custom = 5
        None = 6
    End Enum

    Public Overridable ReadOnly Property CheckBoxMasterFieldName() As String
        Get
            Return "Selected"
        End Get
    End Property

    Public Overridable ReadOnly Property CheckBoxDetailFieldName() As String
        Get
            Return "Selected"
        End Get
    End Property

    Public Overridable ReadOnly Property SelectedQuantityFieldName() As String
        Get
            Return "SelectedQuantity"
        End Get
    End Property

    Public Overridable ReadOnly Property PackSelectedQuantityFieldName() As String
        Get
            Return "PackSelectedQuantity"
        End Get
    End Property

    Public Overridable ReadOnly Property TotalQuantityFieldName() As String
        Get
            Return "Quantity"
        End Get
    End Property

    Public Overridable ReadOnly Property MasterSelectEnabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property DetailSelectEnabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable ReadOnly Property QuantitySelectEnabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overridable Function GetDataSetFromDataTable(ByVal dt As DataTable, ByVal groupFields() As String, ByVal masterRelationField As String, ByVal detailRelationField As String) As DataSet

        ' Clone copies only the schema, so the master starts empty, with the Quantity column
        ' appended last.
        Dim masterDt As DataTable = dt.Clone
        Dim quantityColumn = New DataColumn(TotalQuantityFieldName, GetType(System.Int32))
        quantityColumn.DefaultValue = 0
        masterDt.Columns.Add(quantityColumn)

        ' Rows are grouped by the length-prefixed key built from groupFields, so the order of the
        ' fields changes the key.
        Dim groups = dt.AsEnumerable.GroupBy(Function(dr) GroupData(dr, groupFields))
        For Each g In groups
            ' The first row of each group supplies the master values; the count column missing
            ' from its ItemArray takes its default, and passing True accepts the row at once.
            Dim dr As DataRow = masterDt.LoadDataRow(g.First.ItemArray, True)
            ' When a source column named IsBin is true on the group's first row, the count is
            ' fixed at 1 rather than the group size.
            If dt.Columns.Contains("IsBin") AndAlso CBool(g.First()("IsBin")) Then
                'Bins have only one item in them
                dr(TotalQuantityFieldName) = 1
            Else
                dr(TotalQuantityFieldName) = g.Count
            End If
        Next
        masterDt.TableName = "Master"

        ' Copy keeps every source row and its data, so the detail holds all rows while the master
        ' holds one row per group.
        Dim detailDt As DataTable = dt.Copy()
        detailDt.TableName = "Detail"

        AddSelectionColumns(masterDt, detailDt)

        Dim masterDetailDs As DataSet = New DataSet
        masterDetailDs.Tables.Add(masterDt)
        masterDetailDs.Tables.Add(detailDt)

        ' The relation creates constraints, so master values in masterRelationField must be unique
        ' and each detail value must exist among them, or adding it throws.
        Dim relation As DataRelation = New DataRelation("Detail", masterDt.Columns(masterRelationField), detailDt.Columns(detailRelationField))
        masterDetailDs.Relations.Add(relation)

        Return masterDetailDs
    End Function

    ''' <summary>
    ''' The key is the field values, each prefixed by its length, appended in the given order, and a DBNull value appends as empty text.
    ''' </summary>
    Protected Friend Function GroupData(ByVal dr As DataRow, ByVal groupFields() As String) As String
        Dim result As New System.Text.StringBuilder()
        For Each g In groupFields
            Dim value As String = dr(g).ToString()
            ' Fields "AB","C" give "2:AB1:C" while "A","BC" give "1:A2:BC", so different splits of
            ' the same text never share a key.
            result.Append(value.Length).Append(":"c).Append(value)
        Next
        Return result.ToString
    End Function

    Protected Friend Sub AddSelectionColumns(ByVal masterDt As DataTable, ByVal detailDt As DataTable)

        Dim column As DataColumn

        If MasterSelectEnabled Then

            'Add Selection fields
            column = New DataColumn(CheckBoxMasterFieldName, GetType(System.Boolean))
            'Defaults to False when a new row is added
            column.DefaultValue = False
            'Add column to table
            masterDt.Columns.Add(column)
            ' The master checkbox is moved to the first column, while SelectedQuantity, added
            ' later, stays at the end.
            column.SetOrdinal(0)
        End If

        If QuantitySelectEnabled Then
            'Add Selection fields
            column = New DataColumn(SelectedQuantityFieldName, GetType(System.Int32))
            'Defaults to zero when a new row is added
            column.DefaultValue = 0
            'Add column to table
            masterDt.Columns.Add(column)
            ' Quantity selection adds SelectedQuantity to the master and PackSelectedQuantity to
            ' the detail, both defaulting to 0.
            detailDt.Columns.Add(New DataColumn(PackSelectedQuantityFieldName, GetType(System.Int32)) With {.DefaultValue = 0})
        End If


        If DetailSelectEnabled Then

            'Add Selection fields
            column = New DataColumn(CheckBoxDetailFieldName, GetType(System.Boolean))
            'Defaults to False when a new row is added
            column.DefaultValue = False
            'Add column to table
            detailDt.Columns.Add(column)
            ' Added after PackSelectedQuantity, the detail checkbox still ends up as the first
            ' detail column.
            column.SetOrdinal(0)
        End If
    End Sub


End Class
