Option Strict Off
Option Explicit On

Partial Public Class CustomPalletCardDataSource
    Inherits Global.System.Data.DataSet
    
    Partial Public Class vw_CustomPalletCardDataRow
        Inherits Global.System.Data.DataRow
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property DespatchDocComment() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.DespatchDocCommentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchDocComment' in table 'vw_CustomPalletCardData' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.DespatchDocCommentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PropertyNumber() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PropertyNumberColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PropertyNumber' in table 'vw_CustomPalletCardData' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PropertyNumberColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SupplierAlias() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SupplierAliasColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SupplierAlias' in table 'vw_CustomPalletCardData' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SupplierAliasColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AddressSingleLine() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.AddressSingleLineColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AddressSingleLine' in table 'vw_CustomPalletCardData' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.AddressSingleLineColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property DespatchDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.DespatchDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'DespatchDate' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.DespatchDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ScientificName() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ScientificNameColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ScientificName' in table 'vw_CustomPalletCardData' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ScientificNameColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property DespatchPalletId() As Integer
            Get
                Return CType(Me(Me.tablevw_CustomPalletCardData.DespatchPalletIdColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.DespatchPalletIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PackrunId() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PackrunIdColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackrunId' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PackrunIdColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ExcludedMarkets() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ExcludedMarketsColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ExcludedMarkets' in table 'vw_CustomPalletCardData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ExcludedMarketsColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property WeightOrQuantity() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.WeightOrQuantityColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'WeightOrQuantity' in table 'vw_CustomPalletCardData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.WeightOrQuantityColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property FormattedAddress() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.FormattedAddressColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'FormattedAddress' in table 'vw_CustomPalletCardData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.FormattedAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AllocatedOrder() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.AllocatedOrderColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AllocatedOrder' in table 'vw_CustomPalletCardData' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.AllocatedOrderColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AllocatedCustomerDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.AllocatedCustomerDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AllocatedCustomerDescription' in table 'vw_CustomPalletCardDa"& _ 
                            "ta' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.AllocatedCustomerDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AllocatedTransportCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.AllocatedTransportCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AllocatedTransportCode' in table 'vw_CustomPalletCardData' i"& _ 
                            "s DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.AllocatedTransportCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property AllocatedTransportCompany() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.AllocatedTransportCompanyColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'AllocatedTransportCompany' in table 'vw_CustomPalletCardData'"& _ 
                            " is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.AllocatedTransportCompanyColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SpecWeight() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SpecWeightColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SpecWeight' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SpecWeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ActualPackWeight() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ActualPackWeightColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ActualPackWeight' in table 'vw_CustomPalletCardData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ActualPackWeightColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ReportingUnitID() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.ReportingUnitIDColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ReportingUnitID' in table 'vw_CustomPalletCardData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ReportingUnitIDColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TransportCompanyCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.TransportCompanyCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TransportCompanyCode' in table 'vw_CustomPalletCardData' is D"& _ 
                            "BNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.TransportCompanyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property TransportCompanyDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.TransportCompanyDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'TransportCompanyDescription' in table 'vw_CustomPalletCardDa"& _ 
                            "ta' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.TransportCompanyDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Column() As Integer
            Get
                Return CType(Me(Me.tablevw_CustomPalletCardData.ColumnColumn),Integer)
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.ColumnColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Row() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.RowColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Row' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.RowColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property Room() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.RoomColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Room' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.RoomColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CareOf() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.CareOfColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CareOf' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.CareOfColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CustomLabelText() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.CustomLabelTextColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CustomLabelText' in table 'vw_CustomPalletCardData' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.CustomLabelTextColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GardeLinAddress() As String
            Get
                Return CType(Me(Me.tablevw_CustomPalletCardData.GardeLinAddressColumn),String)
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.GardeLinAddressColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property CityTown() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.CityTownColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'CityTown' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.CityTownColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GrowingMethodCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.GrowingMethodCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GrowingMethodCode' in table 'vw_CustomPalletCardData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.GrowingMethodCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property GrowingMethodDescription() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.GrowingMethodDescriptionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'GrowingMethodDescription' in table 'vw_CustomPalletCardData'"& _ 
                            " is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.GrowingMethodDescriptionColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PackHarvestDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PackHarvestDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackHarvestDate' in table 'vw_CustomPalletCardData' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PackHarvestDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property EarliestHarvestDate() As Date
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.EarliestHarvestDateColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'EarliestHarvestDate' in table 'vw_CustomPalletCardData' is DB"& _ 
                            "Null.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.EarliestHarvestDateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property HarvestEventCode() As Integer
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.HarvestEventCodeColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'HarvestEventCode' in table 'vw_CustomPalletCardData' is DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.HarvestEventCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property BinCardComment() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.BinCardCommentColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'BinCardComment' in table 'vw_CustomPalletCardData' is DBNull"& _ 
                            ".", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.BinCardCommentColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SeedBatchCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SeedBatchCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SeedBatchCode' in table 'vw_CustomPalletCardData' is DBNull."& _ 
                            "", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SeedBatchCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property SubVarietyCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.SubVarietyCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'SubVarietyCode' in table 'vw_CustomPalletCardData' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.SubVarietyCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PlantingTableCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PlantingTableCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PlantingTableCode' in table 'vw_CustomPalletCardData' is DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PlantingTableCodeColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property PackjobMarketCode() As String
            Get
                Try 
                    Return CType(Me(Me.tablevw_CustomPalletCardData.PackjobMarketCodeColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'PackjobMarketCode' in table 'vw_CustomPalletCardData' is DBNu"& _ 
                            "ll.", e)
                End Try
            End Get
            Set
                Me(Me.tablevw_CustomPalletCardData.PackjobMarketCodeColumn) = value
            End Set
        End Property
        
    End Class
    
End Class
