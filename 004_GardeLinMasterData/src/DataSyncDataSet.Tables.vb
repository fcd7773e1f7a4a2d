' Builds a typed DataSet of five tables: ProductLine, Pallet, ProductionRun, PalletLine and
' ImportSettings. The set's InitClass creates each table and holds it in a private field. Pallet
' and ImportSettings build their own columns, while ProductionRun and PalletLine start with a name
' and no columns. Their columns arrive when ReadXmlSerializable merges received XML in with
' MissingSchemaAction.Add. Each table overrides NewRowFromBuilder and GetRowType so the rows it
' makes are its typed row class, and ImportSettingsRow reads its two cells through column objects
' held by its table.
Option Strict Off
Option Explicit On

' The members of DataSyncDataSet that its designer pieces and its callers (010, 011) use but that
' no piece declares, written the way the typed-DataSet generator declares them.

Partial Public Class DataSyncDataSet
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Signature for handlers of ProductLine row changes, whose arguments are a
    ''' ProductLineRowChangeEvent built from the row and its DataRowAction.
    ''' </summary>
    Public Delegate Sub ProductLineRowChangeEventHandler(ByVal sender As Object, ByVal e As ProductLineRowChangeEvent)
    
    ''' <summary>
    ''' Each table field is set only by InitClass, which adds the tables to Tables in the order the
    ''' fields are declared.
    ''' </summary>
    Private tableProductLine As ProductLineDataTable
    
    Private tablePallet As PalletDataTable
    
    Private tableProductionRun As ProductionRunDataTable
    
    Private tablePalletLine As PalletLineDataTable
    
    Private tableImportSettings As ImportSettingsDataTable
    
    ''' <summary>
    ''' BeginInit and EndInit bracket InitClass so the tables are added as one initialisation; a new
    ''' set holds the five tables, all empty.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Returns the same PalletDataTable instance that InitClass added to Tables, so rows added
    ''' through it belong to this set.
    ''' </summary>
    Public ReadOnly Property Pallet() As PalletDataTable
        Get
            Return Me.tablePallet
        End Get
    End Property
    
    Public ReadOnly Property PalletLine() As PalletLineDataTable
        Get
            Return Me.tablePalletLine
        End Get
    End Property
    
    ''' <summary>
    ''' Add order fixes the Tables indexes: ProductLine is 0, Pallet 1, ProductionRun 2, PalletLine
    ''' 3 and ImportSettings 4. DataSetName also names the root element of XML this set writes.
    ''' </summary>
    Private Sub InitClass()
        Me.DataSetName = "DataSyncDataSet"
        Me.tableProductLine = New ProductLineDataTable()
        MyBase.Tables.Add(Me.tableProductLine)
        Me.tablePallet = New PalletDataTable()
        MyBase.Tables.Add(Me.tablePallet)
        Me.tableProductionRun = New ProductionRunDataTable()
        MyBase.Tables.Add(Me.tableProductionRun)
        Me.tablePalletLine = New PalletLineDataTable()
        MyBase.Tables.Add(Me.tablePalletLine)
        Me.tableImportSettings = New ImportSettingsDataTable()
        MyBase.Tables.Add(Me.tableImportSettings)
    End Sub
    
    ' What the data sync service receives: the sent tables read with their schema, then merged in with the columns
    ' that this set's tables do not declare (else the rows of PalletLine and ProductionRun arrive without values).
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        ' Reading into an untyped DataSet first keeps every table and column the XML holds,
        ' whatever this set declares.
        Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
        ds.ReadXml(reader)
        ' With preserveChanges False the incoming values are taken over current ones, and
        ' MissingSchemaAction.Add creates any absent column. For example, a PalletLine element
        ' with three child values adds three columns to the columnless PalletLine table.
        Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
    End Sub
    
    Partial Public Class ProductLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductLineRow)
        ''' <summary>
        ''' The table is named before BeginInit, InitClass and EndInit build its columns.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductLine"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
    End Class
    
    Partial Public Class ProductLineRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Friend, so rows are made only inside the assembly through a DataRowBuilder supplied by
        ''' the table.
        ''' </summary>
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PalletDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletRow)
        ''' <summary>
        ''' Rebinds each column field to the column of the same name already in Columns, the same
        ''' fifteen that InitClass creates; a name not present leaves its field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnPalletNumber = MyBase.Columns("PalletNumber")
            Me.columnPalletTypeCode = MyBase.Columns("PalletTypeCode")
            Me.columnProductGroupCode = MyBase.Columns("ProductGroupCode")
            Me.columnGardeLinId = MyBase.Columns("GardeLinId")
            Me.columnImportFileName = MyBase.Columns("ImportFileName")
            Me.columnUsdaBlock = MyBase.Columns("UsdaBlock")
            Me.columnStorageType = MyBase.Columns("StorageType")
            Me.columnSubmissionProfile = MyBase.Columns("SubmissionProfile")
            Me.columnPartPallet = MyBase.Columns("PartPallet")
            Me.columnMarketDeclaration = MyBase.Columns("MarketDeclaration")
            Me.columnSourceSiteCode = MyBase.Columns("SourceSiteCode")
            Me.columnOriginalPalletNumber = MyBase.Columns("OriginalPalletNumber")
            Me.columnAvailableMarkets = MyBase.Columns("AvailableMarkets")
            Me.columnProblemRiskCode = MyBase.Columns("ProblemRiskCode")
            Me.columnAlternatePalletNumber = MyBase.Columns("AlternatePalletNumber")
        End Sub
        ''' <summary>
        ''' Fifteen element-mapped columns with no expression, so each stores its own value.
        ''' GardeLinId is the only Integer column and the rest are String. Add order fixes ordinals:
        ''' PalletNumber is 0 and AlternatePalletNumber 14.
        ''' </summary>
        Private Sub InitClass()
            Me.columnPalletNumber = New Global.System.Data.DataColumn("PalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletNumber)
            Me.columnPalletTypeCode = New Global.System.Data.DataColumn("PalletTypeCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPalletTypeCode)
            Me.columnProductGroupCode = New Global.System.Data.DataColumn("ProductGroupCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProductGroupCode)
            Me.columnGardeLinId = New Global.System.Data.DataColumn("GardeLinId", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnGardeLinId)
            Me.columnImportFileName = New Global.System.Data.DataColumn("ImportFileName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnImportFileName)
            Me.columnUsdaBlock = New Global.System.Data.DataColumn("UsdaBlock", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnUsdaBlock)
            Me.columnStorageType = New Global.System.Data.DataColumn("StorageType", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnStorageType)
            Me.columnSubmissionProfile = New Global.System.Data.DataColumn("SubmissionProfile", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSubmissionProfile)
            Me.columnPartPallet = New Global.System.Data.DataColumn("PartPallet", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPartPallet)
            Me.columnMarketDeclaration = New Global.System.Data.DataColumn("MarketDeclaration", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMarketDeclaration)
            Me.columnSourceSiteCode = New Global.System.Data.DataColumn("SourceSiteCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSourceSiteCode)
            Me.columnOriginalPalletNumber = New Global.System.Data.DataColumn("OriginalPalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOriginalPalletNumber)
            Me.columnAvailableMarkets = New Global.System.Data.DataColumn("AvailableMarkets", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAvailableMarkets)
            Me.columnProblemRiskCode = New Global.System.Data.DataColumn("ProblemRiskCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProblemRiskCode)
            Me.columnAlternatePalletNumber = New Global.System.Data.DataColumn("AlternatePalletNumber", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnAlternatePalletNumber)
        End Sub
        ''' <summary>
        ''' Rows from NewRow and from a merge are built here, so each row of this table is a
        ''' PalletRow; GetRowType must name the same class.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletRow)
        End Function
    End Class
    
    Partial Public Class PalletRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ProductionRunDataTable
        Inherits Global.System.Data.TypedTableBase(Of ProductionRunRow)
        ''' <summary>
        ''' No InitClass: the table starts with its name and zero columns, which the merge in
        ''' ReadXmlSerializable fills in by matching the table name.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "ProductionRun"
        End Sub
        ''' <summary>
        ''' Empty because this table keeps no column fields to rebind.
        ''' </summary>
        Friend Sub InitVars()
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ProductionRunRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ProductionRunRow)
        End Function
    End Class
    
    Partial Public Class ProductionRunRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class PalletLineDataTable
        Inherits Global.System.Data.TypedTableBase(Of PalletLineRow)
        ''' <summary>
        ''' Like ProductionRun, starts with no columns, so code reading its cells must use the
        ''' column names that came in the merged XML.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.TableName = "PalletLine"
        End Sub
        Friend Sub InitVars()
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New PalletLineRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(PalletLineRow)
        End Function
    End Class
    
    Partial Public Class PalletLineRow
        Inherits Global.System.Data.DataRow
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
        End Sub
    End Class
    
    Partial Public Class ImportSettingsDataTable
        Inherits Global.System.Data.TypedTableBase(Of ImportSettingsRow)
        ''' <summary>
        ''' Set by InitClass and rebound by InitVars; ImportSettingsRow reads its cells through
        ''' these.
        ''' </summary>
        Private columnSettingKey As Global.System.Data.DataColumn
        Private columnSettingValue As Global.System.Data.DataColumn
        Public Sub New()
            MyBase.New
            Me.TableName = "ImportSettings"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        Public ReadOnly Property SettingKeyColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSettingKey
            End Get
        End Property
        Public ReadOnly Property SettingValueColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSettingValue
            End Get
        End Property
        ''' <summary>
        ''' Looks both columns up by name; a missing name leaves that field Nothing.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnSettingKey = MyBase.Columns("SettingKey")
            Me.columnSettingValue = MyBase.Columns("SettingValue")
        End Sub
        ''' <summary>
        ''' Two String columns, key then value, at ordinals 0 and 1.
        ''' </summary>
        Private Sub InitClass()
            Me.columnSettingKey = New Global.System.Data.DataColumn("SettingKey", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSettingKey)
            Me.columnSettingValue = New Global.System.Data.DataColumn("SettingValue", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSettingValue)
        End Sub
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New ImportSettingsRow(builder)
        End Function
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(ImportSettingsRow)
        End Function
    End Class
    
    Partial Public Class ImportSettingsRow
        Inherits Global.System.Data.DataRow
        ''' <summary>
        ''' Cached once in the constructor, because Me.Table is already the owning
        ''' ImportSettingsDataTable when the builder makes the row.
        ''' </summary>
        Private tableImportSettings As ImportSettingsDataTable
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableImportSettings = CType(Me.Table,ImportSettingsDataTable)
        End Sub
        Public ReadOnly Property SettingKey() As String
            Get
                ' Reads the current value of the cell; CType of a DBNull cell throws
                ' InvalidCastException rather than returning Nothing, and SettingValue behaves the
                ' same way.
                Return CType(Me(Me.tableImportSettings.SettingKeyColumn),String)
            End Get
        End Property
        Public ReadOnly Property SettingValue() As String
            Get
                Return CType(Me(Me.tableImportSettings.SettingValueColumn),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Carries a ProductLine row and its DataRowAction to ProductLineRowChangeEventHandler; both
    ''' are fixed when the object is built.
    ''' </summary>
    Public Class ProductLineRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As ProductLineRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        Public Sub New(ByVal row As ProductLineRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
    End Class
End Class
