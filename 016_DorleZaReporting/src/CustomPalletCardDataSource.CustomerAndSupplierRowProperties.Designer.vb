Option Strict Off
Option Explicit On

Partial Public Class CustomPalletCardDataSource
    Inherits Global.System.Data.DataSet
    
    Partial Public Class vw_CustomPalletCardDataRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property BrandCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.BrandCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BrandCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.BrandCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property VarietyDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.VarietyDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'VarietyDescription' in table 'vw_CustomPalletCardData' is D"& _ 
                            "BNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.VarietyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property VarietyCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.VarietyCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'VarietyCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.VarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProduceCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ProduceCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProduceCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ProduceCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GradeDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.GradeDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GradeDescription' in table 'vw_CustomPalletCardData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.GradeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GradeCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.GradeCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GradeCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.GradeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProductSizeDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ProductSizeDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductSizeDescription' in table 'vw_CustomPalletCardData' "& _ 
                            "is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ProductSizeDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProductSizeCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ProductSizeCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProductSizeCode' in table 'vw_CustomPalletCardData' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ProductSizeCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ProduceDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ProduceDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ProduceDescription' in table 'vw_CustomPalletCardData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ProduceDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CustomerProductDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.CustomerProductDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomerProductDescription' in table 'vw_CustomPalletCardData"& _ 
                            "' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.CustomerProductDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CustomerProductNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.CustomerProductNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomerProductNumber' in table 'vw_CustomPalletCardData' is D"& _ 
                            "BNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.CustomerProductNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property DespatchRef() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.DespatchRefColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchRef' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.DespatchRefColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ConsignmentNo() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ConsignmentNoColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ConsignmentNo' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ConsignmentNoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EstimatedArrivalDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.EstimatedArrivalDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EstimatedArrivalDate' in table 'vw_CustomPalletCardData' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.EstimatedArrivalDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property OrderNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.OrderNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'OrderNumber' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.OrderNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PONumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PONumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PONumber' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PONumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GTINCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.GTINCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GTINCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.GTINCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property FullPalletNumber() As String
            Get
                Return CType(Me(Me.tablevw_CustomPalletCardData.FullPalletNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.FullPalletNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TrimPalletNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.TrimPalletNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TrimPalletNumber' in table 'vw_CustomPalletCardData' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.TrimPalletNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CustomerCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.CustomerCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomerCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.CustomerCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CustomerDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.CustomerDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomerDescription' in table 'vw_CustomPalletCardData' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.CustomerDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SupplierModuleDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SupplierModuleDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierModuleDescription' in table 'vw_CustomPalletCardData' "& _ 
                            "is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SupplierModuleDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SupplierModuleCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SupplierModuleCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierModuleCode' in table 'vw_CustomPalletCardData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SupplierModuleCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property BlockDate() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.BlockDateColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BlockDate' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.BlockDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GTINRaw() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.GTINRawColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GTINRaw' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.GTINRawColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SupplierCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SupplierCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SupplierCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Planting_Hpin() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.Planting_HpinColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Planting Hpin' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.Planting_HpinColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PlantingCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PlantingCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PlantingCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PlantingCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SupplierDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SupplierDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierDescription' in table 'vw_CustomPalletCardData' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SupplierDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Supplier_Hpin() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.Supplier_HpinColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Supplier Hpin' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.Supplier_HpinColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property MarketerCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.MarketerCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MarketerCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.MarketerCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property MarketerDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.MarketerDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MarketerDescription' in table 'vw_CustomPalletCardData' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.MarketerDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property MarketerAddress() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.MarketerAddressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'MarketerAddress' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.MarketerAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SupplierModuleAddress() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SupplierModuleAddressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierModuleAddress' in table 'vw_CustomPalletCardData' is D"& _ 
                            "BNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SupplierModuleAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ReceiptedDate() As Date
            Get
                Return CType(Me(Me.tablevw_CustomPalletCardData.ReceiptedDateColumn),Date)
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ReceiptedDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property InwardsReceiptNumber() As String
            Get
                Return CType(Me(Me.tablevw_CustomPalletCardData.InwardsReceiptNumberColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.InwardsReceiptNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PackrunCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PackrunCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackrunCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PackrunCodeColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
