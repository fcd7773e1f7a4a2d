Partial Public Class DataSyncDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class ProductLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductLineRow)
        
        Private columnProductLineCode As Global.System.Data.DataColumn
        
        Private columnProductionRunCode As Global.System.Data.DataColumn
        
        Private columnProductCode As Global.System.Data.DataColumn
        
        Private columnHarvestDate As Global.System.Data.DataColumn
        
        Private columnPackDate As Global.System.Data.DataColumn
        
        Private columnExpiryDate As Global.System.Data.DataColumn
        
        Private columnCustomerCode As Global.System.Data.DataColumn
        
        Private columnGardeLinId As Global.System.Data.DataColumn
        
        Private columnSubmissionQuantity As Global.System.Data.DataColumn
        
        Private columnProductSubmissionCode As Global.System.Data.DataColumn
        
        Private columnSendingOrganisationCode As Global.System.Data.DataColumn
        
        Private columnOrganisationCode As Global.System.Data.DataColumn
        
        Private columnSupplierCode As Global.System.Data.DataColumn
        
        Private columnSubmissionDate As Global.System.Data.DataColumn
        
        Private columnSiteCode As Global.System.Data.DataColumn
        
        Private columnUsdaBlock As Global.System.Data.DataColumn
        
        Private columnCustomerSuitability As Global.System.Data.DataColumn
        
        Private columnSubmissionProfile As Global.System.Data.DataColumn
        
        Private columnLabelIndicator As Global.System.Data.DataColumn
        
        Private columnGrowerCode As Global.System.Data.DataColumn
        
        Private columnImportedFromFile As Global.System.Data.DataColumn
        
        Private columnPackhouseCode As Global.System.Data.DataColumn
        
        Private columnProblemRiskCode As Global.System.Data.DataColumn
        
        Private columnProductionAreaCode As Global.System.Data.DataColumn
        
        Private Shared columnHarvestDate_defaultValue As Date
        
        Private Shared columnPackDate_defaultValue As Date
        
        Private Shared columnExpiryDate_defaultValue As Date
        
        Private Shared columnSubmissionDate_defaultValue As Date
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event ProductLineRowChanging As ProductLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event ProductLineRowChanged As ProductLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event ProductLineRowDeleting As ProductLineRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event ProductLineRowDeleted As ProductLineRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddProductLineRow(ByVal row As ProductLineRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddProductLineRow( _
                    ByVal ProductLineCode As String,  _
                    ByVal parentProductionRunRowByProductionRun_ProductLine As ProductionRunRow,  _
                    ByVal ProductCode As String,  _
                    ByVal HarvestDate As Date,  _
                    ByVal PackDate As Date,  _
                    ByVal ExpiryDate As Date,  _
                    ByVal CustomerCode As String,  _
                    ByVal GardeLinId As Integer,  _
                    ByVal SubmissionQuantity As Decimal,  _
                    ByVal ProductSubmissionCode As String,  _
                    ByVal SendingOrganisationCode As String,  _
                    ByVal OrganisationCode As String,  _
                    ByVal SupplierCode As String,  _
                    ByVal SubmissionDate As Date,  _
                    ByVal SiteCode As String,  _
                    ByVal UsdaBlock As String,  _
                    ByVal CustomerSuitability As String,  _
                    ByVal SubmissionProfile As String,  _
                    ByVal LabelIndicator As String,  _
                    ByVal GrowerCode As String,  _
                    ByVal ImportedFromFile As Boolean,  _
                    ByVal PackhouseCode As String,  _
                    ByVal ProblemRiskCode As String,  _
                    ByVal ProductionAreaCode As String) As ProductLineRow
            Dim rowProductLineRow As ProductLineRow = CType(Me.NewRow,ProductLineRow)
            Dim columnValuesArray() As Object = New Object() {ProductLineCode, Nothing, ProductCode, HarvestDate, PackDate, ExpiryDate, CustomerCode, GardeLinId, SubmissionQuantity, ProductSubmissionCode, SendingOrganisationCode, OrganisationCode, SupplierCode, SubmissionDate, SiteCode, UsdaBlock, CustomerSuitability, SubmissionProfile, LabelIndicator, GrowerCode, ImportedFromFile, PackhouseCode, ProblemRiskCode, ProductionAreaCode}
            If (Not (parentProductionRunRowByProductionRun_ProductLine) Is Nothing) Then
                columnValuesArray(1) = parentProductionRunRowByProductionRun_ProductLine(0)
            End If
            rowProductLineRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowProductLineRow)
            Return rowProductLineRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As ProductLineDataTable = CType(MyBase.Clone,ProductLineDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New ProductLineDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnProductLineCode = MyBase.Columns("ProductLineCode")
            Me.columnProductionRunCode = MyBase.Columns("ProductionRunCode")
            Me.columnProductCode = MyBase.Columns("ProductCode")
            Me.columnHarvestDate = MyBase.Columns("HarvestDate")
            Me.columnPackDate = MyBase.Columns("PackDate")
            Me.columnExpiryDate = MyBase.Columns("ExpiryDate")
            Me.columnCustomerCode = MyBase.Columns("CustomerCode")
            Me.columnGardeLinId = MyBase.Columns("GardeLinId")
            Me.columnSubmissionQuantity = MyBase.Columns("SubmissionQuantity")
            Me.columnProductSubmissionCode = MyBase.Columns("ProductSubmissionCode")
            Me.columnSendingOrganisationCode = MyBase.Columns("SendingOrganisationCode")
            Me.columnOrganisationCode = MyBase.Columns("OrganisationCode")
            Me.columnSupplierCode = MyBase.Columns("SupplierCode")
            Me.columnSubmissionDate = MyBase.Columns("SubmissionDate")
            Me.columnSiteCode = MyBase.Columns("SiteCode")
            Me.columnUsdaBlock = MyBase.Columns("UsdaBlock")
            Me.columnCustomerSuitability = MyBase.Columns("CustomerSuitability")
            Me.columnSubmissionProfile = MyBase.Columns("SubmissionProfile")
            Me.columnLabelIndicator = MyBase.Columns("LabelIndicator")
            Me.columnGrowerCode = MyBase.Columns("GrowerCode")
            Me.columnImportedFromFile = MyBase.Columns("ImportedFromFile")
            Me.columnPackhouseCode = MyBase.Columns("PackhouseCode")
            Me.columnProblemRiskCode = MyBase.Columns("ProblemRiskCode")
            Me.columnProductionAreaCode = MyBase.Columns("ProductionAreaCode")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnProductLineCode = New Global.System.Data.DataColumn("ProductLineCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductLineCode)
            Me.columnProductionRunCode = New Global.System.Data.DataColumn("ProductionRunCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductionRunCode)
            Me.columnProductCode = New Global.System.Data.DataColumn("ProductCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductCode)
            Me.columnHarvestDate = New Global.System.Data.DataColumn("HarvestDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnHarvestDate)
            Me.columnPackDate = New Global.System.Data.DataColumn("PackDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackDate)
            Me.columnExpiryDate = New Global.System.Data.DataColumn("ExpiryDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExpiryDate)
            Me.columnCustomerCode = New Global.System.Data.DataColumn("CustomerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerCode)
            Me.columnGardeLinId = New Global.System.Data.DataColumn("GardeLinId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinId)
            Me.columnSubmissionQuantity = New Global.System.Data.DataColumn("SubmissionQuantity", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubmissionQuantity)
            Me.columnProductSubmissionCode = New Global.System.Data.DataColumn("ProductSubmissionCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductSubmissionCode)
            Me.columnSendingOrganisationCode = New Global.System.Data.DataColumn("SendingOrganisationCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSendingOrganisationCode)
            Me.columnOrganisationCode = New Global.System.Data.DataColumn("OrganisationCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrganisationCode)
            Me.columnSupplierCode = New Global.System.Data.DataColumn("SupplierCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSupplierCode)
            Me.columnSubmissionDate = New Global.System.Data.DataColumn("SubmissionDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubmissionDate)
            Me.columnSiteCode = New Global.System.Data.DataColumn("SiteCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSiteCode)
            Me.columnUsdaBlock = New Global.System.Data.DataColumn("UsdaBlock", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUsdaBlock)
            Me.columnCustomerSuitability = New Global.System.Data.DataColumn("CustomerSuitability", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCustomerSuitability)
            Me.columnSubmissionProfile = New Global.System.Data.DataColumn("SubmissionProfile", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubmissionProfile)
            Me.columnLabelIndicator = New Global.System.Data.DataColumn("LabelIndicator", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLabelIndicator)
            Me.columnGrowerCode = New Global.System.Data.DataColumn("GrowerCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGrowerCode)
            Me.columnImportedFromFile = New Global.System.Data.DataColumn("ImportedFromFile", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportedFromFile)
            Me.columnPackhouseCode = New Global.System.Data.DataColumn("PackhouseCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPackhouseCode)
            Me.columnProblemRiskCode = New Global.System.Data.DataColumn("ProblemRiskCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProblemRiskCode)
            Me.columnProductionAreaCode = New Global.System.Data.DataColumn("ProductionAreaCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductionAreaCode)
            Me.columnProductLineCode.AllowDBNull = false
            Me.columnProductLineCode.DefaultValue = CType("",String)
            Me.columnProductionRunCode.AllowDBNull = false
            Me.columnProductionRunCode.DefaultValue = CType("",String)
            Me.columnProductCode.AllowDBNull = false
            Me.columnProductCode.DefaultValue = CType("",String)
            Me.columnHarvestDate.AllowDBNull = false
            Me.columnHarvestDate.DefaultValue = CType(ProductLineDataTable.columnHarvestDate_defaultValue,Date)
            Me.columnPackDate.AllowDBNull = false
            Me.columnPackDate.DefaultValue = CType(ProductLineDataTable.columnPackDate_defaultValue,Date)
            Me.columnExpiryDate.AllowDBNull = false
            Me.columnExpiryDate.DefaultValue = CType(ProductLineDataTable.columnExpiryDate_defaultValue,Date)
            Me.columnCustomerCode.AllowDBNull = false
            Me.columnCustomerCode.DefaultValue = CType("",String)
            Me.columnGardeLinId.DefaultValue = CType(0,Integer)
            Me.columnSubmissionQuantity.AllowDBNull = false
            Me.columnSubmissionQuantity.DefaultValue = CType(0D,Decimal)
            Me.columnProductSubmissionCode.AllowDBNull = false
            Me.columnProductSubmissionCode.DefaultValue = CType("",String)
            Me.columnSendingOrganisationCode.AllowDBNull = false
            Me.columnSendingOrganisationCode.DefaultValue = CType("",String)
            Me.columnOrganisationCode.AllowDBNull = false
            Me.columnOrganisationCode.DefaultValue = CType("",String)
            Me.columnSupplierCode.AllowDBNull = false
            Me.columnSupplierCode.DefaultValue = CType("",String)
            Me.columnSubmissionDate.AllowDBNull = false
            Me.columnSubmissionDate.DefaultValue = CType(ProductLineDataTable.columnSubmissionDate_defaultValue,Date)
            Me.columnSiteCode.AllowDBNull = false
            Me.columnSiteCode.DefaultValue = CType("",String)
            Me.columnUsdaBlock.AllowDBNull = false
            Me.columnUsdaBlock.DefaultValue = CType("",String)
            Me.columnCustomerSuitability.AllowDBNull = false
            Me.columnCustomerSuitability.DefaultValue = CType("",String)
            Me.columnSubmissionProfile.AllowDBNull = false
            Me.columnSubmissionProfile.DefaultValue = CType("",String)
            Me.columnLabelIndicator.AllowDBNull = false
            Me.columnLabelIndicator.DefaultValue = CType("",String)
            Me.columnGrowerCode.AllowDBNull = false
            Me.columnGrowerCode.DefaultValue = CType("",String)
            Me.columnImportedFromFile.AllowDBNull = false
            Me.columnImportedFromFile.DefaultValue = CType(true,Boolean)
            Me.columnPackhouseCode.AllowDBNull = false
            Me.columnPackhouseCode.DefaultValue = CType("",String)
            Me.columnProblemRiskCode.AllowDBNull = false
            Me.columnProblemRiskCode.DefaultValue = CType("",String)
            Me.columnProductionAreaCode.AllowDBNull = false
            Me.columnProductionAreaCode.DefaultValue = CType("",String)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewProductLineRow() As ProductLineRow
            Return CType(Me.NewRow,ProductLineRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductLineRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductLineRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.ProductLineRowChangedEvent) Is Nothing) Then
                RaiseEvent ProductLineRowChanged(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.ProductLineRowChangingEvent) Is Nothing) Then
                RaiseEvent ProductLineRowChanging(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.ProductLineRowDeletedEvent) Is Nothing) Then
                RaiseEvent ProductLineRowDeleted(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.ProductLineRowDeletingEvent) Is Nothing) Then
                RaiseEvent ProductLineRowDeleting(Me, New ProductLineRowChangeEvent(CType(e.Row,ProductLineRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemoveProductLineRow(ByVal row As ProductLineRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As DataSyncDataSet = New DataSyncDataSet()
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
    Partial Public Class PalletDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletRow)
        
        Private columnPalletNumber As Global.System.Data.DataColumn
        
        Private columnPalletTypeCode As Global.System.Data.DataColumn
        
        Private columnProductGroupCode As Global.System.Data.DataColumn
        
        Private columnGardeLinId As Global.System.Data.DataColumn
        
        Private columnImportFileName As Global.System.Data.DataColumn
        
        Private columnUsdaBlock As Global.System.Data.DataColumn
        
        Private columnStorageType As Global.System.Data.DataColumn
        
        Private columnSubmissionProfile As Global.System.Data.DataColumn
        
        Private columnPartPallet As Global.System.Data.DataColumn
        
        Private columnMarketDeclaration As Global.System.Data.DataColumn
        
        Private columnSourceSiteCode As Global.System.Data.DataColumn
        
        Private columnOriginalPalletNumber As Global.System.Data.DataColumn
        
        Private columnAvailableMarkets As Global.System.Data.DataColumn
        
        Private columnProblemRiskCode As Global.System.Data.DataColumn
        
        Private columnAlternatePalletNumber As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Pallet"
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
        Public ReadOnly Property PalletNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property PalletTypeCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPalletTypeCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ProductGroupCodeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProductGroupCode
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property GardeLinIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnGardeLinId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ImportFileNameColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnImportFileName
            End Get
        End Property
        
    End Class
    
End Class
