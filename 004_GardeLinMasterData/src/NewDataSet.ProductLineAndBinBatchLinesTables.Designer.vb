Partial Public Class NewDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ProductLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductLineRow)
        
        Private columnProductLineNo As Global.System.Data.DataColumn
        
        Private columnMaterialNo As Global.System.Data.DataColumn
        
        Private columnTrader As Global.System.Data.DataColumn
        
        Private columnRPIN As Global.System.Data.DataColumn
        
        Private columnSubdivision As Global.System.Data.DataColumn
        
        Private columnMgmtArea As Global.System.Data.DataColumn
        
        Private columnOrchardName As Global.System.Data.DataColumn
        
        Private columnSubmisProfile As Global.System.Data.DataColumn
        
        Private columnProblemRisk As Global.System.Data.DataColumn
        
        Private columnGrower As Global.System.Data.DataColumn
        
        Private columnPacker As Global.System.Data.DataColumn
        
        Private columnSupplyGroup As Global.System.Data.DataColumn
        
        Private columnSGContract As Global.System.Data.DataColumn
        
        Private columnSGContractLine As Global.System.Data.DataColumn
        
        Private columnHarvestDate As Global.System.Data.DataColumn
        
        Private columnPackDate As Global.System.Data.DataColumn
        
        Private columnExpiryDate As Global.System.Data.DataColumn
        
        Private columnProductionProgram As Global.System.Data.DataColumn
        
        Private columnColourBand As Global.System.Data.DataColumn
        
        Private columnCustomer As Global.System.Data.DataColumn
        
        Private columnRun As Global.System.Data.DataColumn
        
        Private columnPackWeight As Global.System.Data.DataColumn
        
        Private columnBlockID As Global.System.Data.DataColumn
        
        Private columnProductLines_Id As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event ProductLineRowChanged As ProductLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event ProductLineRowDeleting As ProductLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event ProductLineRowDeleted As ProductLineRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Sub AddProductLineRow(ByVal row As ProductLineRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overloads Function AddProductLineRow( _
                    ByVal ProductLineNo As String,  _
                    ByVal MaterialNo As String,  _
                    ByVal Trader As String,  _
                    ByVal RPIN As String,  _
                    ByVal Subdivision As String,  _
                    ByVal MgmtArea As String,  _
                    ByVal OrchardName As String,  _
                    ByVal SubmisProfile As String,  _
                    ByVal ProblemRisk As String,  _
                    ByVal Grower As String,  _
                    ByVal Packer As String,  _
                    ByVal SupplyGroup As String,  _
                    ByVal SGContract As String,  _
                    ByVal SGContractLine As Integer,  _
                    ByVal HarvestDate As Date,  _
                    ByVal PackDate As Date,  _
                    ByVal ExpiryDate As Date,  _
                    ByVal ProductionProgram As String,  _
                    ByVal ColourBand As String,  _
                    ByVal Customer As String,  _
                    ByVal Run As String,  _
                    ByVal PackWeight As Decimal,  _
                    ByVal BlockID As String,  _
                    ByVal parentProductLinesRowByProductLines_ProductLine As ProductLinesRow) As ProductLineRow
            Dim rowProductLineRow As ProductLineRow = CType(Me.NewRow,ProductLineRow)
            Dim columnValuesArray() As Object = New Object() {ProductLineNo, MaterialNo, Trader, RPIN, Subdivision, MgmtArea, OrchardName, SubmisProfile, ProblemRisk, Grower, Packer, SupplyGroup, SGContract, SGContractLine, HarvestDate, PackDate, ExpiryDate, ProductionProgram, ColourBand, Customer, Run, PackWeight, BlockID, Nothing}
            If (Not (parentProductLinesRowByProductLines_ProductLine) Is Nothing) Then
                columnValuesArray(23) = parentProductLinesRowByProductLines_ProductLine(0)
            End If
            rowProductLineRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowProductLineRow)
            Return rowProductLineRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProductLineDataTable = CType(MyBase.Clone,ProductLineDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProductLineDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnProductLineNo = MyBase.Columns("ProductLineNo")
            Me.columnMaterialNo = MyBase.Columns("MaterialNo")
            Me.columnTrader = MyBase.Columns("Trader")
            Me.columnRPIN = MyBase.Columns("RPIN")
            Me.columnSubdivision = MyBase.Columns("Subdivision")
            Me.columnMgmtArea = MyBase.Columns("MgmtArea")
            Me.columnOrchardName = MyBase.Columns("OrchardName")
            Me.columnSubmisProfile = MyBase.Columns("SubmisProfile")
            Me.columnProblemRisk = MyBase.Columns("ProblemRisk")
            Me.columnGrower = MyBase.Columns("Grower")
            Me.columnPacker = MyBase.Columns("Packer")
            Me.columnSupplyGroup = MyBase.Columns("SupplyGroup")
            Me.columnSGContract = MyBase.Columns("SGContract")
            Me.columnSGContractLine = MyBase.Columns("SGContractLine")
            Me.columnHarvestDate = MyBase.Columns("HarvestDate")
            Me.columnPackDate = MyBase.Columns("PackDate")
            Me.columnExpiryDate = MyBase.Columns("ExpiryDate")
            Me.columnProductionProgram = MyBase.Columns("ProductionProgram")
            Me.columnColourBand = MyBase.Columns("ColourBand")
            Me.columnCustomer = MyBase.Columns("Customer")
            Me.columnRun = MyBase.Columns("Run")
            Me.columnPackWeight = MyBase.Columns("PackWeight")
            Me.columnBlockID = MyBase.Columns("BlockID")
            Me.columnProductLines_Id = MyBase.Columns("ProductLines_Id")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Private Sub InitClass()
            Me.columnProductLineNo = New Global.System.Data.DataColumn("ProductLineNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnProductLineNo)
            Me.columnMaterialNo = New Global.System.Data.DataColumn("MaterialNo", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnMaterialNo)
            Me.columnTrader = New Global.System.Data.DataColumn("Trader", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnTrader)
            Me.columnRPIN = New Global.System.Data.DataColumn("RPIN", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnRPIN)
            Me.columnSubdivision = New Global.System.Data.DataColumn("Subdivision", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnSubdivision)
            Me.columnMgmtArea = New Global.System.Data.DataColumn("MgmtArea", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnMgmtArea)
            Me.columnOrchardName = New Global.System.Data.DataColumn("OrchardName", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnOrchardName)
            Me.columnSubmisProfile = New Global.System.Data.DataColumn("SubmisProfile", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnSubmisProfile)
            Me.columnProblemRisk = New Global.System.Data.DataColumn("ProblemRisk", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnProblemRisk)
            Me.columnGrower = New Global.System.Data.DataColumn("Grower", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnGrower)
            Me.columnPacker = New Global.System.Data.DataColumn("Packer", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnPacker)
            Me.columnSupplyGroup = New Global.System.Data.DataColumn("SupplyGroup", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnSupplyGroup)
            Me.columnSGContract = New Global.System.Data.DataColumn("SGContract", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnSGContract)
            Me.columnSGContractLine = New Global.System.Data.DataColumn("SGContractLine", GetType(Integer), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnSGContractLine)
            Me.columnHarvestDate = New Global.System.Data.DataColumn("HarvestDate", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnHarvestDate)
            Me.columnPackDate = New Global.System.Data.DataColumn("PackDate", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnPackDate)
            Me.columnExpiryDate = New Global.System.Data.DataColumn("ExpiryDate", GetType(Date), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnExpiryDate)
            Me.columnProductionProgram = New Global.System.Data.DataColumn("ProductionProgram", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnProductionProgram)
            Me.columnColourBand = New Global.System.Data.DataColumn("ColourBand", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnColourBand)
            Me.columnCustomer = New Global.System.Data.DataColumn("Customer", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnCustomer)
            Me.columnRun = New Global.System.Data.DataColumn("Run", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnRun)
            Me.columnPackWeight = New Global.System.Data.DataColumn("PackWeight", GetType(Decimal), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnPackWeight)
            Me.columnBlockID = New Global.System.Data.DataColumn("BlockID", GetType(String), Nothing, Global.System.Data.MappingType.Attribute)
            MyBase.Columns.Add(Me.columnBlockID)
            Me.columnProductLines_Id = New Global.System.Data.DataColumn("ProductLines_Id", GetType(Integer), Nothing, Global.System.Data.MappingType.Hidden)
            MyBase.Columns.Add(Me.columnProductLines_Id)
            Me.columnProductLineNo.AllowDBNull = false
            Me.columnProductLineNo.Namespace = ""
            Me.columnMaterialNo.AllowDBNull = false
            Me.columnMaterialNo.Namespace = ""
            Me.columnMaterialNo.MaxLength = 7
            Me.columnTrader.AllowDBNull = false
            Me.columnTrader.Namespace = ""
            Me.columnRPIN.AllowDBNull = false
            Me.columnRPIN.Namespace = ""
            Me.columnSubdivision.AllowDBNull = false
            Me.columnSubdivision.Namespace = ""
            Me.columnSubdivision.MaxLength = 2
            Me.columnMgmtArea.Namespace = ""
            Me.columnMgmtArea.MaxLength = 5
            Me.columnOrchardName.Namespace = ""
            Me.columnOrchardName.MaxLength = 50
            Me.columnSubmisProfile.Namespace = ""
            Me.columnProblemRisk.Namespace = ""
            Me.columnGrower.Namespace = ""
            Me.columnGrower.MaxLength = 10
            Me.columnPacker.Namespace = ""
            Me.columnPacker.MaxLength = 10
            Me.columnSupplyGroup.Namespace = ""
            Me.columnSupplyGroup.MaxLength = 10
            Me.columnSGContract.Namespace = ""
            Me.columnSGContract.MaxLength = 10
            Me.columnSGContractLine.Namespace = ""
            Me.columnHarvestDate.AllowDBNull = false
            Me.columnHarvestDate.Namespace = ""
            Me.columnPackDate.Namespace = ""
            Me.columnExpiryDate.Namespace = ""
            Me.columnProductionProgram.Namespace = ""
            Me.columnColourBand.Namespace = ""
            Me.columnCustomer.Namespace = ""
            Me.columnRun.Namespace = ""
            Me.columnRun.MaxLength = 10
            Me.columnPackWeight.Namespace = ""
            Me.columnBlockID.Namespace = ""
            Me.columnBlockID.MaxLength = 10
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function NewProductLineRow() As ProductLineRow
            Return CType(Me.NewRow,ProductLineRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductLineRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductLineRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ProductLineRowChangedEvent) Is Nothing) Then
                RaiseEvent ProductLineRowChanged(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ProductLineRowChangingEvent) Is Nothing) Then
                RaiseEvent ProductLineRowChanging(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ProductLineRowDeletedEvent) Is Nothing) Then
                RaiseEvent ProductLineRowDeleted(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ProductLineRowDeletingEvent) Is Nothing) Then
                RaiseEvent ProductLineRowDeleting(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub RemoveProductLineRow(ByVal row As ProductLineRow)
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
            attribute2.FixedValue = "ProductLineDataTable"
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
    Partial Public Class BinBatchLinesDataTable
        Inherits Global.System.Data.TypedTableBase(Of BinBatchLinesRow)
        
        Private columnBinBatchLines_Id As Global.System.Data.DataColumn
        
        Private columnReferences_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "BinBatchLines"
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
        Public ReadOnly Property BinBatchLines_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnBinBatchLines_Id
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property References_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReferences_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As BinBatchLinesRow
            Get
                Return CType(Me.Rows(index),BinBatchLinesRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event BinBatchLinesRowChanging As BinBatchLinesRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event BinBatchLinesRowChanged As BinBatchLinesRowChangeEventHandler
        
    End Class
    
End Class
