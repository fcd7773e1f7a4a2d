Option Strict Off
Option Explicit On

' The typed DataSet that InventoryImporter fills from an Intritec file, one ImportData row per
' pack, written the way the typed-DataSet generator declares one (only the members it uses).

<Global.System.Serializable(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlRootAttribute("dsIntritecImport")>
Partial Public Class dsIntritecImport
    Inherits Global.System.Data.DataSet

    Private tableImportData As ImportDataDataTable

    Public Sub New()
        MyBase.New
        Me.DataSetName = "dsIntritecImport"
        Me.tableImportData = New ImportDataDataTable()
        MyBase.Tables.Add(Me.tableImportData)
    End Sub

    Public ReadOnly Property ImportData() As ImportDataDataTable
        Get
            Return Me.tableImportData
        End Get
    End Property

    Partial Public Class ImportDataDataTable
        Inherits Global.System.Data.TypedTableBase(Of ImportDataRow)

        Public Sub New()
            MyBase.New
            Me.TableName = "ImportData"
            For Each columnName As String In {"ExternalLoadNumber", "PackNumber", "PalletNumber", "ProductCode", "PalletType", "SupplierCode", "SupplierBlock"}
                MyBase.Columns.Add(New Global.System.Data.DataColumn(columnName, GetType(String), Nothing, Global.System.Data.MappingType.Element))
            Next
            For Each columnName As String In {"PackDate", "HarvestDate", "BestBeforeDate"}
                MyBase.Columns.Add(New Global.System.Data.DataColumn(columnName, GetType(Date), Nothing, Global.System.Data.MappingType.Element))
            Next
        End Sub

        Public Function NewImportDataRow() As ImportDataRow
            Return CType(Me.NewRow, ImportDataRow)
        End Function

        Public Sub AddImportDataRow(ByVal row As ImportDataRow)
            Me.Rows.Add(row)
        End Sub

        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ImportDataRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ImportDataRow)
        End Function
    End Class

    Partial Public Class ImportDataRow
        Inherits Global.System.Data.DataRow

        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub

        Public Property ExternalLoadNumber() As String
            Get
                Return CType(Me("ExternalLoadNumber"), String)
            End Get
            Set(ByVal value As String)
                Me("ExternalLoadNumber") = value
            End Set
        End Property

        Public Property PackNumber() As String
            Get
                Return CType(Me("PackNumber"), String)
            End Get
            Set(ByVal value As String)
                Me("PackNumber") = value
            End Set
        End Property

        Public Property PalletNumber() As String
            Get
                Return CType(Me("PalletNumber"), String)
            End Get
            Set(ByVal value As String)
                Me("PalletNumber") = value
            End Set
        End Property

        Public Property ProductCode() As String
            Get
                Return CType(Me("ProductCode"), String)
            End Get
            Set(ByVal value As String)
                Me("ProductCode") = value
            End Set
        End Property

        Public Property PalletType() As String
            Get
                Return CType(Me("PalletType"), String)
            End Get
            Set(ByVal value As String)
                Me("PalletType") = value
            End Set
        End Property

        Public Property SupplierCode() As String
            Get
                Return CType(Me("SupplierCode"), String)
            End Get
            Set(ByVal value As String)
                Me("SupplierCode") = value
            End Set
        End Property

        Public Property SupplierBlock() As String
            Get
                Return CType(Me("SupplierBlock"), String)
            End Get
            Set(ByVal value As String)
                Me("SupplierBlock") = value
            End Set
        End Property

        Public Property PackDate() As Date
            Get
                Return CType(Me("PackDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me("PackDate") = value
            End Set
        End Property

        Public Property HarvestDate() As Date
            Get
                Return CType(Me("HarvestDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me("HarvestDate") = value
            End Set
        End Property

        Public Property BestBeforeDate() As Date
            Get
                Return CType(Me("BestBeforeDate"), Date)
            End Get
            Set(ByVal value As Date)
                Me("BestBeforeDate") = value
            End Set
        End Property
    End Class

End Class
