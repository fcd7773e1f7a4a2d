Option Strict Off
Option Explicit On

Partial Public Class MasterDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ProductDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductRow)
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event ProductRowDeleted As ProductRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddProductRow(ByVal row As ProductRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddProductRow( _
                    ByVal ProductCode As String,  _
                    ByVal ProductDescription As String,  _
                    ByVal parentGradeRowByGrade_Product As GradeRow,  _
                    ByVal parentVarietyRowByVariety_Product As VarietyRow,  _
                    ByVal parentGrowingMethodRowByGrowingMethod_Product As GrowingMethodRow,  _
                    ByVal parentPackTypeRowByPackType_Product As PackTypeRow,  _
                    ByVal parentProductSizeRowByProductSize_Product As ProductSizeRow,  _
                    ByVal parentLabelIndicatorRowByLabelIndicator_Product As LabelIndicatorRow,  _
                    ByVal parentBrandRowByBrand_Product As BrandRow,  _
                    ByVal parentExporterRowByExporter_Product As ExporterRow,  _
                    ByVal ProductUnitTypeCode As String,  _
                    ByVal WeightKgs As Decimal,  _
                    ByVal Count As String,  _
                    ByVal FruitPieces As Integer,  _
                    ByVal TCEs As Decimal,  _
                    ByVal DeletedDate As Date,  _
                    ByVal GardeLinID As Integer,  _
                    ByVal PackagingCharge As Decimal,  _
                    ByVal ProductGroupCode As String,  _
                    ByVal parentPackingTreatmentRowByPackagingTreatment_Product As PackingTreatmentRow,  _
                    ByVal LabelTypeCode As String,  _
                    ByVal LabelProductText As String,  _
                    ByVal ExternalCode As String,  _
                    ByVal ExternalBarcode As String,  _
                    ByVal ProductOfText As String,  _
                    ByVal SendAsKgs As Boolean) As ProductRow
            Dim rowProductRow As ProductRow = CType(Me.NewRow,ProductRow)
            Dim columnValuesArray() As Object = New Object() {ProductCode, ProductDescription, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, ProductUnitTypeCode, WeightKgs, Count, FruitPieces, TCEs, DeletedDate, GardeLinID, PackagingCharge, ProductGroupCode, Nothing, LabelTypeCode, LabelProductText, ExternalCode, ExternalBarcode, ProductOfText, SendAsKgs}
            If (Not (parentGradeRowByGrade_Product) Is Nothing) Then
                columnValuesArray(2) = parentGradeRowByGrade_Product(0)
            End If
            If (Not (parentVarietyRowByVariety_Product) Is Nothing) Then
                columnValuesArray(3) = parentVarietyRowByVariety_Product(0)
            End If
            If (Not (parentGrowingMethodRowByGrowingMethod_Product) Is Nothing) Then
                columnValuesArray(4) = parentGrowingMethodRowByGrowingMethod_Product(0)
            End If
            If (Not (parentPackTypeRowByPackType_Product) Is Nothing) Then
                columnValuesArray(5) = parentPackTypeRowByPackType_Product(0)
            End If
            If (Not (parentProductSizeRowByProductSize_Product) Is Nothing) Then
                columnValuesArray(6) = parentProductSizeRowByProductSize_Product(0)
            End If
            If (Not (parentLabelIndicatorRowByLabelIndicator_Product) Is Nothing) Then
                columnValuesArray(7) = parentLabelIndicatorRowByLabelIndicator_Product(0)
            End If
            If (Not (parentBrandRowByBrand_Product) Is Nothing) Then
                columnValuesArray(8) = parentBrandRowByBrand_Product(0)
            End If
            If (Not (parentExporterRowByExporter_Product) Is Nothing) Then
                columnValuesArray(9) = parentExporterRowByExporter_Product(0)
            End If
            If (Not (parentPackingTreatmentRowByPackagingTreatment_Product) Is Nothing) Then
                columnValuesArray(19) = parentPackingTreatmentRowByPackagingTreatment_Product(0)
            End If
            rowProductRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowProductRow)
            Return rowProductRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProductDataTable = CType(MyBase.Clone,ProductDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProductDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnProductDescription = MyBase.Columns("ProductDescription")
            Me.columnGradeCode = MyBase.Columns("GradeCode")
            Me.columnVarietyCode = MyBase.Columns("VarietyCode")
            Me.columnGrowingMethodCode = MyBase.Columns("GrowingMethodCode")
            Me.columnPackTypeCode = MyBase.Columns("PackTypeCode")
            Me.columnProductSizeCode = MyBase.Columns("ProductSizeCode")
            Me.columnLabelIndicatorCode = MyBase.Columns("LabelIndicatorCode")
            Me.columnBrandCode = MyBase.Columns("BrandCode")
            Me.columnExporterCode = MyBase.Columns("ExporterCode")
            Me.columnProductUnitTypeCode = MyBase.Columns("ProductUnitTypeCode")
            Me.columnWeightKgs = MyBase.Columns("WeightKgs")
            Me.columnCount = MyBase.Columns("Count")
            Me.columnFruitPieces = MyBase.Columns("FruitPieces")
            Me.columnTCEs = MyBase.Columns("TCEs")
            Me.columnDeletedDate = MyBase.Columns("DeletedDate")
            Me.columnGardeLinID = MyBase.Columns("GardeLinId")
            Me.columnPackagingCharge = MyBase.Columns("PackagingCharge")
            Me.columnProductGroupCode = MyBase.Columns("ProductGroupCode")
            Me.columnPackagingTreatmentCode = MyBase.Columns("PackagingTreatmentCode")
            Me.columnLabelTypeCode = MyBase.Columns("LabelTypeCode")
            Me.columnLabelProductText = MyBase.Columns("LabelProductText")
            Me.columnExternalCode = MyBase.Columns("ExternalCode")
            Me.columnExternalBarcode = MyBase.Columns("ExternalBarcode")
            Me.columnProductOfText = MyBase.Columns("ProductOfText")
            Me.columnSendAsKgs = MyBase.Columns("SendAsKgs")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnProductDescription = New Global.System.Data.DataColumn("ProductDescription", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductDescription)
            Me.columnGradeCode = New Global.System.Data.DataColumn("GradeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGradeCode)
            Me.columnVarietyCode = New Global.System.Data.DataColumn("VarietyCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnVarietyCode)
            Me.columnGrowingMethodCode = New Global.System.Data.DataColumn("GrowingMethodCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowingMethodCode)
            Me.columnPackTypeCode = New Global.System.Data.DataColumn("PackTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackTypeCode)
            Me.columnProductSizeCode = New Global.System.Data.DataColumn("ProductSizeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSizeCode)
            Me.columnLabelIndicatorCode = New Global.System.Data.DataColumn("LabelIndicatorCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelIndicatorCode)
            Me.columnBrandCode = New Global.System.Data.DataColumn("BrandCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnBrandCode)
            Me.columnExporterCode = New Global.System.Data.DataColumn("ExporterCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExporterCode)
            Me.columnProductUnitTypeCode = New Global.System.Data.DataColumn("ProductUnitTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductUnitTypeCode)
            Me.columnWeightKgs = New Global.System.Data.DataColumn("WeightKgs", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnWeightKgs)
            Me.columnCount = New Global.System.Data.DataColumn("Count", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCount)
            Me.columnFruitPieces = New Global.System.Data.DataColumn("FruitPieces", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFruitPieces)
            Me.columnTCEs = New Global.System.Data.DataColumn("TCEs", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTCEs)
            Me.columnDeletedDate = New Global.System.Data.DataColumn("DeletedDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDeletedDate)
            Me.columnGardeLinID = New Global.System.Data.DataColumn("GardeLinId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            Me.columnGardeLinID.ExtendedProperties.Add("Generator_ColumnPropNameInRow", "GardeLinID")
            Me.columnGardeLinID.ExtendedProperties.Add("Generator_ColumnPropNameInTable", "GardeLinIDColumn")
            Me.columnGardeLinID.ExtendedProperties.Add("Generator_ColumnVarNameInTable", "columnGardeLinID")
            Me.columnGardeLinID.ExtendedProperties.Add("Generator_UserColumnName", "GardeLinId")
            MyBase.Columns.Add(Me.columnGardeLinID)
            Me.columnPackagingCharge = New Global.System.Data.DataColumn("PackagingCharge", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingCharge)
            Me.columnProductGroupCode = New Global.System.Data.DataColumn("ProductGroupCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductGroupCode)
            Me.columnPackagingTreatmentCode = New Global.System.Data.DataColumn("PackagingTreatmentCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackagingTreatmentCode)
            Me.columnLabelTypeCode = New Global.System.Data.DataColumn("LabelTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelTypeCode)
            Me.columnLabelProductText = New Global.System.Data.DataColumn("LabelProductText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelProductText)
            Me.columnExternalCode = New Global.System.Data.DataColumn("ExternalCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExternalCode)
            Me.columnExternalBarcode = New Global.System.Data.DataColumn("ExternalBarcode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExternalBarcode)
            Me.columnProductOfText = New Global.System.Data.DataColumn("ProductOfText", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductOfText)
            Me.columnSendAsKgs = New Global.System.Data.DataColumn("SendAsKgs", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSendAsKgs)
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.DefaultValue =CType("",String)
            Me.columnProductDescription.AllowDBNull = false
            Me.columnProductDescription.DefaultValue =CType("",String)
            Me.columnGradeCode.AllowDBNull = false
            Me.columnGradeCode.DefaultValue =CType("",String)
            Me.columnVarietyCode.AllowDBNull = false
            Me.columnVarietyCode.DefaultValue =CType("",String)
            Me.columnGrowingMethodCode.AllowDBNull = false
            Me.columnGrowingMethodCode.DefaultValue =CType("",String)
            Me.columnPackTypeCode.AllowDBNull = false
            Me.columnPackTypeCode.DefaultValue =CType("",String)
            Me.columnProductSizeCode.AllowDBNull = false
            Me.columnProductSizeCode.DefaultValue =CType("",String)
            Me.columnLabelIndicatorCode.AllowDBNull = false
            Me.columnLabelIndicatorCode.DefaultValue =CType("",String)
            Me.columnBrandCode.AllowDBNull = false
            Me.columnBrandCode.DefaultValue =CType("",String)
            Me.columnExporterCode.AllowDBNull = false
            Me.columnExporterCode.DefaultValue =CType("",String)
            Me.columnProductUnitTypeCode.AllowDBNull = false
            Me.columnProductUnitTypeCode.DefaultValue =CType("",String)
            Me.columnWeightKgs.AllowDBNull = false
            Me.columnWeightKgs.DefaultValue =CType(0,Decimal)
            Me.columnCount.AllowDBNull = false
            Me.columnCount.DefaultValue =CType("",String)
            Me.columnFruitPieces.AllowDBNull = false
            Me.columnFruitPieces.DefaultValue =CType(0,Integer)
            Me.columnTCEs.AllowDBNull = false
            Me.columnTCEs.DefaultValue =CType(0,Decimal)
            Me.columnDeletedDate.AllowDBNull = false
            Me.columnDeletedDate.DefaultValue =CType(columnDeletedDate_defaultValue,Date)
            Me.columnGardeLinID.AllowDBNull = false
            Me.columnGardeLinID.DefaultValue =CType(-1,Integer)
            Me.columnPackagingCharge.AllowDBNull = false
            Me.columnPackagingCharge.DefaultValue =CType(0,Decimal)
            Me.columnProductGroupCode.AllowDBNull = false
            Me.columnProductGroupCode.DefaultValue =CType("",String)
            Me.columnPackagingTreatmentCode.AllowDBNull = false
            Me.columnPackagingTreatmentCode.DefaultValue =CType("",String)
            Me.columnLabelTypeCode.AllowDBNull = false
            Me.columnLabelTypeCode.DefaultValue =CType("",String)
            Me.columnLabelProductText.AllowDBNull = false
            Me.columnLabelProductText.DefaultValue =CType("",String)
            Me.columnExternalCode.AllowDBNull = false
            Me.columnExternalCode.DefaultValue =CType("",String)
            Me.columnExternalBarcode.AllowDBNull = false
            Me.columnExternalBarcode.DefaultValue =CType("",String)
            Me.columnProductOfText.AllowDBNull = false
            Me.columnProductOfText.DefaultValue =CType("",String)
            Me.columnSendAsKgs.AllowDBNull = false
            Me.columnSendAsKgs.DefaultValue =False
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewProductRow() As ProductRow
            Return CType(Me.NewRow,ProductRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ProductRowChangedEvent) Is Nothing) Then
                RaiseEvent ProductRowChanged(Me, New ProductRowChangeEvent(CType(e.Row,ProductRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ProductRowChangingEvent) Is Nothing) Then
                RaiseEvent ProductRowChanging(Me, New ProductRowChangeEvent(CType(e.Row,ProductRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ProductRowDeletedEvent) Is Nothing) Then
                RaiseEvent ProductRowDeleted(Me, New ProductRowChangeEvent(CType(e.Row,ProductRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ProductRowDeletingEvent) Is Nothing) Then
                RaiseEvent ProductRowDeleting(Me, New ProductRowChangeEvent(CType(e.Row,ProductRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemoveProductRow(ByVal row As ProductRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As MasterDataSet = New MasterDataSet()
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
            attribute2.FixedValue = "ProductDataTable"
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
        
        Private Sub ProductDataTable_ColumnChanging(sender As Object, e As Global.System.Data.DataColumnChangeEventArgs)
            If (e.Column.ColumnName = Me.WeightKgsColumn.ColumnName) Then
            End If
            
        End Sub
        
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class _TablesDataTable
        Inherits Global.System.Data.TypedTableBase(Of _TablesRow)
        
        Private columnProduce As Global.System.Data.DataColumn
        
        Private columnVariety As Global.System.Data.DataColumn
        
        Private columnExporter As Global.System.Data.DataColumn
        
        Private columnSupplier As Global.System.Data.DataColumn
        
        Private columnGrower As Global.System.Data.DataColumn
        
        Private columnProductionArea As Global.System.Data.DataColumn
        
        Private columnProductGroup As Global.System.Data.DataColumn
        
        Private columnProductSize As Global.System.Data.DataColumn
        
        Private columnGrowingMethod As Global.System.Data.DataColumn
        
        Private columnPackType As Global.System.Data.DataColumn
        
        Private columnProductClass As Global.System.Data.DataColumn
        
        Private columnPalletType As Global.System.Data.DataColumn
        
        Private columnBinType As Global.System.Data.DataColumn
        
        Private columnBrand As Global.System.Data.DataColumn
        
        Private columnGrade As Global.System.Data.DataColumn
        
        Private columnLabelIndicator As Global.System.Data.DataColumn
        
        Private columnPackingTreatment As Global.System.Data.DataColumn
        
        Private columnProduct As Global.System.Data.DataColumn
        
        Private columnProductToPalletType As Global.System.Data.DataColumn
        
        Private columnPort As Global.System.Data.DataColumn
        
        Private columnCarrier As Global.System.Data.DataColumn
        
        Private columnCustomer As Global.System.Data.DataColumn
        
        Private columnShippingCompany As Global.System.Data.DataColumn
        
        Private columnMarket As Global.System.Data.DataColumn
        
        Private columnCustomerSuitability As Global.System.Data.DataColumn
        
        Private columnStorageType As Global.System.Data.DataColumn
        
        Private columnSubmissionProfile As Global.System.Data.DataColumn
        
        Private columnUsdaBlock As Global.System.Data.DataColumn
        
        Private columnPalletIndicatorType As Global.System.Data.DataColumn
        
        Private columnPalletIndicator As Global.System.Data.DataColumn
        
        Private columnSalesInvoiceFileProductMapping As Global.System.Data.DataColumn
        
        Private columnProblemRisk As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "_Tables"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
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
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ProduceColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProduce
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property VarietyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnVariety
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ExporterColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnExporter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SupplierColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSupplier
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property GrowerColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrower
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ProductionAreaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductionArea
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ProductGroupColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductGroup
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ProductSizeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductSize
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property GrowingMethodColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGrowingMethod
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PackTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPackType
            End Get
        End Property
        
    End Class
    
End Class
