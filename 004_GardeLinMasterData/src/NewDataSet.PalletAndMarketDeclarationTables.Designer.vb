Option Strict Off
Option Explicit On

Partial Public Class NewDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class PalletDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletRow)
        
        Private columnPalletNo As Global.System.Data.DataColumn
        
        Private columnPalletType As Global.System.Data.DataColumn
        
        Private columnTrader As Global.System.Data.DataColumn
        
        Private columnStorageType As Global.System.Data.DataColumn
        
        Private columnCustomer As Global.System.Data.DataColumn
        
        Private columnPltSubmisProfile As Global.System.Data.DataColumn
        
        Private columnPartPltIndicator As Global.System.Data.DataColumn
        
        Private columnMixedPltIndicator As Global.System.Data.DataColumn
        
        Private columnAvailable As Global.System.Data.DataColumn
        
        Private columnStatus As Global.System.Data.DataColumn
        
        Private columnBlockID As Global.System.Data.DataColumn
        
        Private columnAccreditDate As Global.System.Data.DataColumn
        
        Private columnTransferInNo As Global.System.Data.DataColumn
        
        Private columnTransferOutNo As Global.System.Data.DataColumn
        
        Private columnTransferOutOrder As Global.System.Data.DataColumn
        
        Private columnTransferOutOrderLine As Global.System.Data.DataColumn
        
        Private columnSLOC As Global.System.Data.DataColumn
        
        Private columnDepot As Global.System.Data.DataColumn
        
        Private columnStore As Global.System.Data.DataColumn
        
        Private columnRoom As Global.System.Data.DataColumn
        
        Private columnRow As Global.System.Data.DataColumn
        
        Private columnPallet_Id As Global.System.Data.DataColumn
        
        Private columnPallets_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnPalletNo = New Global.System.Data.DataColumn("PalletNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnPalletNo)
            Me.columnPalletType = New Global.System.Data.DataColumn("PalletType", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnPalletType)
            Me.columnTrader = New Global.System.Data.DataColumn("Trader", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnTrader)
            Me.columnStorageType = New Global.System.Data.DataColumn("StorageType", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnStorageType)
            Me.columnCustomer = New Global.System.Data.DataColumn("Customer", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnCustomer)
            Me.columnPltSubmisProfile = New Global.System.Data.DataColumn("PltSubmisProfile", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnPltSubmisProfile)
            Me.columnPartPltIndicator = New Global.System.Data.DataColumn("PartPltIndicator", GetType(Boolean), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnPartPltIndicator)
            Me.columnMixedPltIndicator = New Global.System.Data.DataColumn("MixedPltIndicator", GetType(Boolean), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnMixedPltIndicator)
            Me.columnAvailable = New Global.System.Data.DataColumn("Available", GetType(Boolean), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnAvailable)
            Me.columnStatus = New Global.System.Data.DataColumn("Status", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnStatus)
            Me.columnBlockID = New Global.System.Data.DataColumn("BlockID", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnBlockID)
            Me.columnAccreditDate = New Global.System.Data.DataColumn("AccreditDate", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnAccreditDate)
            Me.columnTransferInNo = New Global.System.Data.DataColumn("TransferInNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnTransferInNo)
            Me.columnTransferOutNo = New Global.System.Data.DataColumn("TransferOutNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnTransferOutNo)
            Me.columnTransferOutOrder = New Global.System.Data.DataColumn("TransferOutOrder", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnTransferOutOrder)
            Me.columnTransferOutOrderLine = New Global.System.Data.DataColumn("TransferOutOrderLine", GetType(Long), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnTransferOutOrderLine)
            Me.columnSLOC = New Global.System.Data.DataColumn("SLOC", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnSLOC)
            Me.columnDepot = New Global.System.Data.DataColumn("Depot", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnDepot)
            Me.columnStore = New Global.System.Data.DataColumn("Store", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnStore)
            Me.columnRoom = New Global.System.Data.DataColumn("Room", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnRoom)
            Me.columnRow = New Global.System.Data.DataColumn("Row", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            Me.Columns.Add(Me.columnRow)
            Me.columnPallet_Id = New Global.System.Data.DataColumn("Pallet_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            Me.Columns.Add(Me.columnPallet_Id)
            Me.columnPallets_Id = New Global.System.Data.DataColumn("Pallets_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            Me.Columns.Add(Me.columnPallets_Id)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnPallet_Id}, true))
            Me.columnPalletNo.AllowDBNull = false
            Me.columnPalletNo.Namespace = ""
            Me.columnPalletType.AllowDBNull = false
            Me.columnPalletType.Namespace = ""
            Me.columnTrader.AllowDBNull = false
            Me.columnTrader.Namespace = ""
            Me.columnStorageType.AllowDBNull = false
            Me.columnStorageType.Namespace = ""
            Me.columnCustomer.Namespace = ""
            Me.columnPltSubmisProfile.Namespace = ""
            Me.columnPartPltIndicator.Namespace = ""
            Me.columnMixedPltIndicator.Namespace = ""
            Me.columnAvailable.Namespace = ""
            Me.columnStatus.Namespace = ""
            Me.columnStatus.MaxLength = 10
            Me.columnBlockID.Namespace = ""
            Me.columnBlockID.MaxLength = 10
            Me.columnAccreditDate.Namespace = ""
            Me.columnTransferInNo.Namespace = ""
            Me.columnTransferInNo.MaxLength = 20
            Me.columnTransferOutNo.Namespace = ""
            Me.columnTransferOutNo.MaxLength = 20
            Me.columnTransferOutOrder.Namespace = ""
            Me.columnTransferOutOrder.MaxLength = 10
            Me.columnTransferOutOrderLine.Namespace = ""
            Me.columnSLOC.Namespace = ""
            Me.columnSLOC.MaxLength = 5
            Me.columnDepot.Namespace = ""
            Me.columnStore.Namespace = ""
            Me.columnStore.MaxLength = 20
            Me.columnRoom.Namespace = ""
            Me.columnRoom.MaxLength = 2
            Me.columnRow.Namespace = ""
            Me.columnRow.MaxLength = 3
            Me.columnPallet_Id.AutoIncrement = true
            Me.columnPallet_Id.AllowDBNull = false
            Me.columnPallet_Id.Unique = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewPalletRow() As PalletRow
            Return CType(Me.NewRow,PalletRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.PalletRowChangedEvent) Is Nothing) Then
                RaiseEvent PalletRowChanged(Me, New PalletRowChangeEvent(CType(e.Row,PalletRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.PalletRowChangingEvent) Is Nothing) Then
                RaiseEvent PalletRowChanging(Me, New PalletRowChangeEvent(CType(e.Row,PalletRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.PalletRowDeletedEvent) Is Nothing) Then
                RaiseEvent PalletRowDeleted(Me, New PalletRowChangeEvent(CType(e.Row,PalletRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.PalletRowDeletingEvent) Is Nothing) Then
                RaiseEvent PalletRowDeleting(Me, New PalletRowChangeEvent(CType(e.Row,PalletRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemovePalletRow(ByVal row As PalletRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As NewDataSet = New NewDataSet()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "PalletDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class MarketDeclarationDataTable
        Inherits Global.System.Data.TypedTableBase(Of MarketDeclarationRow)
        
        Private column_Set As Global.System.Data.DataColumn
        
        Private columnDeclaration As Global.System.Data.DataColumn
        
        Private columnPallet_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "MarketDeclaration"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property _SetColumn() As Global.System.Data.DataColumn
            Get
                Return Me.column_Set
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property DeclarationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDeclaration
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Pallet_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPallet_Id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0"),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As MarketDeclarationRow
            Get
                Return CType(Me.Rows(index),MarketDeclarationRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MarketDeclarationRowChanging As MarketDeclarationRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MarketDeclarationRowChanged As MarketDeclarationRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MarketDeclarationRowDeleting As MarketDeclarationRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event MarketDeclarationRowDeleted As MarketDeclarationRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddMarketDeclarationRow(ByVal row As MarketDeclarationRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddMarketDeclarationRow(ByVal _Set As String, ByVal Declaration() As Byte, ByVal parentPalletRowByPallet_MarketDeclaration As PalletRow) As MarketDeclarationRow
            Dim rowMarketDeclarationRow As MarketDeclarationRow = CType(Me.NewRow,MarketDeclarationRow)
            Dim columnValuesArray() As Object = New Object() {_Set, Declaration, Nothing}
            If (Not (parentPalletRowByPallet_MarketDeclaration) Is Nothing) Then
                columnValuesArray(2) = parentPalletRowByPallet_MarketDeclaration(21)
            End If
            rowMarketDeclarationRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowMarketDeclarationRow)
            Return rowMarketDeclarationRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As MarketDeclarationDataTable = CType(MyBase.Clone,MarketDeclarationDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New MarketDeclarationDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.column_Set = MyBase.Columns("Set")
            Me.columnDeclaration = MyBase.Columns("Declaration")
            Me.columnPallet_Id = MyBase.Columns("Pallet_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.column_Set = New Global.System.Data.DataColumn("Set", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.column_Set)
            Me.columnDeclaration = New Global.System.Data.DataColumn("Declaration", GetType(Byte()), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnDeclaration)
            Me.columnPallet_Id = New Global.System.Data.DataColumn("Pallet_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnPallet_Id)
            Me.column_Set.AllowDBNull = false
            Me.column_Set.Namespace = ""
            Me.column_Set.MaxLength = 10
            Me.columnDeclaration.AllowDBNull = false
            Me.columnDeclaration.Namespace = ""
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewMarketDeclarationRow() As MarketDeclarationRow
            Return CType(Me.NewRow,MarketDeclarationRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New MarketDeclarationRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(MarketDeclarationRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.MarketDeclarationRowChangedEvent) Is Nothing) Then
                RaiseEvent MarketDeclarationRowChanged(Me, New MarketDeclarationRowChangeEvent(CType(e.Row,MarketDeclarationRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.MarketDeclarationRowChangingEvent) Is Nothing) Then
                RaiseEvent MarketDeclarationRowChanging(Me, New MarketDeclarationRowChangeEvent(CType(e.Row,MarketDeclarationRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.MarketDeclarationRowDeletedEvent) Is Nothing) Then
                RaiseEvent MarketDeclarationRowDeleted(Me, New MarketDeclarationRowChangeEvent(CType(e.Row,MarketDeclarationRow), e.Action))
            End If
        End Sub
        
    End Class
    
End Class
