' Reads one database view of printing station configuration and gives callers what they need to
' query it: a typed filter builder, column name constants, a column position enum, and a map from
' member names to column names for filter expressions. A caller constructs the class with system
' arguments and a transaction, fills a FilterArguments, and passes it to ListAsDataTable.
' ListAsDataTable joins a fixed select list with a where clause built from the filter entries.
' GetConfigurationForCurrentlyActivatedPackrun builds on that: it opens the station record,
' resolves the grader's active packrun, reads the matching rows, and compares them with the
' caller's compressed copy before deciding whether to send a new one. Nothing in the code ties
' together the column lists in GetPropertysFieldName, FilterArguments, FieldNames, the enum and
' both select strings, so a column change has to touch each of them.
Imports System.Data.Common
Imports DorleZa.BusinessObjects.Util
Imports System.Runtime.Serialization
Imports Torvovia.Core
Imports Torvovia.Interfaces
''' <summary>
''' No member carries DataMember. Under data contract serialization, an instance therefore carries
''' none of its fields.
''' </summary>
<DataContract()> _
Public Class vw_PrintingStationConfigurationCustom
    ''' <summary>
    ''' Supplied by the constructor. Every query and the PrintingStation lookup use it.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    ''' <summary>
    ''' Supplied by the constructor and passed to every command this class creates, so reads take
    ''' part in that transaction when one is given.
    ''' </summary>
    Private mdbTransaction As DbTransaction
    ''' <summary>
    ''' The view name. TableName returns it, and every filter entry is keyed by it.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_PrintingStationConfigurationCustom"
    ''' <summary>
    ''' Maps a member of this type to its column in the view so that member can be used in filter
    ''' expressions. Names are returned as they are, except for the three columns whose casing
    ''' differs from the member name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only m.Name is read, so the member's kind and its declaring type play no part. A field
        ' or a property of any class named "ProductTce" maps to "ProductTCE" all the same. The
        ' match is on the whole name, so a partial name such as "Colour" falls through to the
        ' exception at the end. Passing Nothing for m throws NullReferenceException when Name is
        ' read, before any case is tried.
        Select Case m.Name
            
            ' Each name appears in exactly one case, so reordering the cases changes no result.
            ' For most members the returned text equals the member name. If a member is renamed
            ' while its column keeps the old name, the member's case must go on returning the old
            ' column spelling, as the three cases below with different casing already do.
            Case "PackrunId"
                Return "PackrunId"
            Case "BackColour"
                Return "BackColour"
            Case "RowIndex"
                Return "RowIndex"
            Case "ColumnIndex"
                Return "ColumnIndex"
            Case "PrintingStationName"
                Return "PrintingStationName"
            Case "PrintingStationId"
                ' The column is spelled "PrintingStationID". FieldNames and FilterArguments use
                ' the same spelling and must stay in step with this.
                Return "PrintingStationID"
            ' PrintingStationAreaId keeps the lower-case "Id" even though PrintingStationId maps
            ' to "PrintingStationID". The spelling of one id column therefore says nothing about
            ' another, and each case here has to match the view's spelling on its own.
            Case "PrintingStationAreaId"
                Return "PrintingStationAreaId"
            Case "PackJobId"
                Return "PackJobId"
            Case "GradeCode"
                Return "GradeCode"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "LabelTypeDescription"
                Return "LabelTypeDescription"
            Case "PackrunCode"
                Return "PackrunCode"
            Case "BatchCode"
                Return "BatchCode"
            Case "PrintingAreaDisplayModeId"
                Return "PrintingAreaDisplayModeId"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "PackTypeCode"
                Return "PackTypeCode"
            ' ProductImage is mapped like any text column, because this map only names the column
            ' and carries no type. The byte array type lives in FilterArguments.ProductImage,
            ' which sends the value as DbType.Binary.
            Case "ProductImage"
                Return "ProductImage"
            Case "BrandCode"
                Return "BrandCode"
            Case "PrintInnerLabels"
                Return "PrintInnerLabels"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "BrandDescription"
                Return "BrandDescription"
            Case "MarketDescription"
                Return "MarketDescription"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "FirstQuantity"
                Return "FirstQuantity"
            Case "SecondQuantity"
                Return "SecondQuantity"
            Case "ListenOnComPort"
                Return "ListenOnComPort"
            Case "LabelTypeId"
                ' The column is spelled "LabelTypeID", which differs from the member name only by
                ' casing.
                Return "LabelTypeID"
            ' TileSizeId ends in "Id" while LabelTypeId, just above, maps to "LabelTypeID". Of all
            ' the cases, only PrintingStationId, LabelTypeId and ProductTce return text that
            ' differs from the member name. Every other case returns m.Name unchanged.
            Case "TileSizeId"
                Return "TileSizeId"
            Case "PlantingCode"
                Return "PlantingCode"
            Case "ProductColourCode"
                Return "ProductColourCode"
            Case "ProductColourDescription"
                Return "ProductColourDescription"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "PromptForPackQuantity"
                Return "PromptForPackQuantity"
            Case "PromptForPalletType"
                Return "PromptForPalletType"
            Case "ProductId"
                Return "ProductId"
            Case "PalletTypeId"
                Return "PalletTypeId"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "PackTypeDescription"
                Return "PackTypeDescription"
            Case "FruitLabelCode"
                Return "FruitLabelCode"
            Case "FruitLabelDescription"
                Return "FruitLabelDescription"
            Case "GrowingMethodCode"
                Return "GrowingMethodCode"
            Case "GrowingMethodDescription"
                Return "GrowingMethodDescription"
            Case "PickingMethodCode"
                Return "PickingMethodCode"
            Case "PickingMethodDescription"
                Return "PickingMethodDescription"
            ' ProductWeight, ProductTce and ProductUnitEquivalent are the three decimal columns in
            ' FilterArguments. This map gives their names only, so it treats them the same as the
            ' integer, Boolean and text members.
            Case "ProductWeight"
                Return "ProductWeight"
            Case "ExternalProductCode"
                Return "ExternalProductCode"
            Case "ExternalBarCode"
                Return "ExternalBarCode"
            Case "ProductTce"
                ' The column is spelled "ProductTCE", which differs from the member name only by
                ' casing.
                Return "ProductTCE"
            Case "ProductUnitEquivalent"
                Return "ProductUnitEquivalent"
            Case "ProductLargeText"
                Return "ProductLargeText"
            Case "ExportLabelCode"
                Return "ExportLabelCode"
            Case "ProductGroupCode"
                Return "ProductGroupCode"
            Case "ProductGroupDescription"
                Return "ProductGroupDescription"
            Case "LabelProductText"
                Return "LabelProductText"
            Case "CountryOfOriginCode"
                Return "CountryOfOriginCode"
            Case "CountryOfOriginDescription"
                Return "CountryOfOriginDescription"
            Case "ProductOf"
                Return "ProductOf"
            Case "CustomLabelText"
                Return "CustomLabelText"
            Case "TargetCrates"
                Return "TargetCrates"
            Case "PalletisedPacks"
                Return "PalletisedPacks"
            Case "AllPackedUnits"
                ' AllPackedUnits is the last case and matches the last enum value, 66. For a
                ' member named, for example, "Foo", the exception message reads "Using the
                ' property 'Foo' in filter expressions is not supported." This message is the same
                ' even when the member is a field and not a property.
                Return "AllPackedUnits"
            Case Else
                ' A member with no case here cannot appear in a filter expression. A column added
                ' to the view needs a case here as well as an entry in FieldNames and
                ' FilterArguments.
                Throw New System.NotSupportedException("Using the property '" + m.Name + "' in filter expressions is not supported.")
        End Select
    End Function
    ''' <summary>
    ''' Returns the runtime type name rather than any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' For an instance of this class the result is "vw_PrintingStationConfigurationCustom", the
        ' same text as TABLE_NAME, but the two are not linked. Renaming the class changes this
        ' string and leaves TABLE_NAME as it is. GetType cannot be overridden, so MyClass gives
        ' the same result Me would.
        Return MyClass.GetType().Name
    End Function
    ''' <summary>
    ''' An instance property over a shared constant, so every instance returns the same value. That
    ''' value is also the table key under which every FilterArguments setter records its entry.
    ''' </summary>
    Public ReadOnly Property TableName As String
        Get
            ' Returns the bare view name, without the "dbo." schema prefix that both select
            ' strings put in front of it.
            Return TABLE_NAME
        End Get
    End Property
    ''' <summary>
    ''' Typed filters for this view. Each setter records a filter entry keyed by TABLE_NAME and the
    ''' column name. The optional arithOperator defaults to "=", and the getter reads back the value
    ''' stored for that column.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' This is the class's Default property, so setting filter(op) on the class itself sets the
        ''' PackrunId filter. Only one Default property is allowed per class.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")> _
        <RadPropertyKey(TABLE_NAME, "PackrunId")> _
        Public Property PackrunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The arithOperator argument takes no part in the read, because the value is
                ' looked up by table and column only. Reading PackrunId(">") therefore makes
                ' exactly the same call as PackrunId() and returns the same value, whatever
                ' operator was used when the filter was set.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PackrunId")
            End Get
            Set(ByVal value As Integer)
                ' Visual Basic passes the parenthesised argument of a parameterised property as
                ' arithOperator and the assigned value as value. So filter.PackrunId(">=") = 5
                ' calls SetFilter with column "PackrunId", DbType.Int32, value 5 and operator
                ' ">=". The property is typed Integer, so assigning Nothing passes 0, and this
                ' property cannot describe a test for a null column.
                MyBase.SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Write-only list form that targets the same PackrunId column as the single-value
        ''' property. The two trailing names are passed to SetFilter unchanged.
        ''' </summary>
        Public WriteOnly Property PackrunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' There is no getter, so a list set here cannot be read back through this class.
                ' The list is handed to SetFilter as given, empty or not. Nine id columns have a
                ' list form like this one: PackrunId, PrintingStationID, PrintingStationAreaId,
                ' PackJobId, PrintingAreaDisplayModeId, LabelTypeID, TileSizeId, ProductId and
                ' PalletTypeId. The other integer columns, such as BackColour or TargetCrates,
                ' only take single values.
                MyBase.SetFilter(TABLE_NAME, "PackrunId", DbType.Int32, value, arithOperator, "PackrunIds", "PackrunIds")
            End Set
        End Property
        Public Property BackColour(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "BackColour")
            End Get
            Set(ByVal value As Integer)
                ' Like every setter in this class, it performs no checks before SetFilter. A
                ' negative or out-of-range colour value is passed exactly as given, together with
                ' the operator.
                MyBase.SetFilter(TABLE_NAME, "BackColour", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property RowIndex(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "RowIndex")
            End Get
            Set(ByVal value As Integer)
                ' RowIndex and ColumnIndex are stored under different column keys, so setting one
                ' leaves the other's entry untouched. Both must be set to narrow the filter to a
                ' single grid position, for example RowIndex() = 2 and ColumnIndex() = 3.
                MyBase.SetFilter(TABLE_NAME, "RowIndex", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ColumnIndex(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ColumnIndex")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ColumnIndex", DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PrintingStationName and PrintingStationID are separate columns with separate keys.
        ''' Filtering by name does not set the id filter that
        ''' GetConfigurationForCurrentlyActivatedPackrun relies on.
        ''' </summary>
        Public Property PrintingStationName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PrintingStationName")
            End Get
            Set(ByVal value As String)
                ' Strings are sent with DbType.AnsiString, which is non-Unicode. Every text filter
                ' in this class is sent the same way.
                MyBase.SetFilter(TABLE_NAME, "PrintingStationName", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PrintingStationId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads and writes the "PrintingStationID" spelling, which must match
                ' GetPropertysFieldName and FieldNames.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PrintingStationID")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PrintingStationID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PrintingStationIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list form targets the same "PrintingStationID" column as the single-value
                ' property.
                MyBase.SetFilter(TABLE_NAME, "PrintingStationID", DbType.Int32, value, arithOperator, "PrintingStationIds", "PrintingStationIds")
            End Set
        End Property
        Public Property PrintingStationAreaId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PrintingStationAreaId")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PrintingStationAreaId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PrintingStationAreaIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' PrintingStationAreaIds writes under "PrintingStationAreaId", with a lower-case
                ' "Id". PrintingStationIds, just above, writes under "PrintingStationID", so the
                ' two list properties only look alike.
                MyBase.SetFilter(TABLE_NAME, "PrintingStationAreaId", DbType.Int32, value, arithOperator, "PrintingStationAreaIds", "PrintingStationAreaIds")
            End Set
        End Property
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PackJobId")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PackJobId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' Each list property passes its own plural name twice as the last two arguments,
                ' here "PackJobIds", while the column argument stays singular. Copying one of
                ' these for a new column means changing all three strings together.
                MyBase.SetFilter(TABLE_NAME, "PackJobId", DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property
        ''' <summary>
        ''' A String filter accepts Nothing, which the Integer and Boolean filters cannot. The value
        ''' is passed as given, so Nothing and an empty string reach SetFilter as two different
        ''' values.
        ''' </summary>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GradeCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GradeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "VarietyCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VarietyCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProduceCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProduceCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductSizeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property LabelTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "LabelTypeDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "LabelTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' PackrunCode is a text column separate from the integer PackrunId.
        ''' GetConfigurationForCurrentlyActivatedPackrun filters on PackrunId only, so a PackrunCode
        ''' filter plays no part there.
        ''' </summary>
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackrunCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PackrunCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BatchCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "BatchCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PrintingAreaDisplayModeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PrintingAreaDisplayModeId")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PrintingAreaDisplayModeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PrintingAreaDisplayModeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "PrintingAreaDisplayModeId", DbType.Int32, value, arithOperator, "PrintingAreaDisplayModeIds", "PrintingAreaDisplayModeIds")
            End Set
        End Property
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "FruitPerPack")
            End Get
            Set(ByVal value As Integer)
                ' FruitPerPack is a single-value Int32 filter with no list form. The operator
                ' argument is the only way to ask for anything other than equality, for example
                ' FruitPerPack(">") = 20.
                MyBase.SetFilter(TABLE_NAME, "FruitPerPack", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackTypeCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PackTypeCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' A byte array filter sent as DbType.Binary. The operator is passed through to SetFilter
        ''' like every other property here.
        ''' </summary>
        Public Property ProductImage(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return MyBase.GetFilterValue(Of Byte())(TABLE_NAME, "ProductImage")
            End Get
            Set(ByVal value As Byte())
                ' The array reference is handed to SetFilter as given. The column key
                ' "ProductImage" matches FieldNames.ProductImage and enum position 20.
                MyBase.SetFilter(TABLE_NAME, "ProductImage", DbType.Binary, value, arithOperator)
            End Set
        End Property
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BrandCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "BrandCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Boolean filters are sent as DbType.Boolean.
        ''' </summary>
        Public Property PrintInnerLabels(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "PrintInnerLabels")
            End Get
            Set(ByVal value As Boolean)
                ' A Boolean cannot hold Nothing, so assigning Nothing sends False. As with the
                ' Integer filters, a test for a null column cannot be built from this property.
                MyBase.SetFilter(TABLE_NAME, "PrintInnerLabels", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "HandlingUnitDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "HandlingUnitDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "BrandDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "BrandDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property MarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "MarketDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "MarketDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductSizeDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductSizeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FirstQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "FirstQuantity")
            End Get
            Set(ByVal value As Integer)
                ' FirstQuantity and SecondQuantity are separate keys. Setting one neither sets nor
                ' changes the other.
                MyBase.SetFilter(TABLE_NAME, "FirstQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property SecondQuantity(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "SecondQuantity")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "SecondQuantity", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property ListenOnComPort(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "ListenOnComPort")
            End Get
            Set(ByVal value As Boolean)
                ' ListenOnComPort is one of the four Boolean filters, along with PrintInnerLabels,
                ' PromptForPackQuantity and PromptForPalletType. Each of the four sends
                ' DbType.Boolean and takes the same optional operator.
                MyBase.SetFilter(TABLE_NAME, "ListenOnComPort", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property LabelTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Reads and writes the "LabelTypeID" spelling, which must match
                ' GetPropertysFieldName and FieldNames.
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "LabelTypeID")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property LabelTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' LabelTypeIds writes under "LabelTypeID", the same key the single-value
                ' LabelTypeId property reads and writes. Both must change together if the column
                ' spelling changes.
                MyBase.SetFilter(TABLE_NAME, "LabelTypeID", DbType.Int32, value, arithOperator, "LabelTypeIds", "LabelTypeIds")
            End Set
        End Property
        Public Property TileSizeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "TileSizeId")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "TileSizeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property TileSizeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' TileSizeIds writes under "TileSizeId", with a lower-case "Id". This shows once
                ' more that the list properties take their column spelling from the view, not from
                ' a naming pattern.
                MyBase.SetFilter(TABLE_NAME, "TileSizeId", DbType.Int32, value, arithOperator, "TileSizeIds", "TileSizeIds")
            End Set
        End Property
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PlantingCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PlantingCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductColourCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductColourCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductColourDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductColourDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "VarietyDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "VarietyDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PromptForPackQuantity(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "PromptForPackQuantity")
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "PromptForPackQuantity", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        Public Property PromptForPalletType(Optional ByVal arithOperator As String = "=") As Boolean
            Get
                Return MyBase.GetFilterValue(Of Boolean)(TABLE_NAME, "PromptForPalletType")
            End Get
            Set(ByVal value As Boolean)
                MyBase.SetFilter(TABLE_NAME, "PromptForPalletType", DbType.Boolean, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' ProductId, ProductCode and ExternalProductCode are three separate columns with three
        ''' separate keys. Filtering one leaves the others unset.
        ''' </summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "ProductId")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property ProductIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                MyBase.SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator, "ProductIds", "ProductIds")
            End Set
        End Property
        Public Property PalletTypeId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletTypeId")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public WriteOnly Property PalletTypeIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' PalletTypeIds follows the same pattern as the other list forms. Its column key
                ' "PalletTypeId" matches the single-value property, FieldNames.PalletTypeId and
                ' enum position 39.
                MyBase.SetFilter(TABLE_NAME, "PalletTypeId", DbType.Int32, value, arithOperator, "PalletTypeIds", "PalletTypeIds")
            End Set
        End Property
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProduceDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProduceDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GradeDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GradeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PackTypeDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PackTypeDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FruitLabelCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "FruitLabelCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "FruitLabelCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property FruitLabelDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "FruitLabelDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "FruitLabelDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GrowingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "GrowingMethodDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "GrowingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PickingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PickingMethodCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PickingMethodCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property PickingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "PickingMethodDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "PickingMethodDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Decimal filters are sent as DbType.Decimal.
        ''' </summary>
        Public Property ProductWeight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "ProductWeight")
            End Get
            Set(ByVal value As Decimal)
                ' An Integer assigned here widens to Decimal before SetFilter is called, so
                ' filter.ProductWeight() = 5 sends 5D with DbType.Decimal.
                MyBase.SetFilter(TABLE_NAME, "ProductWeight", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExternalProductCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ExternalProductCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ExternalBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExternalBarCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ExternalBarCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductTce(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Reads and writes the "ProductTCE" spelling, which must match
                ' GetPropertysFieldName and FieldNames.
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "ProductTCE")
            End Get
            Set(ByVal value As Decimal)
                MyBase.SetFilter(TABLE_NAME, "ProductTCE", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ProductUnitEquivalent(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                Return MyBase.GetFilterValue(Of Decimal)(TABLE_NAME, "ProductUnitEquivalent")
            End Get
            Set(ByVal value As Decimal)
                ' ProductUnitEquivalent is the third Decimal filter, after ProductWeight and
                ' ProductTce. Its key keeps the member's own spelling, unlike ProductTCE.
                MyBase.SetFilter(TABLE_NAME, "ProductUnitEquivalent", DbType.Decimal, value, arithOperator)
            End Set
        End Property
        Public Property ProductLargeText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductLargeText")
            End Get
            Set(ByVal value As String)
                ' Like every text filter, nothing here trims or shortens the value. Leading and
                ' trailing spaces and the full length of the string reach SetFilter as given.
                MyBase.SetFilter(TABLE_NAME, "ProductLargeText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ExportLabelCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ExportLabelCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ExportLabelCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductGroupCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductGroupCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductGroupDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductGroupDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductGroupDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "LabelProductText")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "LabelProductText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginCode")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CountryOfOriginCode", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CountryOfOriginDescription")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "CountryOfOriginDescription", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property ProductOf(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "ProductOf")
            End Get
            Set(ByVal value As String)
                MyBase.SetFilter(TABLE_NAME, "ProductOf", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property CustomLabelText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return MyBase.GetFilterValue(Of String)(TABLE_NAME, "CustomLabelText")
            End Get
            Set(ByVal value As String)
                ' CustomLabelText is a text filter sent as DbType.AnsiString. Its column key
                ' equals the member name, as GetPropertysFieldName and FieldNames also show.
                MyBase.SetFilter(TABLE_NAME, "CustomLabelText", DbType.AnsiString, value, arithOperator)
            End Set
        End Property
        Public Property TargetCrates(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "TargetCrates")
            End Get
            Set(ByVal value As Integer)
                ' TargetCrates, PalletisedPacks and AllPackedUnits are the last three integer
                ' filters. None of them has a list form.
                MyBase.SetFilter(TABLE_NAME, "TargetCrates", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property PalletisedPacks(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "PalletisedPacks")
            End Get
            Set(ByVal value As Integer)
                MyBase.SetFilter(TABLE_NAME, "PalletisedPacks", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property AllPackedUnits(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return MyBase.GetFilterValue(Of Integer)(TABLE_NAME, "AllPackedUnits")
            End Get
            Set(ByVal value As Integer)
                ' AllPackedUnits is the last filter. Together with the nine list forms,
                ' FilterArguments has one typed property for each of the 67 columns of the view.
                MyBase.SetFilter(TABLE_NAME, "AllPackedUnits", DbType.Int32, value, arithOperator)
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Column names of the view as constants. Each value is the exact column spelling, which
    ''' differs from the constant name for PrintingStationId, LabelTypeId and ProductTce.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' These are Const values, so they are compiled into the code that uses them. A changed
        ''' value reaches another assembly only after that assembly is rebuilt.
        ''' </summary>
        Public Const PackrunId As String = "PackrunId"
        Public Const BackColour As String = "BackColour"
        Public Const RowIndex As String = "RowIndex"
        Public Const ColumnIndex As String = "ColumnIndex"
        Public Const PrintingStationName As String = "PrintingStationName"
        ''' <summary>
        ''' row(FieldNames.PrintingStationId) reads the column named "PrintingStationID" from a row
        ''' of ListAsDataTable, because the select list gives that column exactly this spelling.
        ''' </summary>
        Public Const PrintingStationId As String = "PrintingStationID"
        Public Const PrintingStationAreaId As String = "PrintingStationAreaId"
        Public Const PackJobId As String = "PackJobId"
        Public Const GradeCode As String = "GradeCode"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const LabelTypeDescription As String = "LabelTypeDescription"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const BatchCode As String = "BatchCode"
        Public Const PrintingAreaDisplayModeId As String = "PrintingAreaDisplayModeId"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const PackTypeCode As String = "PackTypeCode"
        ''' <summary>
        ''' In a row from ListAsDataTable, this column holds a Byte() when the view has data, and
        ''' DBNull.Value when the view's value is null.
        ''' </summary>
        Public Const ProductImage As String = "ProductImage"
        Public Const BrandCode As String = "BrandCode"
        Public Const PrintInnerLabels As String = "PrintInnerLabels"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const MarketDescription As String = "MarketDescription"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const FirstQuantity As String = "FirstQuantity"
        Public Const SecondQuantity As String = "SecondQuantity"
        Public Const ListenOnComPort As String = "ListenOnComPort"
        Public Const LabelTypeId As String = "LabelTypeID"
        Public Const TileSizeId As String = "TileSizeId"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const PromptForPackQuantity As String = "PromptForPackQuantity"
        Public Const PromptForPalletType As String = "PromptForPalletType"
        Public Const ProductId As String = "ProductId"
        Public Const PalletTypeId As String = "PalletTypeId"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const FruitLabelCode As String = "FruitLabelCode"
        Public Const FruitLabelDescription As String = "FruitLabelDescription"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const PickingMethodCode As String = "PickingMethodCode"
        Public Const PickingMethodDescription As String = "PickingMethodDescription"
        Public Const ProductWeight As String = "ProductWeight"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const ExternalBarCode As String = "ExternalBarCode"
        Public Const ProductTce As String = "ProductTCE"
        Public Const ProductUnitEquivalent As String = "ProductUnitEquivalent"
        Public Const ProductLargeText As String = "ProductLargeText"
        Public Const ExportLabelCode As String = "ExportLabelCode"
        Public Const ProductGroupCode As String = "ProductGroupCode"
        Public Const ProductGroupDescription As String = "ProductGroupDescription"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        Public Const ProductOf As String = "ProductOf"
        Public Const CustomLabelText As String = "CustomLabelText"
        Public Const TargetCrates As String = "TargetCrates"
        Public Const PalletisedPacks As String = "PalletisedPacks"
        ''' <summary>
        ''' AllPackedUnits is the last of the 67 names. OpenRecordSelect, below, lists the same
        ''' names in the same order without the view-name prefix that strSelect in ListAsDataTable
        ''' uses.
        ''' </summary>
        Public Const AllPackedUnits As String = "AllPackedUnits"
        ''' <summary>
        ''' An unqualified select over the same 67 columns, in the order used by ToArray and
        ''' ListAsDataTableColumnIndex.
        ''' </summary>
        Public Const OpenRecordSelect As String = "SELECT  PackrunId, BackColour, RowIndex, ColumnIndex, PrintingStationName, PrintingStationID, PrintingStationAreaId, PackJobId, GradeCode, VarietyCode, ProduceCode, HandlingUnitCode, ProductCode, ProductSizeCode, LabelTypeDescription, PackrunCode, BatchCode, PrintingAreaDisplayModeId, FruitPerPack, PackTypeCode, ProductImage, BrandCode, PrintInnerLabels, HandlingUnitDescription, BrandDescription, MarketDescription, ProductSizeDescription, FirstQuantity, SecondQuantity, ListenOnComPort, LabelTypeID, TileSizeId, PlantingCode, ProductColourCode, ProductColourDescription, VarietyDescription, PromptForPackQuantity, PromptForPalletType, ProductId, PalletTypeId, ProductDescription, ProduceDescription, GradeDescription, PackTypeDescription, FruitLabelCode, FruitLabelDescription, GrowingMethodCode, GrowingMethodDescription, PickingMethodCode, PickingMethodDescription, ProductWeight, ExternalProductCode, ExternalBarCode, ProductTCE, ProductUnitEquivalent, ProductLargeText, ExportLabelCode, ProductGroupCode, ProductGroupDescription, LabelProductText, CountryOfOriginCode, CountryOfOriginDescription, ProductOf, CustomLabelText, TargetCrates, PalletisedPacks, AllPackedUnits FROM dbo.vw_PrintingStationConfigurationCustom"
        ''' <summary>
        ''' Builds a new array on each call, so a caller may change its copy without affecting other
        ''' callers. Its 67 entries follow the enum order.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' Entries are the constant values, not the constant names. ToArray()(5) is
            ' "PrintingStationID", and ListAsDataTableColumnIndex.PrintingStationId is 5.
            ' ToArray()(53) is "ProductTCE", matching ProductTce = 53. So ToArray()(CInt(index))
            ' gives the column name for any enum value.
            Return New String() {PackrunId, BackColour, RowIndex, ColumnIndex, PrintingStationName, PrintingStationId, PrintingStationAreaId, PackJobId, GradeCode, VarietyCode, ProduceCode, HandlingUnitCode, ProductCode, ProductSizeCode, LabelTypeDescription, PackrunCode, BatchCode, PrintingAreaDisplayModeId, FruitPerPack, PackTypeCode, ProductImage, BrandCode, PrintInnerLabels, HandlingUnitDescription, BrandDescription, MarketDescription, ProductSizeDescription, FirstQuantity, SecondQuantity, ListenOnComPort, LabelTypeId, TileSizeId, PlantingCode, ProductColourCode, ProductColourDescription, VarietyDescription, PromptForPackQuantity, PromptForPalletType, ProductId, PalletTypeId, ProductDescription, ProduceDescription, GradeDescription, PackTypeDescription, FruitLabelCode, FruitLabelDescription, GrowingMethodCode, GrowingMethodDescription, PickingMethodCode, PickingMethodDescription, ProductWeight, ExternalProductCode, ExternalBarCode, ProductTce, ProductUnitEquivalent, ProductLargeText, ExportLabelCode, ProductGroupCode, ProductGroupDescription, LabelProductText, CountryOfOriginCode, CountryOfOriginDescription, ProductOf, CustomLabelText, TargetCrates, PalletisedPacks, AllPackedUnits}
        End Function
    End Class
    ''' <summary>
    ''' Column positions in the table from ListAsDataTable, 0 to 66, in the same order as its select
    ''' list. OpenRecordSelect and FieldNames.ToArray use that order too. Inserting or moving a
    ''' column in any of them shifts every later index. For example, a new column after RowIndex
    ''' would make ColumnIndex 4, and every value here from ColumnIndex on would then point one
    ''' column too early.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Counting starts at 0, so after conversion to Integer a value indexes DataRow.ItemArray
        ''' or DataTable.Columns directly. Columns(CInt(ListAsDataTableColumnIndex.PackrunId)) is
        ''' the first selected column, PackrunId.
        ''' </summary>
        PackrunId = 0
        BackColour = 1
        RowIndex = 2
        ColumnIndex = 3
        PrintingStationName = 4
        PrintingStationId = 5
        PrintingStationAreaId = 6
        PackJobId = 7
        GradeCode = 8
        VarietyCode = 9
        ProduceCode = 10
        HandlingUnitCode = 11
        ProductCode = 12
        ProductSizeCode = 13
        LabelTypeDescription = 14
        PackrunCode = 15
        BatchCode = 16
        PrintingAreaDisplayModeId = 17
        FruitPerPack = 18
        PackTypeCode = 19
        ''' <summary>
        ''' Position 20 is the binary column, so row(20) holds a Byte() or DBNull.Value, not text.
        ''' </summary>
        ProductImage = 20
        BrandCode = 21
        PrintInnerLabels = 22
        HandlingUnitDescription = 23
        BrandDescription = 24
        MarketDescription = 25
        ProductSizeDescription = 26
        FirstQuantity = 27
        SecondQuantity = 28
        ListenOnComPort = 29
        ''' <summary>
        ''' Columns(30).ColumnName reads "LabelTypeID", the select's spelling, even though this enum
        ''' member ends in "Id".
        ''' </summary>
        LabelTypeId = 30
        TileSizeId = 31
        PlantingCode = 32
        ProductColourCode = 33
        ProductColourDescription = 34
        VarietyDescription = 35
        PromptForPackQuantity = 36
        PromptForPalletType = 37
        ProductId = 38
        PalletTypeId = 39
        ProductDescription = 40
        ProduceDescription = 41
        GradeDescription = 42
        PackTypeDescription = 43
        FruitLabelCode = 44
        FruitLabelDescription = 45
        GrowingMethodCode = 46
        GrowingMethodDescription = 47
        PickingMethodCode = 48
        PickingMethodDescription = 49
        ProductWeight = 50
        ExternalProductCode = 51
        ExternalBarCode = 52
        ''' <summary>
        ''' Columns(53).ColumnName reads "ProductTCE", so the enum name and the column name differ
        ''' here only by casing.
        ''' </summary>
        ProductTce = 53
        ProductUnitEquivalent = 54
        ProductLargeText = 55
        ExportLabelCode = 56
        ProductGroupCode = 57
        ProductGroupDescription = 58
        LabelProductText = 59
        CountryOfOriginCode = 60
        CountryOfOriginDescription = 61
        ProductOf = 62
        CustomLabelText = 63
        TargetCrates = 64
        PalletisedPacks = 65
        ''' <summary>
        ''' 66 is the last position, so a table from ListAsDataTable has 67 columns. A column
        ''' appended after AllPackedUnits in every list would take 67 and shift none of the values
        ''' above.
        ''' </summary>
        AllPackedUnits = 66
    End Enum
    ''' <summary>
    ''' Returns this station's configuration rows for the packrun that is active on its grader,
    ''' compressed. Returns Nothing when they equal the caller's copy in bytes. Callers must treat
    ''' Nothing as "keep what you have", not as "no configuration". An empty result set is still
    ''' compressed and returned when the caller's copy differs.
    ''' </summary>
    Public Function GetConfigurationForCurrentlyActivatedPackrun(ByVal printingStationId As Integer, ByVal bytes() As Byte) As Byte()

        ' A new filter object is made on every call, so no filter entry from an earlier call
        ' carries over into this query.
        Dim stationFilter As New vw_PrintingStationConfigurationCustom.FilterArguments
        ' The station object is given mSysArgs only, with no transaction. ListAsDataTable, called
        ' below, runs its query with mdbTransaction.
        Dim station As New DorleZa.BusinessObjects.PrintingStation(mSysArgs)
        ' The station record must open before its GraderId can be read. On any result other than
        ' Success this throws, and nothing is queried or returned.
        If station.OpenRecord(printingStationId).Result <> IMethodResult.MethodResultStatus.Success Then
            ' This ApplicationException is thrown directly and is not rewrapped as
            ' ListAsDataTable's failures are, so callers see this type. Its fixed message does not
            ' include the station id that failed to open.
            Throw New ApplicationException("Failed to open print station grader record. Could not find configuration.")
        End If
        ' Both filters are equality filters, because the operator argument defaults to "=". Only
        ' rows for this station and that packrun are read.
        stationFilter.PrintingStationId() = printingStationId
        ' The packrun is resolved on every call from the station's grader. Once the grader moves
        ' to another packrun, the rows differ and the caller receives a new payload.
        stationFilter.PackrunId() = Util.GetCurrentActivePackrunForGrader(station.GraderId, mSysArgs)
        ' Copy gives a table with its own schema and rows. Renaming it below leaves the table that
        ' ListAsDataTable returned unchanged.
        Dim configDataForCurrentlyRunningPackrun As DataTable = Me.ListAsDataTable(stationFilter).Copy
        ' The name is set before both the comparison and the compression. That way every payload
        ' this method sends carries the same table name, and a later comparison against those
        ' bytes sees the same name.
        configDataForCurrentlyRunningPackrun.TableName = "PrintStationData"

        ' An empty array means the caller holds no copy yet, so the full payload is always
        ' returned. The argument must not be Nothing, because reading Length on Nothing throws
        ' NullReferenceException.
        If bytes.Length > 0 Then
            ' The caller's bytes are decompressed and compared with the fresh table. When they
            ' match, the recompression and the reply payload are both skipped.
            If DataTablesEqual(configDataForCurrentlyRunningPackrun, GetDataTableFromCompressedBytes(bytes)) = True Then
                ' Trace: a station polls with the payload from its previous call. While the grader
                ' stays on the same packrun and its rows are unchanged, the comparison matches and
                ' this returns Nothing. When the grader moves on, the filter selects other rows,
                ' the comparison fails, and the call falls through to a new payload. Each poll
                ' with a non-empty copy still costs one query and one decompression.
                Return Nothing
            End If
        End If

        ' Reached when the caller sent no copy or its copy differs. The whole current table is
        ' compressed and returned.
        Return GetCompressedDataTableBytes(configDataForCurrentlyRunningPackrun)
    End Function
    ''' <summary>
    ''' Reads the view with the where clause built from filterArgs. Each query uses the transaction
    ''' given to the constructor.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable

        ' strWhere is assigned before the Try, so an exception while building the where clause
        ' reaches the caller with its own type and is not rewrapped as System.Exception.
        Dim strWhere As String
        ' strColumns and strOrderBy start as String.Empty and nothing in the method changes them
        ' before CreateCommand receives them. strSelect has no ORDER BY either, and SQL does not
        ' guarantee row order without one, so two reads of the same rows may return them in
        ' different orders.
        Dim strColumns As String = String.Empty
        Dim strOrderBy As String = String.Empty
        ' dt is read only after ExecuteDataTable has returned. When any step inside the Try
        ' throws, the Catch throws in turn, and the Return is never reached.
        Dim dt As DataTable
        ' The column order here must match ListAsDataTableColumnIndex. Every column is qualified
        ' with the view name, so a where clause built from the filter entries can refer to the
        ' same names.
        Dim strSelect = 
"SELECT  dbo.vw_PrintingStationConfigurationCustom.PackrunId, dbo.vw_PrintingStationConfigurationCustom.BackColour, dbo.vw_PrintingStationConfigurationCustom.RowIndex, dbo.vw_PrintingStationConfigurationCustom.ColumnIndex, dbo.vw_PrintingStationConfigurationCustom.PrintingStationName, dbo.vw_PrintingStationConfigurationCustom.PrintingStationID, dbo.vw_PrintingStationConfigurationCustom.PrintingStationAreaId, dbo.vw_PrintingStationConfigurationCustom.PackJobId, dbo.vw_PrintingStationConfigurationCustom.GradeCode, dbo.vw_PrintingStationConfigurationCustom.VarietyCode, dbo.vw_PrintingStationConfigurationCustom.ProduceCode, dbo.vw_PrintingStationConfigurationCustom.HandlingUnitCode, dbo.vw_PrintingStationConfigurationCustom.ProductCode, dbo.vw_PrintingStationConfigurationCustom.ProductSizeCode, dbo.vw_PrintingStationConfigurationCustom.LabelTypeDescription, dbo.vw_PrintingStationConfigurationCustom.PackrunCode, dbo.vw_PrintingStationConfigurationCustom.BatchCode, dbo.vw_PrintingStationConfigurationCustom.PrintingAreaDisplayModeId, dbo.vw_PrintingStationConfigurationCustom.FruitPerPack, dbo.vw_PrintingStationConfigurationCustom.PackTypeCode, dbo.vw_PrintingStationConfigurationCustom.ProductImage, dbo.vw_PrintingStationConfigurationCustom.BrandCode, dbo.vw_PrintingStationConfigurationCustom.PrintInnerLabels, dbo.vw_PrintingStationConfigurationCustom.HandlingUnitDescription, dbo.vw_PrintingStationConfigurationCustom.BrandDescription, dbo.vw_PrintingStationConfigurationCustom.MarketDescription, dbo.vw_PrintingStationConfigurationCustom.ProductSizeDescription, dbo.vw_PrintingStationConfigurationCustom.FirstQuantity, dbo.vw_PrintingStationConfigurationCustom.SecondQuantity, dbo.vw_PrintingStationConfigurationCustom.ListenOnComPort, dbo.vw_PrintingStationConfigurationCustom.LabelTypeID, dbo.vw_PrintingStationConfigurationCustom.TileSizeId, dbo.vw_PrintingStationConfigurationCustom.PlantingCode, dbo.vw_PrintingStationConfigurationCustom.ProductColourCode, dbo.vw_PrintingStationConfigurationCustom.ProductColourDescription, dbo.vw_PrintingStationConfigurationCustom.VarietyDescription, dbo.vw_PrintingStationConfigurationCustom.PromptForPackQuantity, dbo.vw_PrintingStationConfigurationCustom.PromptForPalletType, dbo.vw_PrintingStationConfigurationCustom.ProductId, dbo.vw_PrintingStationConfigurationCustom.PalletTypeId, dbo.vw_PrintingStationConfigurationCustom.ProductDescription, dbo.vw_PrintingStationConfigurationCustom.ProduceDescription, dbo.vw_PrintingStationConfigurationCustom.GradeDescription, dbo.vw_PrintingStationConfigurationCustom.PackTypeDescription, dbo.vw_PrintingStationConfigurationCustom.FruitLabelCode, dbo.vw_PrintingStationConfigurationCustom.FruitLabelDescription, dbo.vw_PrintingStationConfigurationCustom.GrowingMethodCode, dbo.vw_PrintingStationConfigurationCustom.GrowingMethodDescription, dbo.vw_PrintingStationConfigurationCustom.PickingMethodCode, dbo.vw_PrintingStationConfigurationCustom.PickingMethodDescription, dbo.vw_PrintingStationConfigurationCustom.ProductWeight, dbo.vw_PrintingStationConfigurationCustom.ExternalProductCode, dbo.vw_PrintingStationConfigurationCustom.ExternalBarCode, dbo.vw_PrintingStationConfigurationCustom.ProductTCE, dbo.vw_PrintingStationConfigurationCustom.ProductUnitEquivalent, dbo.vw_PrintingStationConfigurationCustom.ProductLargeText, dbo.vw_PrintingStationConfigurationCustom.ExportLabelCode, dbo.vw_PrintingStationConfigurationCustom.ProductGroupCode, dbo.vw_PrintingStationConfigurationCustom.ProductGroupDescription, dbo.vw_PrintingStationConfigurationCustom.LabelProductText, dbo.vw_PrintingStationConfigurationCustom.CountryOfOriginCode, dbo.vw_PrintingStationConfigurationCustom.CountryOfOriginDescription, dbo.vw_PrintingStationConfigurationCustom.ProductOf, dbo.vw_PrintingStationConfigurationCustom.CustomLabelText, dbo.vw_PrintingStationConfigurationCustom.TargetCrates, dbo.vw_PrintingStationConfigurationCustom.PalletisedPacks, dbo.vw_PrintingStationConfigurationCustom.AllPackedUnits FROM dbo.vw_PrintingStationConfigurationCustom"
        ' The where text is built before the command, and filterArgs is handed to CreateCommand as
        ' well.
        strWhere = Data.CreateWhereFromArrayList(filterArgs)
        ' The Try also covers disposal of the command at End Using, so a failure while disposing
        ' reaches the caller in the same rewrapped form as a failed query.
        Try
            ' No extra columns and no ordering are passed, so the command selects exactly the
            ' strSelect list. The Using block disposes the command once the table is filled.
            Using command = Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, strSelect, strWhere, strColumns, strOrderBy)
                ' ExecuteDataTable receives the same mSysArgs and mdbTransaction as CreateCommand,
                ' so the command and its execution share one transaction when one was given to the
                ' constructor.
                dt = Data.ExecuteDataTable(mSysArgs, mdbTransaction, command)

            End Using
            ' The DataTable holds its rows after the command is disposed, so it can be returned
            ' outside the Using block.
            Return dt
        Catch ex As Exception
            ' Every failure reaches the caller as a plain System.Exception that carries only the
            ' original message. Callers cannot catch a more specific type from this method.
            Throw New Exception(ex.Message)

        End Try
    End Function

    ''' <summary>
    ''' Stores the arguments for later calls. Nothing is queried until a method is called.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' No argument is checked here. A Nothing sysArgs is stored as given, and no problem shows
        ' until a method passes it on.
        mSysArgs = sysArgs
        ' The transaction is held but not owned. Nothing in this class commits, rolls back or
        ' disposes it, so its lifetime stays with whoever created it.
        mdbTransaction = transaction
    End Sub
End Class ' vw_PrintingStationConfigurationCustom
