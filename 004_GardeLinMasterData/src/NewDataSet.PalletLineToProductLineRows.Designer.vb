Partial Public Class NewDataSet
    Inherits Global.System.Data.DataSet
    
    Partial Public Class PalletLineRow
        Inherits Global.System.Data.DataRow
        
        Private tablePalletLine As PalletLineDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletLine_Id() As Integer
            Get
                Return CType(Me(Me.tablePalletLine.PalletLine_IdColumn),Integer)
            End Get
            Set
                Me(Me.tablePalletLine.PalletLine_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Pallet_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablePalletLine.Pallet_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Pallet_Id' in table 'PalletLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablePalletLine.Pallet_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletRow() As PalletRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("Pallet_PalletLine")),PalletRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("Pallet_PalletLine"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPallet_IdNull() As Boolean
            Return Me.IsNull(Me.tablePalletLine.Pallet_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPallet_IdNull()
            Me(Me.tablePalletLine.Pallet_IdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function GetCartonRows() As CartonRow()
            If (Me.Table.ChildRelations("PalletLine_Carton") Is Nothing) Then
                Return New CartonRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("PalletLine_Carton")),CartonRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class CartonRow
        Inherits Global.System.Data.DataRow
        
        Private tableCarton As CartonDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableCarton = CType(Me.Table,CartonDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property CartonNo() As String
            Get
                Return CType(Me(Me.tableCarton.CartonNoColumn),String)
            End Get
            Set
                Me(Me.tableCarton.CartonNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletLine_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableCarton.PalletLine_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PalletLine_Id' in table 'Carton' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableCarton.PalletLine_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletLineRow() As PalletLineRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("PalletLine_Carton")),PalletLineRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("PalletLine_Carton"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPalletLine_IdNull() As Boolean
            Return Me.IsNull(Me.tableCarton.PalletLine_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPalletLine_IdNull()
            Me(Me.tableCarton.PalletLine_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class BinLineRow
        Inherits Global.System.Data.DataRow
        
        Private tableBinLine As BinLineDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableBinLine = CType(Me.Table,BinLineDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property BatchLineNo() As String
            Get
                Return CType(Me(Me.tableBinLine.BatchLineNoColumn),String)
            End Get
            Set
                Me(Me.tableBinLine.BatchLineNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Quantity() As Decimal
            Get
                Return CType(Me(Me.tableBinLine.QuantityColumn),Decimal)
            End Get
            Set
                Me(Me.tableBinLine.QuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Pallet_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableBinLine.Pallet_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Pallet_Id' in table 'BinLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableBinLine.Pallet_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PalletRow() As PalletRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("Pallet_BinLine")),PalletRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("Pallet_BinLine"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsPallet_IdNull() As Boolean
            Return Me.IsNull(Me.tableBinLine.Pallet_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetPallet_IdNull()
            Me(Me.tableBinLine.Pallet_IdColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class ReferencesRow
        Inherits Global.System.Data.DataRow
        
        Private tableReferences As ReferencesDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableReferences = CType(Me.Table,ReferencesDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property References_Id() As Integer
            Get
                Return CType(Me(Me.tableReferences.References_IdColumn),Integer)
            End Get
            Set
                Me(Me.tableReferences.References_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Transaction_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableReferences.Transaction_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Transaction_Id' in table 'References' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableReferences.Transaction_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property TransactionRow() As TransactionRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("Transaction_References")),TransactionRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("Transaction_References"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsTransaction_IdNull() As Boolean
            Return Me.IsNull(Me.tableReferences.Transaction_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetTransaction_IdNull()
            Me(Me.tableReferences.Transaction_IdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function GetProductLinesRows() As ProductLinesRow()
            If (Me.Table.ChildRelations("References_ProductLines") Is Nothing) Then
                Return New ProductLinesRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("References_ProductLines")),ProductLinesRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function GetBinBatchLinesRows() As BinBatchLinesRow()
            If (Me.Table.ChildRelations("References_BinBatchLines") Is Nothing) Then
                Return New BinBatchLinesRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("References_BinBatchLines")),BinBatchLinesRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function GetMaterialsRows() As MaterialsRow()
            If (Me.Table.ChildRelations("References_Materials") Is Nothing) Then
                Return New MaterialsRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("References_Materials")),MaterialsRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function GetBlocksRows() As BlocksRow()
            If (Me.Table.ChildRelations("References_Blocks") Is Nothing) Then
                Return New BlocksRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("References_Blocks")),BlocksRow())
            End If
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function GetTransfersOutRows() As TransfersOutRow()
            If (Me.Table.ChildRelations("References_TransfersOut") Is Nothing) Then
                Return New TransfersOutRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("References_TransfersOut")),TransfersOutRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class ProductLinesRow
        Inherits Global.System.Data.DataRow
        
        Private tableProductLines As ProductLinesDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProductLines = CType(Me.Table,ProductLinesDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductLines_Id() As Integer
            Get
                Return CType(Me(Me.tableProductLines.ProductLines_IdColumn),Integer)
            End Get
            Set
                Me(Me.tableProductLines.ProductLines_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property References_Id() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableProductLines.References_IdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'References_Id' in table 'ProductLines' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLines.References_IdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ReferencesRow() As ReferencesRow
            Get
                Return CType(Me.GetParentRow(Me.Table.ParentRelations("References_ProductLines")),ReferencesRow)
            End Get
            Set
                Me.SetParentRow(value, Me.Table.ParentRelations("References_ProductLines"))
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function IsReferences_IdNull() As Boolean
            Return Me.IsNull(Me.tableProductLines.References_IdColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Sub SetReferences_IdNull()
            Me(Me.tableProductLines.References_IdColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Function GetProductLineRows() As ProductLineRow()
            If (Me.Table.ChildRelations("ProductLines_ProductLine") Is Nothing) Then
                Return New ProductLineRow(-1) {}
            Else
                Return CType(MyBase.GetChildRows(Me.Table.ChildRelations("ProductLines_ProductLine")),ProductLineRow())
            End If
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    Partial Public Class ProductLineRow
        Inherits Global.System.Data.DataRow
        
        Private tableProductLine As ProductLineDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableProductLine = CType(Me.Table,ProductLineDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductLineNo() As String
            Get
                Return CType(Me(Me.tableProductLine.ProductLineNoColumn),String)
            End Get
            Set
                Me(Me.tableProductLine.ProductLineNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property MaterialNo() As String
            Get
                Return CType(Me(Me.tableProductLine.MaterialNoColumn),String)
            End Get
            Set
                Me(Me.tableProductLine.MaterialNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Trader() As String
            Get
                Return CType(Me(Me.tableProductLine.TraderColumn),String)
            End Get
            Set
                Me(Me.tableProductLine.TraderColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property RPIN() As String
            Get
                Return CType(Me(Me.tableProductLine.RPINColumn),String)
            End Get
            Set
                Me(Me.tableProductLine.RPINColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Subdivision() As String
            Get
                Return CType(Me(Me.tableProductLine.SubdivisionColumn),String)
            End Get
            Set
                Me(Me.tableProductLine.SubdivisionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property MgmtArea() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.MgmtAreaColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MgmtArea' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.MgmtAreaColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property OrchardName() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.OrchardNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'OrchardName' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.OrchardNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SubmisProfile() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.SubmisProfileColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubmisProfile' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.SubmisProfileColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProblemRisk() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.ProblemRiskColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProblemRisk' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.ProblemRiskColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Grower() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.GrowerColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Grower' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.GrowerColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property Packer() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.PackerColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Packer' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.PackerColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SupplyGroup() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.SupplyGroupColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplyGroup' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.SupplyGroupColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SGContract() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.SGContractColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SGContract' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.SGContractColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property SGContractLine() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.SGContractLineColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SGContractLine' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.SGContractLineColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property HarvestDate() As Date
            Get
                Return CType(Me(Me.tableProductLine.HarvestDateColumn),Date)
            End Get
            Set
                Me(Me.tableProductLine.HarvestDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property PackDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.PackDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackDate' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.PackDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ExpiryDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.ExpiryDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ExpiryDate' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.ExpiryDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "4.0.0.0")>  _
        Public Property ProductionProgram() As String
            Get
                Try 
                    Return CType(Me(Me.tableProductLine.ProductionProgramColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductionProgram' in table 'ProductLine' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableProductLine.ProductionProgramColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
