' Reads rows of the dbo.vw_InnerLabelData view into a DataTable, narrowed by filters the caller
' sets first. A caller builds a FilterArguments and sets its properties or RangeSet methods. Each
' of these records a column name, DbType, value and operator through BaseFilterArguments. The
' caller then passes the FilterArguments to ListAsDataTable on an instance built with system
' arguments and a transaction. ListAsDataTable turns the recorded filters into WHERE text, builds
' and runs the command through Torvovia.Core.Data, and returns the filled table. The SELECT text,
' FieldNames, ToArray and ListAsDataTableColumnIndex share one column order, and
' GetPropertysFieldName maps filter property names onto FieldNames values, so these parts have to
' change together.
#Region " Imports "

Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports System.Data.Common
Imports Torvovia.Core
Imports DorleZa.Interfaces

#End Region

''' <summary>
''' Data access for the view named by TABLE_NAME. The class is marked DataContract but no member
''' carries DataMember, so a serialized instance holds none of its fields, including the system
''' arguments and the transaction.
''' </summary>
<DataContract()> _
Public Class vw_InnerLabelData

#Region " Declarations "
    ''' <summary>
    ''' mSysArgs and mdbTransaction come from the constructor and are passed to every query. This
    ''' class never commits, rolls back or disposes the transaction; that stays with whoever passed
    ''' it in.
    ''' </summary>
    Private mSysArgs As ISystemArguments
    Private mdbTransaction As DbTransaction
#End Region

#Region " Constants "

    ''' <summary>
    ''' Key used by every filter property and by TableName. It equals the view name in StrSQL and
    ''' OpenRecordSelect without the dbo schema.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_InnerLabelData"

#End Region

#Region " GetPropertysFieldName - Expose Field Names "

    ''' <summary>
    ''' Turns a filter property into the view column it filters on. Only the member's Name is looked
    ''' at, not its declaring type, so any member whose name matches a case below maps to that
    ''' column. Four names differ from their column only in capitals: MmCount maps to MMCount,
    ''' IcaNumber to ICANumber, PackJobId to PackJobID and SmutCertNumber to SMUTCertNumber. This is
    ''' why callers must go through this mapping rather than use the property name as the column
    ''' name.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String

        ' Worked case: the MemberInfo of FilterArguments.IcaNumber returns "ICANumber", the
        ' spelling used in both SELECT lists, while the MemberInfo of PackJobIds falls through to
        ' Case Else and throws. The cases run in the same order as ListAsDataTableColumnIndex, so
        ' a new column's case fits naturally just before Case Else.
        Select Case m.Name
            ' First case, for position 0. FruitPerPack is one of the two Integer filters, but this
            ' mapping returns only the column name and carries no type information.
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "CustomerBarcode"
                Return FieldNames.CustomerBarcode
            Case "FacilityCode"
                Return FieldNames.FacilityCode
            Case "ProductCode"
                Return FieldNames.ProductCode
            Case "ProductDescription"
                Return FieldNames.ProductDescription
            Case "BatchCode"
                Return FieldNames.BatchCode
            Case "ProduceCode"
                Return FieldNames.ProduceCode
            Case "ProductSizeCode"
                Return FieldNames.ProductSizeCode
            Case "ProductSizeDescription"
                Return FieldNames.ProductSizeDescription
            Case "GradeCode"
                Return FieldNames.GradeCode
            Case "GradeDescription"
                Return FieldNames.GradeDescription
            Case "ProduceDescription"
                Return FieldNames.ProduceDescription
            Case "FacilityDescription"
                Return FieldNames.FacilityDescription
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "IpNumber"
                Return FieldNames.IpNumber
            ' HarvestDate maps to itself. HarvestDateRangeSet records its filter under the same
            ' constant, so single-value and range filters both point expressions at one column.
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            ' Weight returns "Weight", position 17. It is the only Decimal filter, but the name
            ' mapping treats it like any other.
            Case "Weight"
                Return FieldNames.Weight
            Case "LabelProductText"
                Return FieldNames.LabelProductText
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "ExternalProductCode"
                Return FieldNames.ExternalProductCode
            Case "PackrunCode"
                Return FieldNames.PackrunCode
            Case "GraderCode"
                Return FieldNames.GraderCode
            Case "GraderDescription"
                Return FieldNames.GraderDescription
            Case "HandlingUnitCode"
                Return FieldNames.HandlingUnitCode
            Case "HandlingUnitDescription"
                Return FieldNames.HandlingUnitDescription
            Case "PackTypeDescription"
                Return FieldNames.PackTypeDescription
            Case "PackTypeCode"
                Return FieldNames.PackTypeCode
            Case "GrowingRegionCode"
                Return FieldNames.GrowingRegionCode
            Case "GrowingRegionDescription"
                Return FieldNames.GrowingRegionDescription
            Case "LabelAddressText"
                Return FieldNames.LabelAddressText
            Case "CustomerProductDescription"
                Return FieldNames.CustomerProductDescription
            Case "SupplierModuleCode"
                Return FieldNames.SupplierModuleCode
            Case "SupplierModuleDescription"
                Return FieldNames.SupplierModuleDescription
            Case "PlantingCode"
                Return FieldNames.PlantingCode
            Case "PackerLabelAddressText"
                Return FieldNames.PackerLabelAddressText
            Case "ProductOfText"
                Return FieldNames.ProductOfText
            Case "CustomerProductNumber"
                Return FieldNames.CustomerProductNumber
            Case "Hpin"
                Return FieldNames.Hpin
            Case "SupplierModuleAddress"
                Return FieldNames.SupplierModuleAddress
            Case "HandlingUnitTypeDescription"
                Return FieldNames.HandlingUnitTypeDescription
            Case "ExtraText"
                Return FieldNames.ExtraText
            Case "LargeText"
                Return FieldNames.LargeText
            Case "Grower"
                Return FieldNames.Grower
            Case "PackAlias"
                Return FieldNames.PackAlias
            Case "GrowerDetail"
                Return FieldNames.GrowerDetail
            Case "PropertyNumber"
                Return FieldNames.PropertyNumber
            Case "ExportLabelCode"
                Return FieldNames.ExportLabelCode
            Case "NzGapNumber"
                Return FieldNames.NzGapNumber
            Case "NzGapExpiryDate"
                Return FieldNames.NzGapExpiryDate
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            ' Returns "MMCount", not the member's own name. Both SELECT strings spell this column
            ' as literal text, so renaming the constant alone would not rename the column they
            ' select.
            Case "MmCount"
                Return FieldNames.MmCount
            Case "SupplierHpin"
                Return FieldNames.SupplierHpin
            Case "PackJobHarvestDate"
                Return FieldNames.PackJobHarvestDate
            Case "IcaNumber"
                Return FieldNames.IcaNumber
            Case "CustomLabelText"
                Return FieldNames.CustomLabelText
            Case "GrowingMethodCode"
                Return FieldNames.GrowingMethodCode
            Case "GrowingMethodDescription"
                Return FieldNames.GrowingMethodDescription
            Case "ProductColourCode"
                Return FieldNames.ProductColourCode
            Case "ProductColourDescription"
                Return FieldNames.ProductColourDescription
            ' Returns "PackJobID". The list-valued PackJobIds setter records under this same
            ' column, but a filter expression that names PackJobIds itself has no case and ends in
            ' Case Else.
            Case "PackJobId"
                Return FieldNames.PackJobId
            Case "ExternalProductBarCode"
                Return FieldNames.ExternalProductBarCode
            Case "PackerCode"
                Return FieldNames.PackerCode
            Case "PackJobMarketCode"
                Return FieldNames.PackJobMarketCode
            ' The lower-case j in PackjobMarketDescription appears in this case text, the property
            ' and the constant alike, unlike PackJobMarketCode just above. The case text has to
            ' match the property name exactly as it is spelled.
            Case "PackjobMarketDescription"
                Return FieldNames.PackjobMarketDescription
            ' Last case, for position 67, returning "SMUTCertNumber". No name in this Select maps
            ' beyond the last member of ListAsDataTableColumnIndex.
            Case "SmutCertNumber"
                Return FieldNames.SmutCertNumber
            ' Any name without a case ends up here and throws NotSupportedException. That includes
            ' PackJobIds and the three date columns ListAsDataTable selects after SmutCertNumber.
            ' A new filter property needs a case here as well as a FieldNames constant, or filter
            ' expressions that use it will throw.
            Case Else
                ' The message quotes the member name, so a call with PackJobIds reads: Using the
                ' property 'PackJobIds' in filter expressions is not supported.
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function


#End Region

#Region " ToString "

    ''' <summary>
    ''' Returns the class name rather than any row data, because an instance holds no row.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' Me.GetType gives the runtime type, so a derived class would report its own name. For
        ' this class the result is "vw_InnerLabelData", the same text as TABLE_NAME.
        Return Me.GetType.Name
    End Function

#End Region

#Region " Data Access "

#Region " ListAsDataTable "

    ''' <summary>
    ''' Exposes TABLE_NAME through an instance.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' The value is a constant and does not vary between instances. Every FilterArguments
            ' property passes this same text as its table argument to GetFilterValue and
            ' SetFilter.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Returns the rows of dbo.vw_InnerLabelData that pass filterArgs, with all 71 columns listed
    ''' in StrSQL.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        ' Holds the WHERE text built from filterArgs. It is handed to CreateCommand as a separate
        ' argument and never concatenated onto StrSQL here.
        Dim The_SQLWhere As String
        ' Assigned only inside the Using block. If CreateCommand or ExecuteDataTable throws,
        ' control jumps to the Catch and dt is never returned.
        Dim dt As DataTable

        ' Both strings reach CreateCommand empty, and StrSQL has no ORDER BY or GROUP BY. This
        ' method therefore supplies no sort or grouping of its own.
        Dim sqlOrderBy As String = String.Empty
        Dim sqlGroupBy As String = String.Empty

        ' The column order in this SELECT is a contract. Positions 0 to 67 match
        ' ListAsDataTableColumnIndex and FieldNames.ToArray, so a column read by enum value lands
        ' on the right field. For example, dt.Rows(0)(ListAsDataTableColumnIndex.Weight) reads
        ' position 17, which must stay the Weight column. PackedOnDate, BestBeforeDate and
        ' DisplayUntilDate follow at positions 68, 69 and 70. They have no enum member, no
        ' FieldNames constant and no filter property, so read them by column name. Add a new
        ' column after DisplayUntilDate. If it goes anywhere else, renumber the enum and reorder
        ' ToArray in the same change. The four column names MMCount, ICANumber, PackJobID and
        ' SMUTCertNumber are spelled here as in the FieldNames constants, not as the property
        ' names.
        Dim StrSQL As String = "SELECT  dbo.vw_InnerLabelData.FruitPerPack, dbo.vw_InnerLabelData.CustomerBarcode, dbo.vw_InnerLabelData.FacilityCode, dbo.vw_InnerLabelData.ProductCode, dbo.vw_InnerLabelData.ProductDescription, dbo.vw_InnerLabelData.BatchCode, dbo.vw_InnerLabelData.ProduceCode, dbo.vw_InnerLabelData.ProductSizeCode, dbo.vw_InnerLabelData.ProductSizeDescription, dbo.vw_InnerLabelData.GradeCode, dbo.vw_InnerLabelData.GradeDescription, dbo.vw_InnerLabelData.ProduceDescription, dbo.vw_InnerLabelData.FacilityDescription, dbo.vw_InnerLabelData.VarietyCode, dbo.vw_InnerLabelData.VarietyDescription, dbo.vw_InnerLabelData.IpNumber, dbo.vw_InnerLabelData.HarvestDate, dbo.vw_InnerLabelData.Weight, dbo.vw_InnerLabelData.LabelProductText, dbo.vw_InnerLabelData.BrandCode, dbo.vw_InnerLabelData.BrandDescription, dbo.vw_InnerLabelData.ExternalProductCode, dbo.vw_InnerLabelData.PackrunCode, dbo.vw_InnerLabelData.GraderCode, dbo.vw_InnerLabelData.GraderDescription, dbo.vw_InnerLabelData.HandlingUnitCode, dbo.vw_InnerLabelData.HandlingUnitDescription, dbo.vw_InnerLabelData.PackTypeDescription, dbo.vw_InnerLabelData.PackTypeCode, dbo.vw_InnerLabelData.GrowingRegionCode, dbo.vw_InnerLabelData.GrowingRegionDescription, dbo.vw_InnerLabelData.LabelAddressText, dbo.vw_InnerLabelData.CustomerProductDescription, dbo.vw_InnerLabelData.SupplierModuleCode, dbo.vw_InnerLabelData.SupplierModuleDescription, dbo.vw_InnerLabelData.PlantingCode, dbo.vw_InnerLabelData.PackerLabelAddressText, dbo.vw_InnerLabelData.ProductOfText, dbo.vw_InnerLabelData.CustomerProductNumber, dbo.vw_InnerLabelData.Hpin, dbo.vw_InnerLabelData.SupplierModuleAddress, dbo.vw_InnerLabelData.HandlingUnitTypeDescription, dbo.vw_InnerLabelData.ExtraText, dbo.vw_InnerLabelData.LargeText, dbo.vw_InnerLabelData.Grower, dbo.vw_InnerLabelData.PackAlias, dbo.vw_InnerLabelData.GrowerDetail, dbo.vw_InnerLabelData.PropertyNumber, dbo.vw_InnerLabelData.ExportLabelCode, dbo.vw_InnerLabelData.NzGapNumber, dbo.vw_InnerLabelData.NzGapExpiryDate, dbo.vw_InnerLabelData.SupplierCode, dbo.vw_InnerLabelData.SupplierDescription, dbo.vw_InnerLabelData.MMCount, dbo.vw_InnerLabelData.SupplierHpin, dbo.vw_InnerLabelData.PackJobHarvestDate, dbo.vw_InnerLabelData.ICANumber, dbo.vw_InnerLabelData.CustomLabelText, dbo.vw_InnerLabelData.GrowingMethodCode, dbo.vw_InnerLabelData.GrowingMethodDescription, dbo.vw_InnerLabelData.ProductColourCode, dbo.vw_InnerLabelData.ProductColourDescription, dbo.vw_InnerLabelData.PackJobID, dbo.vw_InnerLabelData.ExternalProductBarCode, dbo.vw_InnerLabelData.PackerCode, dbo.vw_InnerLabelData.PackJobMarketCode, dbo.vw_InnerLabelData.PackjobMarketDescription, dbo.vw_InnerLabelData.SMUTCertNumber, dbo.vw_InnerLabelData.PackedOnDate, dbo.vw_InnerLabelData.BestBeforeDate, dbo.vw_InnerLabelData.DisplayUntilDate FROM dbo.vw_InnerLabelData"
        ' filterArgs feeds both this WHERE text and CreateCommand below, so both must see the same
        ' filter set. Don't change filterArgs between these two calls.
        The_SQLWhere = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' The Try covers command creation, execution and the disposal at End Using. The_SQLWhere
        ' was built before the Try, so an exception from CreateWhereFromArrayList reaches the
        ' caller without passing through the Catch below.
        Try
            ' The Using block disposes only the command. The DataTable is filled before that and
            ' is returned after it. Both calls receive mSysArgs and mdbTransaction, so the query
            ' is given the transaction this instance was built with.
            Using cmd As DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, StrSQL, The_SQLWhere, sqlOrderBy, sqlGroupBy)
                ' If no row passes the filters, whatever table ExecuteDataTable returns goes
                ' straight back to the caller. This method adds no check of its own for an empty
                ' result or for Nothing.
                dt = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
            Return dt
        Catch ex As Exception
            ' Every failure inside the Try surfaces as a plain Exception holding only the original
            ' message text. The original exception type and inner exception are not attached, so
            ' callers can catch only Exception here and cannot tell a database error from another
            ' failure by type.
            Throw New Exception(ex.Message)
        End Try

    End Function


#End Region

#End Region

#Region " Constructor "
    ''' <summary>
    ''' Stores both arguments as given. Nothing is checked here, so a problem with either shows up
    ''' only when ListAsDataTable runs.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        ' mSysArgs is kept exactly as given and reused for every query. No member sets it again,
        ' so it can't be swapped after construction.
        mSysArgs = sysArgs
        ' Every ListAsDataTable call on this instance runs with this one transaction object. To
        ' query under a different transaction, construct a new instance.
        mdbTransaction = transaction
    End Sub
#End Region

#Region " FilterArguments "

    ''' <summary>
    ''' Filter criteria for ListAsDataTable, with one property per filterable column. Each setter
    ''' records a filter through the base class.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments

#Region " FruitPerPack "
        ''' <summary>
        ''' Every filter property follows one pattern. The RadPropertyKey attribute, GetFilterValue
        ''' and SetFilter all name TABLE_NAME and the same FieldNames constant. If one of the three
        ''' names a different constant, the attribute and the stored filter point at different
        ''' columns. arithOperator is stored alongside the value by the setter, and its default is
        ''' "=". For example, FruitPerPack(op) = 6 records 6 with op.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.FruitPerPack), _
        DisplayName("False")> _
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' The getter ignores arithOperator and returns the stored value whichever operator
                ' was used to set it. 0 is the fallback passed to GetFilterValue, which
                ' returns an Integer.
                Return GetFilterValue(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                ' DbType.Int32 matches the Integer property type. A new property must pair its
                ' .NET type with the matching DbType: String with DbType.String, Date with
                ' DbType.DateTime, Decimal with DbType.Decimal, Integer with DbType.Int32.
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property
#End Region

#Region " CustomerBarcode "
        ''' <summary>
        ''' CustomerBarcode is column 1 of the result. Its constant spells "Barcode" with a
        ''' lower-case c, while ExternalProductBarCode at 63 uses "BarCode", so copy the constant
        ''' rather than retyping either name.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.CustomerBarcode), _
        DisplayName("False")> _
        Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The same String pattern repeats for every text column below, with "" as the
                ' fallback; only the FieldNames constant changes.
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerBarcode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerBarcode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " FacilityCode "
        ''' <summary>
        ''' FacilityCode is position 2, but FacilityDescription sits at 12. Code that reads the pair
        ''' by index must use both enum values rather than assume the two columns are adjacent.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.FacilityCode), _
        DisplayName("False")> _
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProductCode "
        ''' <summary>
        ''' ProductCode is position 3 and ProductDescription is 4. ExternalProductCode at 21 and
        ''' CustomerProductNumber at 38 are separate columns with their own filters, so this filter
        ''' names only ProductCode.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProductCode), _
        DisplayName("False")> _
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProductDescription "
        ''' <summary>
        ''' Position 4, directly after ProductCode. CustomerProductDescription at 32 is a different
        ''' column, recorded under a different constant.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProductDescription), _
        DisplayName("False")> _
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " BatchCode "
        ''' <summary>
        ''' BatchCode is position 5 and has no Description column in this view's SELECT list. Like
        ''' every filter here, it is keyed by TABLE_NAME plus its own FieldNames constant.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.BatchCode), _
        DisplayName("False")> _
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProduceCode "
        ''' <summary>
        ''' ProduceCode is position 6 and ProduceDescription is 11. Produce differs by one letter
        ''' from the Product columns at 3 and 4, so pick the constant with care.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProduceCode), _
        DisplayName("False")> _
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProductSizeCode "
        ''' <summary>
        ''' ProductSizeCode (7) and ProductSizeDescription (8) are adjacent, with the code column
        ''' first.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProductSizeCode), _
        DisplayName("False")> _
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProductSizeDescription "
        ''' <summary>
        ''' Position 8. A filter on this description and one on ProductSizeCode are recorded under
        ''' different FieldNames constants.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProductSizeDescription), _
        DisplayName("False")> _
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GradeCode "
        ''' <summary>
        ''' GradeCode (9) and GradeDescription (10) follow the same code-then-description order.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GradeCode), _
        DisplayName("False")> _
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GradeDescription "
        ''' <summary>
        ''' Position 10, just before ProduceDescription at 11, which does not sit beside its own
        ''' code column.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GradeDescription), _
        DisplayName("False")> _
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProduceDescription "
        ''' <summary>
        ''' Position 11, away from ProduceCode at 6. The view lists it after GradeDescription, and
        ''' ListAsDataTableColumnIndex follows that order exactly.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProduceDescription), _
        DisplayName("False")> _
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " FacilityDescription "
        ''' <summary>
        ''' Position 12. Its code column, FacilityCode, is ten places earlier at 2.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.FacilityDescription), _
        DisplayName("False")> _
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " VarietyCode "
        ''' <summary>
        ''' VarietyCode (13) and VarietyDescription (14) are adjacent, with the code column first.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.VarietyCode), _
        DisplayName("False")> _
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " VarietyDescription "
        ''' <summary>
        ''' Position 14, followed by IpNumber at 15.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.VarietyDescription), _
        DisplayName("False")> _
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " IpNumber "
        ''' <summary>
        ''' IpNumber is position 15 and is filtered as DbType.String, so an operator such as "&lt;"
        ''' given in arithOperator compares text, not numbers.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.IpNumber), _
        DisplayName("False")> _
        Public Property IpNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.IpNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.IpNumber, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " HarvestDate "
        ''' <summary>
        ''' HarvestDate is position 16, the first of three Date filters, each with a RangeSet method
        ''' beside it. The single-value property and HarvestDateRangeSet both target this column.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.HarvestDate), _
        DisplayName("False")> _
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Date.MinValue is the fallback passed to GetFilterValue; it plays the part that
                ' "" and 0 play in the other getters. The setter sends the value as
                ' DbType.DateTime.
                Return GetFilterValue(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Add Two Filters between a range of dates
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' fromDate and toDate reach SetDateRange in that order, on the same HarvestDate column
            ' as the single-value property. Nothing here checks that fromDate is not after toDate.
            ' Whether the end points are included is decided inside SetDateRange.
            Me.SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub
#End Region

#Region " Weight "
        ''' <summary>
        ''' Because the property is Decimal and sent as DbType.Decimal, an operator such as "&gt;"
        ''' compares numbers. For example, Weight("&gt;") = 10.5D records 10.5 with "&gt;".
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.Weight), _
        DisplayName("False")> _
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Weight is the only Decimal filter. It is sent as DbType.Decimal, with
                ' Decimal.Zero as the fallback.
                Return GetFilterValue(TABLE_NAME, FieldNames.Weight, Decimal.Zero)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property
#End Region

#Region " LabelProductText "
        ''' <summary>
        ''' Position 18, the first of several free-text label columns, all filtered as DbType.String
        ''' with "=" unless another operator is passed.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.LabelProductText), _
        DisplayName("False")> _
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.LabelProductText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelProductText, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " BrandCode "
        ''' <summary>
        ''' BrandCode (19) and BrandDescription (20) are adjacent, with the code column first.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.BrandCode), _
        DisplayName("False")> _
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " BrandDescription "
        ''' <summary>
        ''' Position 20, followed by ExternalProductCode at 21.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.BrandDescription), _
        DisplayName("False")> _
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ExternalProductCode "
        ''' <summary>
        ''' Position 21. This is a different column from ProductCode at 3 and from
        ''' ExternalProductBarCode at 63, and each has its own constant.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ExternalProductCode), _
        DisplayName("False")> _
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackrunCode "
        ''' <summary>
        ''' PackrunCode, with a lower-case r, is position 22. No Description column for it is
        ''' selected.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackrunCode), _
        DisplayName("False")> _
        Public Property PackrunCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GraderCode "
        ''' <summary>
        ''' GraderCode (23) and GraderDescription (24) are adjacent, with the code column first.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GraderCode), _
        DisplayName("False")> _
        Public Property GraderCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GraderCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GraderDescription "
        ''' <summary>
        ''' Position 24. The HandlingUnit pair follows at 25 and 26.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GraderDescription), _
        DisplayName("False")> _
        Public Property GraderDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " HandlingUnitCode "
        ''' <summary>
        ''' Position 25. HandlingUnitTypeDescription at 41 is a different column, and this class has
        ''' no type code column to pair with it.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitCode), _
        DisplayName("False")> _
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " HandlingUnitDescription "
        ''' <summary>
        ''' Position 26, directly before PackTypeDescription.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitDescription), _
        DisplayName("False")> _
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackTypeDescription "
        ''' <summary>
        ''' Position 27. PackType is the only adjacent Code/Description pair selected with the
        ''' description first (PackTypeDescription 27, PackTypeCode 28), so index reads must not
        ''' assume code-then-description.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackTypeDescription), _
        DisplayName("False")> _
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackTypeCode "
        ''' <summary>
        ''' Position 28, one place after its own description.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackTypeCode), _
        DisplayName("False")> _
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GrowingRegionCode "
        ''' <summary>
        ''' GrowingRegionCode (29) and GrowingRegionDescription (30) are adjacent, with the code
        ''' column first.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GrowingRegionCode), _
        DisplayName("False")> _
        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GrowingRegionCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GrowingRegionDescription "
        ''' <summary>
        ''' Position 30, followed by LabelAddressText at 31.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GrowingRegionDescription), _
        DisplayName("False")> _
        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GrowingRegionDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " LabelAddressText "
        ''' <summary>
        ''' Position 31. PackerLabelAddressText at 36 and SupplierModuleAddress at 40 are separate
        ''' columns, and this filter names only LabelAddressText.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.LabelAddressText), _
        DisplayName("False")> _
        Public Property LabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.LabelAddressText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelAddressText, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " CustomerProductDescription "
        ''' <summary>
        ''' Position 32. This column is distinct from ProductDescription at 4 and has no code column
        ''' beside it, though CustomerProductNumber sits at 38.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.CustomerProductDescription), _
        DisplayName("False")> _
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " SupplierModuleCode "
        ''' <summary>
        ''' SupplierModuleCode (33) and SupplierModuleDescription (34) are adjacent.
        ''' SupplierModuleAddress, with the same prefix, is at 40.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleCode), _
        DisplayName("False")> _
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " SupplierModuleDescription "
        ''' <summary>
        ''' Position 34, followed by PlantingCode at 35.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleDescription), _
        DisplayName("False")> _
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PlantingCode "
        ''' <summary>
        ''' PlantingCode is position 35. No Description column for it is selected.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PlantingCode), _
        DisplayName("False")> _
        Public Property PlantingCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackerLabelAddressText "
        ''' <summary>
        ''' Position 36. PackerCode at 64 shares the Packer prefix but is a separate column with a
        ''' separate filter.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackerLabelAddressText), _
        DisplayName("False")> _
        Public Property PackerLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackerLabelAddressText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerLabelAddressText, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProductOfText "
        ''' <summary>
        ''' Position 37, a text column sent as DbType.String like the other label texts.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProductOfText), _
        DisplayName("False")> _
        Public Property ProductOfText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductOfText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductOfText, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " CustomerProductNumber "
        ''' <summary>
        ''' CustomerProductNumber is position 38 and is filtered as a String, so numeric-looking
        ''' values are compared as text.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.CustomerProductNumber), _
        DisplayName("False")> _
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomerProductNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductNumber, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " Hpin "
        ''' <summary>
        ''' Hpin is position 39. SupplierHpin at 54 is a separate column, so a filter here names
        ''' only Hpin.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.Hpin), _
        DisplayName("False")> _
        Public Property Hpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Hpin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Hpin, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " SupplierModuleAddress "
        ''' <summary>
        ''' Position 40, apart from SupplierModuleCode and SupplierModuleDescription at 33 and 34.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.SupplierModuleAddress), _
        DisplayName("False")> _
        Public Property SupplierModuleAddress(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierModuleAddress, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleAddress, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " HandlingUnitTypeDescription "
        ''' <summary>
        ''' Position 41, the only HandlingUnitType column in the list. It is not the same column as
        ''' HandlingUnitDescription at 26.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.HandlingUnitTypeDescription), _
        DisplayName("False")> _
        Public Property HandlingUnitTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.HandlingUnitTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitTypeDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ExtraText "
        ''' <summary>
        ''' ExtraText (42) and LargeText (43) are adjacent text columns, each with its own filter.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ExtraText), _
        DisplayName("False")> _
        Public Property ExtraText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExtraText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExtraText, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " LargeText "
        ''' <summary>
        ''' Position 43, directly before Grower.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.LargeText), _
        DisplayName("False")> _
        Public Property LargeText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.LargeText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LargeText, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " Grower "
        ''' <summary>
        ''' Grower (44) and GrowerDetail (46) are separate columns, with PackAlias between them at
        ''' 45.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.Grower), _
        DisplayName("False")> _
        Public Property Grower(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.Grower, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Grower, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackAlias "
        ''' <summary>
        ''' Position 45, between Grower and GrowerDetail.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackAlias), _
        DisplayName("False")> _
        Public Property PackAlias(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackAlias, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackAlias, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GrowerDetail "
        ''' <summary>
        ''' Position 46, two places after Grower.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GrowerDetail), _
        DisplayName("False")> _
        Public Property GrowerDetail(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GrowerDetail, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowerDetail, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PropertyNumber "
        ''' <summary>
        ''' PropertyNumber is position 47 and, like CustomerProductNumber, is sent as DbType.String.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PropertyNumber), _
        DisplayName("False")> _
        Public Property PropertyNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PropertyNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PropertyNumber, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ExportLabelCode "
        ''' <summary>
        ''' ExportLabelCode is position 48. No Description column for it is selected.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ExportLabelCode), _
        DisplayName("False")> _
        Public Property ExportLabelCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExportLabelCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExportLabelCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " NzGapNumber "
        ''' <summary>
        ''' NzGapNumber (49) is a text filter. NzGapExpiryDate, right after it at 50, is the second
        ''' of the three Date filters.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.NzGapNumber), _
        DisplayName("False")> _
        Public Property NzGapNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.NzGapNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.NzGapNumber, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " NzGapExpiryDate "
        ''' <summary>
        ''' Position 50. It uses Date.MinValue as its fallback and DbType.DateTime, as HarvestDate
        ''' does, and has its own range method below.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.NzGapExpiryDate), _
        DisplayName("False")> _
        Public Property NzGapExpiryDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.NzGapExpiryDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.NzGapExpiryDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Add Two Filters between a range of dates
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        Public Sub NzGapExpiryDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same contract as HarvestDateRangeSet, applied to the NzGapExpiryDate column.
            Me.SetDateRange(TABLE_NAME, FieldNames.NzGapExpiryDate, fromDate, toDate)
        End Sub
#End Region

#Region " SupplierCode "
        ''' <summary>
        ''' SupplierCode (51) and SupplierDescription (52) are adjacent, with the code column first.
        ''' SupplierModuleCode at 33 is a different column.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.SupplierCode), _
        DisplayName("False")> _
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " SupplierDescription "
        ''' <summary>
        ''' Position 52, followed by MmCount at 53.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.SupplierDescription), _
        DisplayName("False")> _
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " MmCount "
        ''' <summary>
        ''' Position 53. FieldNames.MmCount holds "MMCount", so this attribute, the getter and the
        ''' setter all key on that upper-case spelling even though the property is named MmCount.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.MmCount), _
        DisplayName("False")> _
        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                ' MmCount is filtered as a String with DbType.String, unlike FruitPerPack and
                ' PackJobId, which use Integer and DbType.Int32.
                Return GetFilterValue(TABLE_NAME, FieldNames.MmCount, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.MmCount, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " SupplierHpin "
        ''' <summary>
        ''' Position 54, separate from Hpin at 39.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.SupplierHpin), _
        DisplayName("False")> _
        Public Property SupplierHpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SupplierHpin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierHpin, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackJobHarvestDate "
        ''' <summary>
        ''' PackJobHarvestDate is position 55, the third Date filter. It is keyed under its own
        ''' constant, apart from HarvestDate at 16.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackJobHarvestDate), _
        DisplayName("False")> _
        Public Property PackJobHarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackJobHarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.PackJobHarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Add Two Filters between a range of dates
        ''' </summary>
        ''' <param name="fromDate"></param>
        ''' <param name="toDate"></param>
        Public Sub PackJobHarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' Same contract as HarvestDateRangeSet, applied to the PackJobHarvestDate column.
            Me.SetDateRange(TABLE_NAME, FieldNames.PackJobHarvestDate, fromDate, toDate)
        End Sub
#End Region

#Region " IcaNumber "
        ''' <summary>
        ''' Position 56. The attribute and both accessors key on "ICANumber", the upper-case value
        ''' of FieldNames.IcaNumber.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.IcaNumber), _
        DisplayName("False")> _
        Public Property IcaNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.IcaNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.IcaNumber, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " CustomLabelText "
        ''' <summary>
        ''' Position 57, one more free-text column sent as DbType.String.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.CustomLabelText), _
        DisplayName("False")> _
        Public Property CustomLabelText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.CustomLabelText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomLabelText, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GrowingMethodCode "
        ''' <summary>
        ''' GrowingMethodCode (58) and GrowingMethodDescription (59) are adjacent, with the code
        ''' column first.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GrowingMethodCode), _
        DisplayName("False")> _
        Public Property GrowingMethodCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GrowingMethodCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingMethodCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " GrowingMethodDescription "
        ''' <summary>
        ''' Position 59, followed by ProductColourCode at 60.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.GrowingMethodDescription), _
        DisplayName("False")> _
        Public Property GrowingMethodDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.GrowingMethodDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingMethodDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProductColourCode "
        ''' <summary>
        ''' ProductColourCode (60) and ProductColourDescription (61) are adjacent, with the code
        ''' column first. Colour is spelled with a u in the property, the constant and the column.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProductColourCode), _
        DisplayName("False")> _
        Public Property ProductColourCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductColourCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductColourCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " ProductColourDescription "
        ''' <summary>
        ''' Position 61, directly before PackJobID at 62.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ProductColourDescription), _
        DisplayName("False")> _
        Public Property ProductColourDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ProductColourDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductColourDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackJobId "
        ''' <summary>
        ''' Position 62, the second Integer filter besides FruitPerPack. The attribute and both
        ''' accessors key on "PackJobID".
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackJobId), _
        DisplayName("False")> _
        Public Property PackJobId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Single-value filter on PackJobID. PackJobIds below writes to the same column
                ' with a list.
                Return GetFilterValue(TABLE_NAME, FieldNames.PackJobId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Filters the PackJobID column against a list of ids instead of a single value. It writes
        ''' to the same column as PackJobId above. It has no getter and no RadPropertyKey attribute,
        ''' and GetPropertysFieldName has no case for its name. Nothing here checks for a Nothing or
        ''' empty list; whatever happens then is up to SetFilter.
        ''' </summary>
        Public WriteOnly Property PackJobIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' Unlike the single-value setters, this uses a SetFilter overload with two extra
                ' name arguments, both given the text "PackJobIds".
                SetFilter(TABLE_NAME, FieldNames.PackJobId, DbType.Int32, value, arithOperator, "PackJobIds", "PackJobIds")
            End Set
        End Property
#End Region

#Region " ExternalProductBarCode "
        ''' <summary>
        ''' Position 63, separate from ExternalProductCode at 21.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.ExternalProductBarCode), _
        DisplayName("False")> _
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.ExternalProductBarCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductBarCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackerCode "
        ''' <summary>
        ''' PackerCode is position 64. No Description column for it is selected.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackerCode), _
        DisplayName("False")> _
        Public Property PackerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackJobMarketCode "
        ''' <summary>
        ''' PackJobMarketCode (65) and PackjobMarketDescription (66) are adjacent, with the code
        ''' column first.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackJobMarketCode), _
        DisplayName("False")> _
        Public Property PackJobMarketCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackJobMarketCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackJobMarketCode, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " PackjobMarketDescription "
        ''' <summary>
        ''' Position 66. Callers must write PackjobMarketDescription with a lower-case j to reach
        ''' this property.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.PackjobMarketDescription), _
        DisplayName("False")> _
        Public Property PackjobMarketDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.PackjobMarketDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackjobMarketDescription, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

#Region " SmutCertNumber "
        ''' <summary>
        ''' Position 67, the last filter property. Its key is "SMUTCertNumber", the value of
        ''' FieldNames.SmutCertNumber.
        ''' </summary>
        < _
        RadPropertyKey(TABLE_NAME, FieldNames.SmutCertNumber), _
        DisplayName("False")> _
        Public Property SmutCertNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(TABLE_NAME, FieldNames.SmutCertNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SmutCertNumber, DbType.String, value, arithOperator)
            End Set
        End Property
#End Region

        ''' <summary>
        ''' Adds nothing to the base constructor. Each filter comes only from a later property set
        ''' or RangeSet call.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

    End Class

#End Region

#Region " FieldNames "
    ''' <summary>
    ''' Column names as they appear in the view. Most equal their property name. MmCount, IcaNumber,
    ''' PackJobId and SmutCertNumber hold differently capitalised values: "MMCount", "ICANumber",
    ''' "PackJobID" and "SMUTCertNumber". When naming a column, use the constant, never the property
    ''' name.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Each constant is used by the matching filter property's attribute and accessors, by
        ''' GetPropertysFieldName and by ToArray. The two SELECT strings spell the same names as
        ''' literal text and do not use these constants.
        ''' </summary>
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CustomerBarcode As String = "CustomerBarcode"
        Public Const FacilityCode As String = "FacilityCode"
        Public Const ProductCode As String = "ProductCode"
        Public Const ProductDescription As String = "ProductDescription"
        Public Const BatchCode As String = "BatchCode"
        Public Const ProduceCode As String = "ProduceCode"
        Public Const ProductSizeCode As String = "ProductSizeCode"
        Public Const ProductSizeDescription As String = "ProductSizeDescription"
        Public Const GradeCode As String = "GradeCode"
        Public Const GradeDescription As String = "GradeDescription"
        Public Const ProduceDescription As String = "ProduceDescription"
        Public Const FacilityDescription As String = "FacilityDescription"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const IpNumber As String = "IpNumber"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Weight As String = "Weight"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const PackrunCode As String = "PackrunCode"
        Public Const GraderCode As String = "GraderCode"
        Public Const GraderDescription As String = "GraderDescription"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const LabelAddressText As String = "LabelAddressText"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const PackerLabelAddressText As String = "PackerLabelAddressText"
        Public Const ProductOfText As String = "ProductOfText"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const Hpin As String = "Hpin"
        Public Const SupplierModuleAddress As String = "SupplierModuleAddress"
        Public Const HandlingUnitTypeDescription As String = "HandlingUnitTypeDescription"
        Public Const ExtraText As String = "ExtraText"
        Public Const LargeText As String = "LargeText"
        Public Const Grower As String = "Grower"
        Public Const PackAlias As String = "PackAlias"
        Public Const GrowerDetail As String = "GrowerDetail"
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const ExportLabelCode As String = "ExportLabelCode"
        Public Const NzGapNumber As String = "NzGapNumber"
        Public Const NzGapExpiryDate As String = "NzGapExpiryDate"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        ''' <summary>
        ''' Changing this value changes what the MmCount filter, GetPropertysFieldName and ToArray
        ''' use. It does not change the literal "MMCount" in either SELECT string.
        ''' </summary>
        Public Const MmCount As String = "MMCount"
        Public Const SupplierHpin As String = "SupplierHpin"
        Public Const PackJobHarvestDate As String = "PackJobHarvestDate"
        Public Const IcaNumber As String = "ICANumber"
        Public Const CustomLabelText As String = "CustomLabelText"
        Public Const GrowingMethodCode As String = "GrowingMethodCode"
        Public Const GrowingMethodDescription As String = "GrowingMethodDescription"
        Public Const ProductColourCode As String = "ProductColourCode"
        Public Const ProductColourDescription As String = "ProductColourDescription"
        ''' <summary>
        ''' Also the key that PackJobIds records its list filter under, not only PackJobId.
        ''' </summary>
        Public Const PackJobId As String = "PackJobID"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const PackerCode As String = "PackerCode"
        Public Const PackJobMarketCode As String = "PackJobMarketCode"
        Public Const PackjobMarketDescription As String = "PackjobMarketDescription"
        Public Const SmutCertNumber As String = "SMUTCertNumber"

        ''' <summary>
        ''' Selects the same 68 columns as ListAsDataTable in the same order. It differs in using
        ''' unqualified names and in leaving out PackedOnDate, BestBeforeDate and DisplayUntilDate.
        ''' A change to the shared column list has to be made here as well.
        ''' </summary>
        Public Const OpenRecordSelect As String = _
            "SELECT  FruitPerPack, CustomerBarcode, FacilityCode, ProductCode, ProductDescription, BatchCode, ProduceCode, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ProduceDescription, FacilityDescription, VarietyCode, VarietyDescription, IpNumber, HarvestDate, Weight, LabelProductText, BrandCode, BrandDescription, ExternalProductCode, PackrunCode, GraderCode, GraderDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeDescription, PackTypeCode, GrowingRegionCode, GrowingRegionDescription, LabelAddressText, CustomerProductDescription, SupplierModuleCode, SupplierModuleDescription, PlantingCode, PackerLabelAddressText, ProductOfText, CustomerProductNumber, Hpin, SupplierModuleAddress, HandlingUnitTypeDescription, ExtraText, LargeText, Grower, PackAlias, GrowerDetail, PropertyNumber, ExportLabelCode, NzGapNumber, NzGapExpiryDate, SupplierCode, SupplierDescription, MMCount, SupplierHpin, PackJobHarvestDate, ICANumber, CustomLabelText, GrowingMethodCode, GrowingMethodDescription, ProductColourCode, ProductColourDescription, PackJobID, ExternalProductBarCode, PackerCode, PackJobMarketCode, PackjobMarketDescription, SMUTCertNumber FROM dbo.vw_InnerLabelData"


        ''' <summary>
        ''' Builds a new array on each call, so a caller may change it without affecting other
        ''' callers. Index i holds the column whose ListAsDataTableColumnIndex value is i. For
        ''' example, ToArray()(16) is "HarvestDate" and ToArray()(62) is "PackJobID".
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' The 68 names are listed in enum order. A new constant added to FieldNames is not in
            ' this array until it is also inserted here, at the index matching its enum value.
            Return New String() { _
                FruitPerPack, CustomerBarcode, FacilityCode, ProductCode, ProductDescription, BatchCode, ProduceCode, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ProduceDescription, FacilityDescription, VarietyCode, VarietyDescription, IpNumber, HarvestDate, Weight, LabelProductText, BrandCode, BrandDescription, ExternalProductCode, PackrunCode, GraderCode, GraderDescription, HandlingUnitCode, HandlingUnitDescription, PackTypeDescription, PackTypeCode, GrowingRegionCode, GrowingRegionDescription, LabelAddressText, CustomerProductDescription, SupplierModuleCode, SupplierModuleDescription, PlantingCode, PackerLabelAddressText, ProductOfText, CustomerProductNumber, Hpin, SupplierModuleAddress, HandlingUnitTypeDescription, ExtraText, LargeText, Grower, PackAlias, GrowerDetail, PropertyNumber, ExportLabelCode, NzGapNumber, NzGapExpiryDate, SupplierCode, SupplierDescription, MmCount, SupplierHpin, PackJobHarvestDate, IcaNumber, CustomLabelText, GrowingMethodCode, GrowingMethodDescription, ProductColourCode, ProductColourDescription, PackJobId, ExternalProductBarCode, PackerCode, PackJobMarketCode, PackjobMarketDescription, SmutCertNumber}
        End Function

    End Class

    ''' <summary>
    ''' Each value is the zero-based position of that column in the table ListAsDataTable returns.
    ''' It is also the index of the same name in FieldNames.ToArray. Members stop at SmutCertNumber
    ''' = 67, so the three date columns selected after it, at positions 68 to 70, have no value
    ''' here. Reordering these members without the SELECT list, or the SELECT list without these
    ''' members, shifts every read that uses them onto a neighbouring column without any error.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' Values start at 0 because DataRow indexes columns from zero. FruitPerPack is the first
        ''' column of StrSQL.
        ''' </summary>
        FruitPerPack = 0
        CustomerBarcode = 1
        FacilityCode = 2
        ProductCode = 3
        ProductDescription = 4
        BatchCode = 5
        ProduceCode = 6
        ProductSizeCode = 7
        ProductSizeDescription = 8
        GradeCode = 9
        GradeDescription = 10
        ProduceDescription = 11
        FacilityDescription = 12
        VarietyCode = 13
        VarietyDescription = 14
        IpNumber = 15
        HarvestDate = 16
        ''' <summary>
        ''' Weight is position 17, the only Decimal column among the filters. The worked example in
        ''' ListAsDataTable reads this index.
        ''' </summary>
        Weight = 17
        LabelProductText = 18
        BrandCode = 19
        BrandDescription = 20
        ExternalProductCode = 21
        PackrunCode = 22
        GraderCode = 23
        GraderDescription = 24
        HandlingUnitCode = 25
        HandlingUnitDescription = 26
        PackTypeDescription = 27
        PackTypeCode = 28
        GrowingRegionCode = 29
        GrowingRegionDescription = 30
        LabelAddressText = 31
        CustomerProductDescription = 32
        SupplierModuleCode = 33
        SupplierModuleDescription = 34
        PlantingCode = 35
        PackerLabelAddressText = 36
        ProductOfText = 37
        CustomerProductNumber = 38
        Hpin = 39
        SupplierModuleAddress = 40
        HandlingUnitTypeDescription = 41
        ExtraText = 42
        LargeText = 43
        Grower = 44
        PackAlias = 45
        GrowerDetail = 46
        PropertyNumber = 47
        ExportLabelCode = 48
        NzGapNumber = 49
        ''' <summary>
        ''' NzGapExpiryDate = 50, the middle one of the three Date filter columns: HarvestDate 16,
        ''' NzGapExpiryDate 50 and PackJobHarvestDate 55.
        ''' </summary>
        NzGapExpiryDate = 50
        SupplierCode = 51
        SupplierDescription = 52
        MmCount = 53
        SupplierHpin = 54
        PackJobHarvestDate = 55
        IcaNumber = 56
        CustomLabelText = 57
        GrowingMethodCode = 58
        GrowingMethodDescription = 59
        ProductColourCode = 60
        ProductColourDescription = 61
        PackJobId = 62
        ExternalProductBarCode = 63
        PackerCode = 64
        PackJobMarketCode = 65
        PackjobMarketDescription = 66
        ''' <summary>
        ''' The next free value is 68, which is where PackedOnDate already sits in StrSQL, so a new
        ''' member for that column would take 68.
        ''' </summary>
        SmutCertNumber = 67
    End Enum

#End Region

End Class
