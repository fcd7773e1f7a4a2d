Option Strict Off
Option Explicit On

Partial Public Class NewDataSet
    Inherits Global.System.Data.DataSet
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub InitClass()
        Me.DataSetName = "NewDataSet"
        Me.Prefix = ""
        Me.Locale = New Global.System.Globalization.CultureInfo("")
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableTransaction = New TransactionDataTable()
        MyBase.Tables.Add(Me.tableTransaction)
        Me.tablePallets = New PalletsDataTable()
        MyBase.Tables.Add(Me.tablePallets)
        Me.tablePallet = New PalletDataTable()
        MyBase.Tables.Add(Me.tablePallet)
        Me.tableMarketDeclaration = New MarketDeclarationDataTable()
        MyBase.Tables.Add(Me.tableMarketDeclaration)
        Me.tablePalletLine = New PalletLineDataTable()
        MyBase.Tables.Add(Me.tablePalletLine)
        Me.tableCarton = New CartonDataTable()
        MyBase.Tables.Add(Me.tableCarton)
        Me.tableBinLine = New BinLineDataTable()
        MyBase.Tables.Add(Me.tableBinLine)
        Me.tableReferences = New ReferencesDataTable()
        MyBase.Tables.Add(Me.tableReferences)
        Me.tableProductLines = New ProductLinesDataTable()
        MyBase.Tables.Add(Me.tableProductLines)
        Me.tableProductLine = New ProductLineDataTable()
        MyBase.Tables.Add(Me.tableProductLine)
        Me.tableBinBatchLines = New BinBatchLinesDataTable()
        MyBase.Tables.Add(Me.tableBinBatchLines)
        Me.tableBinBatchLine = New BinBatchLineDataTable()
        MyBase.Tables.Add(Me.tableBinBatchLine)
        Me.tableMaterials = New MaterialsDataTable()
        MyBase.Tables.Add(Me.tableMaterials)
        Me.tableMaterial = New MaterialDataTable()
        MyBase.Tables.Add(Me.tableMaterial)
        Me.tableBlocks = New BlocksDataTable()
        MyBase.Tables.Add(Me.tableBlocks)
        Me.tableBlock = New BlockDataTable()
        MyBase.Tables.Add(Me.tableBlock)
        Me.tableTransfersOut = New TransfersOutDataTable()
        MyBase.Tables.Add(Me.tableTransfersOut)
        Me.tableTransfer = New TransferDataTable()
        MyBase.Tables.Add(Me.tableTransfer)
        Dim fkc As Global.System.Data.ForeignKeyConstraint
        fkc = New Global.System.Data.ForeignKeyConstraint("Transaction_Pallets", New Global.System.Data.DataColumn() {Me.tableTransaction.Transaction_IdColumn}, New Global.System.Data.DataColumn() {Me.tablePallets.Transaction_IdColumn})
        Me.tablePallets.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("Pallets_Pallet", New Global.System.Data.DataColumn() {Me.tablePallets.Pallets_IdColumn}, New Global.System.Data.DataColumn() {Me.tablePallet.Pallets_IdColumn})
        Me.tablePallet.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("Pallet_MarketDeclaration", New Global.System.Data.DataColumn() {Me.tablePallet.Pallet_IdColumn}, New Global.System.Data.DataColumn() {Me.tableMarketDeclaration.Pallet_IdColumn})
        Me.tableMarketDeclaration.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("Pallet_PalletLine", New Global.System.Data.DataColumn() {Me.tablePallet.Pallet_IdColumn}, New Global.System.Data.DataColumn() {Me.tablePalletLine.Pallet_IdColumn})
        Me.tablePalletLine.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("PalletLine_Carton", New Global.System.Data.DataColumn() {Me.tablePalletLine.PalletLine_IdColumn}, New Global.System.Data.DataColumn() {Me.tableCarton.PalletLine_IdColumn})
        Me.tableCarton.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("Pallet_BinLine", New Global.System.Data.DataColumn() {Me.tablePallet.Pallet_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBinLine.Pallet_IdColumn})
        Me.tableBinLine.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("Transaction_References", New Global.System.Data.DataColumn() {Me.tableTransaction.Transaction_IdColumn}, New Global.System.Data.DataColumn() {Me.tableReferences.Transaction_IdColumn})
        Me.tableReferences.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("References_ProductLines", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableProductLines.References_IdColumn})
        Me.tableProductLines.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("ProductLines_ProductLine", New Global.System.Data.DataColumn() {Me.tableProductLines.ProductLines_IdColumn}, New Global.System.Data.DataColumn() {Me.tableProductLine.ProductLines_IdColumn})
        Me.tableProductLine.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("References_BinBatchLines", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBinBatchLines.References_IdColumn})
        Me.tableBinBatchLines.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("BinBatchLines_BinBatchLine", New Global.System.Data.DataColumn() {Me.tableBinBatchLines.BinBatchLines_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBinBatchLine.BinBatchLines_IdColumn})
        Me.tableBinBatchLine.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("References_Materials", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableMaterials.References_IdColumn})
        Me.tableMaterials.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("Materials_Material", New Global.System.Data.DataColumn() {Me.tableMaterials.Materials_IdColumn}, New Global.System.Data.DataColumn() {Me.tableMaterial.Materials_IdColumn})
        Me.tableMaterial.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("References_Blocks", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBlocks.References_IdColumn})
        Me.tableBlocks.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("Blocks_Block", New Global.System.Data.DataColumn() {Me.tableBlocks.Blocks_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBlock.Blocks_IdColumn})
        Me.tableBlock.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("References_TransfersOut", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableTransfersOut.References_IdColumn})
        Me.tableTransfersOut.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        fkc = New Global.System.Data.ForeignKeyConstraint("TransfersOut_Transfer", New Global.System.Data.DataColumn() {Me.tableTransfersOut.TransfersOut_IdColumn}, New Global.System.Data.DataColumn() {Me.tableTransfer.TransfersOut_IdColumn})
        Me.tableTransfer.Constraints.Add(fkc)
        fkc.AcceptRejectRule = Global.System.Data.AcceptRejectRule.None
        fkc.DeleteRule = Global.System.Data.Rule.Cascade
        fkc.UpdateRule = Global.System.Data.Rule.Cascade
        Me.relationTransaction_Pallets = New Global.System.Data.DataRelation("Transaction_Pallets", New Global.System.Data.DataColumn() {Me.tableTransaction.Transaction_IdColumn}, New Global.System.Data.DataColumn() {Me.tablePallets.Transaction_IdColumn}, false)
        Me.relationTransaction_Pallets.Nested = true
        Me.Relations.Add(Me.relationTransaction_Pallets)
        Me.relationPallets_Pallet = New Global.System.Data.DataRelation("Pallets_Pallet", New Global.System.Data.DataColumn() {Me.tablePallets.Pallets_IdColumn}, New Global.System.Data.DataColumn() {Me.tablePallet.Pallets_IdColumn}, false)
        Me.relationPallets_Pallet.Nested = true
        Me.Relations.Add(Me.relationPallets_Pallet)
        Me.relationPallet_MarketDeclaration = New Global.System.Data.DataRelation("Pallet_MarketDeclaration", New Global.System.Data.DataColumn() {Me.tablePallet.Pallet_IdColumn}, New Global.System.Data.DataColumn() {Me.tableMarketDeclaration.Pallet_IdColumn}, false)
        Me.relationPallet_MarketDeclaration.Nested = true
        Me.Relations.Add(Me.relationPallet_MarketDeclaration)
        Me.relationPallet_PalletLine = New Global.System.Data.DataRelation("Pallet_PalletLine", New Global.System.Data.DataColumn() {Me.tablePallet.Pallet_IdColumn}, New Global.System.Data.DataColumn() {Me.tablePalletLine.Pallet_IdColumn}, false)
        Me.relationPallet_PalletLine.Nested = true
        Me.Relations.Add(Me.relationPallet_PalletLine)
        Me.relationPalletLine_Carton = New Global.System.Data.DataRelation("PalletLine_Carton", New Global.System.Data.DataColumn() {Me.tablePalletLine.PalletLine_IdColumn}, New Global.System.Data.DataColumn() {Me.tableCarton.PalletLine_IdColumn}, false)
        Me.relationPalletLine_Carton.Nested = true
        Me.Relations.Add(Me.relationPalletLine_Carton)
        Me.relationPallet_BinLine = New Global.System.Data.DataRelation("Pallet_BinLine", New Global.System.Data.DataColumn() {Me.tablePallet.Pallet_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBinLine.Pallet_IdColumn}, false)
        Me.relationPallet_BinLine.Nested = true
        Me.Relations.Add(Me.relationPallet_BinLine)
        Me.relationTransaction_References = New Global.System.Data.DataRelation("Transaction_References", New Global.System.Data.DataColumn() {Me.tableTransaction.Transaction_IdColumn}, New Global.System.Data.DataColumn() {Me.tableReferences.Transaction_IdColumn}, false)
        Me.relationTransaction_References.Nested = true
        Me.Relations.Add(Me.relationTransaction_References)
        Me.relationReferences_ProductLines = New Global.System.Data.DataRelation("References_ProductLines", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableProductLines.References_IdColumn}, false)
        Me.relationReferences_ProductLines.Nested = true
        Me.Relations.Add(Me.relationReferences_ProductLines)
        Me.relationProductLines_ProductLine = New Global.System.Data.DataRelation("ProductLines_ProductLine", New Global.System.Data.DataColumn() {Me.tableProductLines.ProductLines_IdColumn}, New Global.System.Data.DataColumn() {Me.tableProductLine.ProductLines_IdColumn}, false)
        Me.relationProductLines_ProductLine.Nested = true
        Me.Relations.Add(Me.relationProductLines_ProductLine)
        Me.relationReferences_BinBatchLines = New Global.System.Data.DataRelation("References_BinBatchLines", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBinBatchLines.References_IdColumn}, false)
        Me.relationReferences_BinBatchLines.Nested = true
        Me.Relations.Add(Me.relationReferences_BinBatchLines)
        Me.relationBinBatchLines_BinBatchLine = New Global.System.Data.DataRelation("BinBatchLines_BinBatchLine", New Global.System.Data.DataColumn() {Me.tableBinBatchLines.BinBatchLines_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBinBatchLine.BinBatchLines_IdColumn}, false)
        Me.relationBinBatchLines_BinBatchLine.Nested = true
        Me.Relations.Add(Me.relationBinBatchLines_BinBatchLine)
        Me.relationReferences_Materials = New Global.System.Data.DataRelation("References_Materials", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableMaterials.References_IdColumn}, false)
        Me.relationReferences_Materials.Nested = true
        Me.Relations.Add(Me.relationReferences_Materials)
        Me.relationMaterials_Material = New Global.System.Data.DataRelation("Materials_Material", New Global.System.Data.DataColumn() {Me.tableMaterials.Materials_IdColumn}, New Global.System.Data.DataColumn() {Me.tableMaterial.Materials_IdColumn}, false)
        Me.relationMaterials_Material.Nested = true
        Me.Relations.Add(Me.relationMaterials_Material)
        Me.relationReferences_Blocks = New Global.System.Data.DataRelation("References_Blocks", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBlocks.References_IdColumn}, false)
        Me.relationReferences_Blocks.Nested = true
        Me.Relations.Add(Me.relationReferences_Blocks)
        Me.relationBlocks_Block = New Global.System.Data.DataRelation("Blocks_Block", New Global.System.Data.DataColumn() {Me.tableBlocks.Blocks_IdColumn}, New Global.System.Data.DataColumn() {Me.tableBlock.Blocks_IdColumn}, false)
        Me.relationBlocks_Block.Nested = true
        Me.Relations.Add(Me.relationBlocks_Block)
        Me.relationReferences_TransfersOut = New Global.System.Data.DataRelation("References_TransfersOut", New Global.System.Data.DataColumn() {Me.tableReferences.References_IdColumn}, New Global.System.Data.DataColumn() {Me.tableTransfersOut.References_IdColumn}, false)
        Me.relationReferences_TransfersOut.Nested = true
        Me.Relations.Add(Me.relationReferences_TransfersOut)
        Me.relationTransfersOut_Transfer = New Global.System.Data.DataRelation("TransfersOut_Transfer", New Global.System.Data.DataColumn() {Me.tableTransfersOut.TransfersOut_IdColumn}, New Global.System.Data.DataColumn() {Me.tableTransfer.TransfersOut_IdColumn}, false)
        Me.relationTransfersOut_Transfer.Nested = true
        Me.Relations.Add(Me.relationTransfersOut_Transfer)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTransaction() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializePallets() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializePallet() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeMarketDeclaration() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializePalletLine() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeCarton() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeBinLine() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeReferences() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeProductLines() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeProductLine() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeBinBatchLines() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeBinBatchLine() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeMaterials() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeMaterial() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeBlocks() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeBlock() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTransfersOut() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Function ShouldSerializeTransfer() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As NewDataSet = New NewDataSet()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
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
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class TransactionDataTable
        Inherits Global.System.Data.TypedTableBase(Of TransactionRow)
        
        Private columnSchemaVersion As Global.System.Data.DataColumn
        
        Private columnTransactionType As Global.System.Data.DataColumn
        
        Private columnPartnerID As Global.System.Data.DataColumn
        
        Private columnSerialNumber As Global.System.Data.DataColumn
        
        Private columnTimestamp As Global.System.Data.DataColumn
        
        Private columnTest As Global.System.Data.DataColumn
        
        Private columnAuthorisation As Global.System.Data.DataColumn
        
        Private columnReasonForMovement As Global.System.Data.DataColumn
        
        Private columnTransaction_Id As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "Transaction"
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
        Public ReadOnly Property SchemaVersionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSchemaVersion
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TransactionTypeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransactionType
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property PartnerIDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPartnerID
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property SerialNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSerialNumber
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TimestampColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTimestamp
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property TestColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTest
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property AuthorisationColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnAuthorisation
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property ReasonForMovementColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnReasonForMovement
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public ReadOnly Property Transaction_IdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTransaction_Id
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
        Public Default ReadOnly Property Item(ByVal index As Integer) As TransactionRow
            Get
                Return CType(Me.Rows(index),TransactionRow)
            End Get
        End Property
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TransactionRowChanging As TransactionRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TransactionRowChanged As TransactionRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TransactionRowDeleting As TransactionRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Event TransactionRowDeleted As TransactionRowChangeEventHandler
        
    End Class
    
End Class
