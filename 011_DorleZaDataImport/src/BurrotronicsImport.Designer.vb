Option Strict Off
Option Explicit On

' The typed DataSet that InventoryImporter deserializes a Burrotronics file into: harvest loads
' holding pallets holding boxes, nested as in the file. Written the way the typed-DataSet
' generator declares one (only the members it uses).

<Global.System.Serializable(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlRootAttribute("BurrotronicsImport")>
Partial Public Class BurrotronicsImport
    Inherits Global.System.Data.DataSet

    Private tableHarvestLoad As HarvestLoadDataTable
    Private tablePallet As PalletDataTable
    Private tableBox As BoxDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "BurrotronicsImport"
        Me.tableHarvestLoad = New HarvestLoadDataTable()
        MyBase.Tables.Add(Me.tableHarvestLoad)
        Me.tablePallet = New PalletDataTable()
        MyBase.Tables.Add(Me.tablePallet)
        Me.tableBox = New BoxDataTable()
        MyBase.Tables.Add(Me.tableBox)
        Me.Relations.Add(New Global.System.Data.DataRelation("HarvestLoad_Pallet", Me.tableHarvestLoad.Columns("HarvestLoad_Id"), Me.tablePallet.Columns("HarvestLoad_Id"), False) With {.Nested = True})
        Me.Relations.Add(New Global.System.Data.DataRelation("Pallet_Box", Me.tablePallet.Columns("Pallet_Id"), Me.tableBox.Columns("Pallet_Id"), False) With {.Nested = True})
    End Sub

    Public ReadOnly Property HarvestLoad() As HarvestLoadDataTable
        Get
            Return Me.tableHarvestLoad
        End Get
    End Property

    Public ReadOnly Property Pallet() As PalletDataTable
        Get
            Return Me.tablePallet
        End Get
    End Property

    Public ReadOnly Property Box() As BoxDataTable
        Get
            Return Me.tableBox
        End Get
    End Property

    ''' <summary>
    ''' XmlSerializer hands the file's root element here; its content is read against the tables above.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        Me.ReadXml(reader)
    End Sub

    ''' <summary>
    ''' Adds the named columns to a table, then its hidden key columns; an auto-incremented key is
    ''' the parent side of a nested relation.
    ''' </summary>
    Private Shared Sub AddColumns(ByVal table As Global.System.Data.DataTable, ByVal columnNames As String(), ByVal ownKey As String, ByVal parentKey As String)
        For Each columnName As String In columnNames
            table.Columns.Add(New Global.System.Data.DataColumn(columnName, GetType(String), Nothing, Global.System.Data.MappingType.Element))
        Next
        If ownKey IsNot Nothing Then
            table.Columns.Add(New Global.System.Data.DataColumn(ownKey, GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden) With {.AutoIncrement = True})
        End If
        If parentKey IsNot Nothing Then
            table.Columns.Add(New Global.System.Data.DataColumn(parentKey, GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden))
        End If
    End Sub

    Partial Public Class HarvestLoadDataTable
        Inherits Global.System.Data.TypedTableBase(Of HarvestLoadRow)

        Public Sub New()
            MyBase.New
            Me.TableName = "HarvestLoad"
            AddColumns(Me, {"PlantingName"}, "HarvestLoad_Id", Nothing)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New HarvestLoadRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(HarvestLoadRow)
        End Function
    End Class

    Partial Public Class PalletDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletRow)

        Public Sub New()
            MyBase.New
            Me.TableName = "Pallet"
            AddColumns(Me, {"SSCCNo"}, "Pallet_Id", "HarvestLoad_Id")
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletRow)
        End Function
    End Class

    Partial Public Class BoxDataTable
        Inherits Global.System.Data.TypedTableBase(Of BoxRow)

        Public Sub New()
            MyBase.New
            Me.TableName = "Box"
            AddColumns(Me, {"OuterProductName", "SerialNo"}, Nothing, "Pallet_Id")
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New BoxRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(BoxRow)
        End Function
    End Class

    Partial Public Class HarvestLoadRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property PlantingName() As String
            Get
                Return CType(Me("PlantingName"), String)
            End Get
        End Property

        Public Function GetPalletRows() As PalletRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("HarvestLoad_Pallet")), PalletRow())
        End Function
    End Class

    Partial Public Class PalletRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property SSCCNo() As String
            Get
                Return CType(Me("SSCCNo"), String)
            End Get
        End Property

        Public Function GetBoxRows() As BoxRow()
            Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("Pallet_Box")), BoxRow())
        End Function
    End Class

    Partial Public Class BoxRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public ReadOnly Property OuterProductName() As String
            Get
                Return CType(Me("OuterProductName"), String)
            End Get
        End Property

        Public ReadOnly Property SerialNo() As String
            Get
                Return CType(Me("SerialNo"), String)
            End Get
        End Property
    End Class

End Class
