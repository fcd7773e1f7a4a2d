' Reads rows of dbo.vw_CustomLabelReworkData into a DataTable, narrowed by filters collected on
' the nested FilterArguments class. The caller builds the outer class with system arguments and a
' transaction, sets FilterArguments properties (each stores a value, DbType and operator under
' TABLE_NAME and a FieldNames key) and passes that object to ListAsDataTable. That method turns
' the filters into a WHERE clause, appends the session vendor number to the two GS1 columns, and
' runs the query through Torvovia.Core.Data with the stored arguments. FieldNames,
' ListAsDataTableColumnIndex and GetPropertysFieldName each list the same 58 columns, kept in step
' by hand.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports Torvovia.Interfaces

''' <summary>
''' Read access to dbo.vw_CustomLabelReworkData. The column names are written out in FieldNames, in
''' GetPropertysFieldName and in the SELECT text of ListAsDataTable. A rename in the view has to be
''' made in all three places.
''' </summary>
<System.Runtime.Serialization.DataContract>
Public Class vw_CustomLabelReworkData

    ''' <summary>
    ''' The system arguments are passed unchanged to every Torvovia.Core.Data call in this class.
    ''' </summary>
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' The transaction is kept only so it can be passed to CreateCommand and ExecuteDataTable. This
    ''' class never commits, rolls back or disposes it; that stays with whoever created it.
    ''' </summary>
    Private mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Both references are stored as given. Nothing here checks them for Nothing.
    ''' </summary>
    Public Sub New(
            ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        ' The constructor only stores the two references. No connection is opened and no query
        ' runs here, so neither value is used until ListAsDataTable hands both to
        ' Torvovia.Core.Data. These fields are assigned nowhere else, so every query an instance
        ' runs uses the same system arguments and the same transaction object for its whole
        ' lifetime. Querying under a different transaction needs a new instance.
        Me.mSysArgs = sysArgs
        ' Once the owner commits or rolls back this transaction, later ListAsDataTable calls on
        ' this instance still hand that same finished transaction object to CreateCommand and
        ' ExecuteDataTable, because nothing here clears or replaces it.
        Me.mdbTransaction = transaction
    End Sub

    ''' <summary>
    ''' Turns a member name from this class into the view's column name, for use in filter
    ''' expressions. Most names map to themselves. The exceptions are PackID, PalletID, MMCount,
    ''' PackrunQCLot and the two GS1 columns, which differ in case or contain spaces. A new view
    ''' column needs a case here as well as in FieldNames, or filter expressions on it will throw.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        ' Only m.Name is read. The member's kind and declaring type are ignored, so a field, a
        ' method or a member of another class with a listed name maps exactly like the
        ' FilterArguments property of that name. Under Option Compare Binary, the Visual Basic
        ' default, the match is exact, so a member named Packid or packNumber falls through to
        ' Case Else. Passing Nothing for m raises a NullReferenceException at m.Name before any
        ' case is tried.
        Select Case m.Name
            Case "PackNumber"
                ' Each returned string is the same text as the FieldNames constant with the same
                ' member name. Renaming a view column therefore means changing the Return text
                ' here and the FieldNames value together. The Case text changes only when the
                ' member itself is renamed, because it is compared with the member name, not with
                ' the column.
                Return "PackNumber"
            Case "PackedOnDate"
                Return "PackedOnDate"
            Case "BestBeforeDate"
                Return "BestBeforeDate"
            Case "DisplayUntilDate"
                Return "DisplayUntilDate"
            Case "FruitPerPack"
                Return "FruitPerPack"
            Case "CustomerBarcode"
                Return "CustomerBarcode"
            Case "VendorNumber"
                Return "VendorNumber"
            Case "FacilityCode"
                Return "FacilityCode"
            Case "ProductCode"
                Return "ProductCode"
            Case "ProductDescription"
                Return "ProductDescription"
            Case "BatchCode"
                Return "BatchCode"
            Case "ProduceCode"
                Return "ProduceCode"
            Case "ProductSizeCode"
                Return "ProductSizeCode"
            Case "ProductSizeDescription"
                Return "ProductSizeDescription"
            Case "GradeCode"
                Return "GradeCode"
            Case "GradeDescription"
                Return "GradeDescription"
            Case "ProduceDescription"
                Return "ProduceDescription"
            Case "FacilityDescription"
                Return "FacilityDescription"
            ' The view spells this column PackID, so the member name cannot be used as the column
            ' name unchanged. PalletId, MmCount and PackrunQcLot below follow the same pattern.
            Case "PackId"
                Return "PackID"
            Case "VarietyCode"
                Return "VarietyCode"
            Case "VarietyDescription"
                Return "VarietyDescription"
            Case "IpNumber"
                Return "IpNumber"
            Case "HarvestDate"
                Return "HarvestDate"
            Case "Weight"
                Return "Weight"
            Case "LabelProductText"
                Return "LabelProductText"
            Case "BrandCode"
                Return "BrandCode"
            Case "BrandDescription"
                Return "BrandDescription"
            Case "ExternalProductBarCode"
                Return "ExternalProductBarCode"
            Case "ExternalProductCode"
                Return "ExternalProductCode"
            Case "HandlingUnitCode"
                Return "HandlingUnitCode"
            Case "HandlingUnitDescription"
                Return "HandlingUnitDescription"
            Case "PackTypeDescription"
                Return "PackTypeDescription"
            Case "PackTypeCode"
                Return "PackTypeCode"
            Case "GrowingRegionCode"
                Return "GrowingRegionCode"
            Case "GrowingRegionDescription"
                Return "GrowingRegionDescription"
            Case "LabelAddressText"
                Return "LabelAddressText"
            Case "PalletId"
                Return "PalletID"
            Case "ReworkRunId"
                Return "ReworkRunId"
            Case "CustomerProductDescription"
                Return "CustomerProductDescription"
            Case "SupplierModuleCode"
                Return "SupplierModuleCode"
            Case "SupplierModuleDescription"
                Return "SupplierModuleDescription"
            Case "PackerLabelAddressText"
                Return "PackerLabelAddressText"
            Case "ProductOfText"
                Return "ProductOfText"
            Case "CustomerProductNumber"
                Return "CustomerProductNumber"
            Case "Hpin"
                Return "Hpin"
            Case "JulianPackDate"
                Return "JulianPackDate"
            Case "SupplierCode"
                Return "SupplierCode"
            Case "SupplierDescription"
                Return "SupplierDescription"
            Case "MmCount"
                Return "MMCount"
            ' The returned name contains spaces. Any SQL built from it has to put it in square
            ' brackets.
            Case "ProductGS1NoBarcode"
                Return "Product GS1 No Barcode"
            Case "ProductGS1NoBarcodeReadable"
                Return "Product GS1 No Barcode Readable"
            Case "PickerCode"
                Return "PickerCode"
            Case "PickerFirstName"
                Return "PickerFirstName"
            Case "PickerLastName"
                Return "PickerLastName"
            Case "PickerPayrollCode"
                Return "PickerPayrollCode"
            Case "PackrunQcLot"
                Return "PackrunQCLot"
            Case "CountryOfOriginCode"
                Return "CountryOfOriginCode"
            Case "CountryOfOriginDescription"
                Return "CountryOfOriginDescription"
            ' Any member without a case is rejected rather than guessed. This includes members
            ' that exist on the class but have no view column behind them.
            Case Else
                ' For example, FilterArguments has the list setters PackIds, PalletIds and
                ' ReworkRunIds, which filter real columns, yet none of them has a case. A
                ' MemberInfo for PalletIds therefore ends here with the message Using the property
                ' 'PalletIds' in filter expressions is not supported. TableName and ToString on
                ' this class end here the same way, as does any member added to FilterArguments
                ' until a case is written for it.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    ''' <summary>
    ''' Returns the class name, not any row data.
    ''' </summary>
    Public Overrides Function ToString() As String
        ' GetType returns the runtime type, and the class is not declared NotInheritable, so an
        ' instance of a derived class would return the derived class name. Name holds no
        ' namespace, so for this class the text is vw_CustomLabelReworkData. That is the same as
        ' TABLE_NAME, though nothing ties the two together if either is renamed.
        Return Me.GetType.Name
    End Function

    ''' <summary>
    ''' Every SetFilter, GetFilterValue and SetDateRange call in FilterArguments uses this constant
    ''' as the table key.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomLabelReworkData"
    ''' <summary>
    ''' An instance property that returns the same value as the shared TABLE_NAME constant.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' TABLE_NAME is a shared constant, so the nested FilterArguments class uses it
            ' unqualified in every getter and setter, just as it uses FieldNames. This property
            ' only adds a way to read the same text through an instance.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Each constant must match the view's column spelling exactly. The constants are the keys used
    ''' by FilterArguments and the names of the columns in the DataTable that ListAsDataTable
    ''' returns.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Const values are copied into calling code when that code is compiled. Changing any value
        ''' in this class reaches another assembly only after that assembly is rebuilt too. Until
        ''' then it keeps filtering and reading columns under the old name.
        ''' </summary>
        Public Const PackNumber As String = "PackNumber"
        Public Const PackedOnDate As String = "PackedOnDate"
        Public Const BestBeforeDate As String = "BestBeforeDate"
        Public Const DisplayUntilDate As String = "DisplayUntilDate"
        Public Const FruitPerPack As String = "FruitPerPack"
        Public Const CustomerBarcode As String = "CustomerBarcode"
        Public Const VendorNumber As String = "VendorNumber"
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
        ''' <summary>
        ''' This is the first member whose name and value differ: the member is PackId and the value
        ''' is PackID. The same happens for PalletId, MmCount, PackrunQcLot and the two GS1 members.
        ''' Code that builds column keys from member names instead of from these constants gets the
        ''' wrong text for those six, which is the mapping GetPropertysFieldName performs.
        ''' </summary>
        Public Const PackId As String = "PackID"
        Public Const VarietyCode As String = "VarietyCode"
        Public Const VarietyDescription As String = "VarietyDescription"
        Public Const IpNumber As String = "IpNumber"
        Public Const HarvestDate As String = "HarvestDate"
        Public Const Weight As String = "Weight"
        Public Const LabelProductText As String = "LabelProductText"
        Public Const BrandCode As String = "BrandCode"
        Public Const BrandDescription As String = "BrandDescription"
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
        Public Const ExternalProductCode As String = "ExternalProductCode"
        Public Const HandlingUnitCode As String = "HandlingUnitCode"
        Public Const HandlingUnitDescription As String = "HandlingUnitDescription"
        Public Const PackTypeDescription As String = "PackTypeDescription"
        Public Const PackTypeCode As String = "PackTypeCode"
        Public Const GrowingRegionCode As String = "GrowingRegionCode"
        Public Const GrowingRegionDescription As String = "GrowingRegionDescription"
        Public Const LabelAddressText As String = "LabelAddressText"
        Public Const PalletId As String = "PalletID"
        Public Const ReworkRunId As String = "ReworkRunId"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const PackerLabelAddressText As String = "PackerLabelAddressText"
        Public Const ProductOfText As String = "ProductOfText"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        Public Const Hpin As String = "Hpin"
        Public Const JulianPackDate As String = "JulianPackDate"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const MmCount As String = "MMCount"
        ''' <summary>
        ''' The column name really contains spaces. In SQL text it has to appear as [Product GS1 No
        ''' Barcode].
        ''' </summary>
        Public Const ProductGS1NoBarcode As String = "Product GS1 No Barcode"
        ''' <summary>
        ''' Like the constant above, this value contains spaces, so SQL text has to write it as
        ''' [Product GS1 No Barcode Readable], as the SELECT in ListAsDataTable does.
        ''' </summary>
        Public Const ProductGS1NoBarcodeReadable As String = "Product GS1 No Barcode Readable"
        Public Const PickerCode As String = "PickerCode"
        Public Const PickerFirstName As String = "PickerFirstName"
        Public Const PickerLastName As String = "PickerLastName"
        Public Const PickerPayrollCode As String = "PickerPayrollCode"
        Public Const PackrunQcLot As String = "PackrunQCLot"
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"
        ''' <summary>
        ''' Names the columns in the same order as ToArray and ListAsDataTableColumnIndex, and ends
        ''' at the FROM clause with no WHERE or ORDER BY. The GS1 names appear without the vendor
        ''' number suffix that ListAsDataTable adds. From MMCount onward the column order differs
        ''' from the statement ListAsDataTable sends, so results read by ordinal depend on which of
        ''' the two statements produced them.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, FruitPerPack, CustomerBarcode, VendorNumber, FacilityCode, ProductCode, ProductDescription, BatchCode, ProduceCode, ProductSizeCode, ProductSizeDescription, GradeCode, GradeDescription, ProduceDescription, FacilityDescription, PackID, VarietyCode, VarietyDescription, IpNumber, HarvestDate, Weight, LabelProductText, BrandCode, BrandDescription, ExternalProductBarCode, ExternalProductCode, HandlingUnitCode, HandlingUnitDescription, PackTypeDescription, PackTypeCode, GrowingRegionCode, GrowingRegionDescription, LabelAddressText, PalletID, ReworkRunId, CustomerProductDescription, SupplierModuleCode, SupplierModuleDescription, PackerLabelAddressText, ProductOfText, CustomerProductNumber, Hpin, JulianPackDate, SupplierCode, SupplierDescription, MMCount, Product GS1 No Barcode, Product GS1 No Barcode Readable, PickerCode, PickerFirstName, PickerLastName, PickerPayrollCode, PackrunQCLot, CountryOfOriginCode, CountryOfOriginDescription " &
            "FROM dbo.vw_CustomLabelReworkData"

        ''' <summary>
        ''' The order here is the order of ListAsDataTableColumnIndex. Adding, removing or moving a
        ''' name here means making the same change in the enum, or the ordinals will point at the
        ''' wrong names.
        ''' </summary>
        Public Shared Function ToArray() As String()
            ' A new array is built on every call, so a caller can sort or overwrite the result
            ' without affecting later calls. It has 58 elements, indexed 0 to 57 like the enum.
            ' The qualified vw_CustomLabelReworkData.FieldNames.PackrunQcLot is the same constant
            ' as the unqualified names around it.
            Return {PackNumber, PackedOnDate, BestBeforeDate, DisplayUntilDate, FruitPerPack, CustomerBarcode, VendorNumber,
                    FacilityCode, ProductCode, ProductDescription, BatchCode, ProduceCode, ProductSizeCode,
                    ProductSizeDescription, GradeCode, GradeDescription, ProduceDescription, FacilityDescription, PackId,
                    VarietyCode, VarietyDescription, IpNumber, HarvestDate, Weight, LabelProductText, BrandCode,
                    BrandDescription, ExternalProductBarCode, ExternalProductCode, HandlingUnitCode,
                    HandlingUnitDescription, PackTypeDescription, PackTypeCode, GrowingRegionCode, GrowingRegionDescription,
                    LabelAddressText, PalletId, ReworkRunId, CustomerProductDescription, SupplierModuleCode,
                    SupplierModuleDescription, PackerLabelAddressText, ProductOfText, CustomerProductNumber, Hpin,
                    JulianPackDate, SupplierCode, SupplierDescription, MmCount, ProductGS1NoBarcode,
                    ProductGS1NoBarcodeReadable, PickerCode, PickerFirstName, PickerLastName, PickerPayrollCode,
                    vw_CustomLabelReworkData.FieldNames.PackrunQcLot, CountryOfOriginCode, CountryOfOriginDescription}
        End Function

    End Class

    ''' <summary>
    ''' The members follow the order of FieldNames.ToArray, so PackNumber is 0 and
    ''' CountryOfOriginDescription is 57. Using an ordinal to index a DataTable column is only
    ''' correct when the table's columns are in this same order. Check the SELECT that filled the
    ''' table before relying on it.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex
        ''' <summary>
        ''' No member has an explicit value, so numbering starts at 0 and rises by one per member in
        ''' the order written, with Integer as the underlying type. Inserting a member anywhere but
        ''' at the end moves every later member up by one and changes what any ordinal stored
        ''' elsewhere points to.
        ''' </summary>
        PackNumber
        PackedOnDate
        BestBeforeDate
        DisplayUntilDate
        FruitPerPack
        CustomerBarcode
        VendorNumber
        FacilityCode
        ProductCode
        ProductDescription
        BatchCode
        ProduceCode
        ProductSizeCode
        ProductSizeDescription
        GradeCode
        GradeDescription
        ProduceDescription
        FacilityDescription
        PackId
        VarietyCode
        VarietyDescription
        IpNumber
        HarvestDate
        Weight
        LabelProductText
        BrandCode
        BrandDescription
        ExternalProductBarCode
        ExternalProductCode
        HandlingUnitCode
        HandlingUnitDescription
        ''' <summary>
        ''' Here, in FieldNames, in ToArray and in both SELECT texts, PackTypeDescription (31) comes
        ''' before PackTypeCode (32), while every other code and description pair puts the code
        ''' first. ProduceCode (11) and ProduceDescription (16) are not adjacent, and neither are
        ''' FacilityCode (7) and FacilityDescription (17). A description's ordinal therefore cannot
        ''' be found by adding one to its code's ordinal.
        ''' </summary>
        PackTypeDescription
        PackTypeCode
        GrowingRegionCode
        GrowingRegionDescription
        LabelAddressText
        PalletId
        ReworkRunId
        CustomerProductDescription
        SupplierModuleCode
        SupplierModuleDescription
        PackerLabelAddressText
        ProductOfText
        CustomerProductNumber
        Hpin
        JulianPackDate
        SupplierCode
        SupplierDescription
        ''' <summary>
        ''' MmCount is 48 here, but in the statement ListAsDataTable sends, MMCount sits at ordinal
        ''' 46 and ordinal 48 holds SupplierDescription. Ordinals 0 to 45, PackNumber through
        ''' JulianPackDate, agree with that statement, and later ones do not. For a DataTable that
        ''' keeps the SELECT order, columns after JulianPackDate are found reliably by their
        ''' FieldNames name, not by this enum.
        ''' </summary>
        MmCount
        ''' <summary>
        ''' ProductGS1NoBarcode is 49 here, while the statement ListAsDataTable sends places it at
        ''' ordinal 56, with the Readable column at 57 where this enum has
        ''' CountryOfOriginDescription.
        ''' </summary>
        ProductGS1NoBarcode
        ProductGS1NoBarcodeReadable
        PickerCode
        PickerFirstName
        PickerLastName
        PickerPayrollCode
        PackrunQcLot
        CountryOfOriginCode
        ''' <summary>
        ''' This member is 57 here but 55 in the statement ListAsDataTable sends, because that
        ''' statement moves both GS1 columns after it.
        ''' </summary>
        CountryOfOriginDescription
    End Enum

    ''' <summary>
    ''' Returns every view row that matches filterArgs as a DataTable. The WHERE clause comes only
    ''' from filterArgs, and both the ORDER BY and the extra select columns are passed empty.
    ''' Nothing in this method itself requests a row order.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        ' This is passed to CreateCommand empty. Without an ORDER BY, SQL guarantees no row order,
        ' so two calls with the same filters may return rows in different orders unless
        ' CreateCommand adds one.
        Dim orderByStatement As String = String.Empty
        Dim extraSelectColumns As String = String.Empty

        ' This column list follows ToArray order exactly, with the GS1 columns between MMCount and
        ' PickerCode and each name qualified by the view. The assignment below keeps the same
        ' columns but reorders the tail, so an ordinal taken from one list does not carry over to
        ' the other.
        Dim selectStatement As String =
                "SELECT  " &
                "dbo.vw_CustomLabelReworkData.PackNumber" &
                ", dbo.vw_CustomLabelReworkData.PackedOnDate" & ", dbo.vw_CustomLabelReworkData.BestBeforeDate" &
                ", dbo.vw_CustomLabelReworkData.DisplayUntilDate" &
                ", dbo.vw_CustomLabelReworkData.FruitPerPack" & ", dbo.vw_CustomLabelReworkData.CustomerBarcode" &
                ", dbo.vw_CustomLabelReworkData.VendorNumber" & ", dbo.vw_CustomLabelReworkData.FacilityCode" &
                ", dbo.vw_CustomLabelReworkData.ProductCode" & ", dbo.vw_CustomLabelReworkData.ProductDescription" &
                ", dbo.vw_CustomLabelReworkData.BatchCode" & ", dbo.vw_CustomLabelReworkData.ProduceCode" &
                ", dbo.vw_CustomLabelReworkData.ProductSizeCode" &
                ", dbo.vw_CustomLabelReworkData.ProductSizeDescription" & ", dbo.vw_CustomLabelReworkData.GradeCode" &
                ", dbo.vw_CustomLabelReworkData.GradeDescription" & ", dbo.vw_CustomLabelReworkData.ProduceDescription" &
                ", dbo.vw_CustomLabelReworkData.FacilityDescription" & ", dbo.vw_CustomLabelReworkData.PackID" &
                ", dbo.vw_CustomLabelReworkData.VarietyCode" & ", dbo.vw_CustomLabelReworkData.VarietyDescription" &
                ", dbo.vw_CustomLabelReworkData.IpNumber" & ", dbo.vw_CustomLabelReworkData.HarvestDate" &
                ", dbo.vw_CustomLabelReworkData.Weight" & ", dbo.vw_CustomLabelReworkData.LabelProductText" &
                ", dbo.vw_CustomLabelReworkData.BrandCode" & ", dbo.vw_CustomLabelReworkData.BrandDescription" &
                ", dbo.vw_CustomLabelReworkData.ExternalProductBarCode" &
                ", dbo.vw_CustomLabelReworkData.ExternalProductCode" &
                ", dbo.vw_CustomLabelReworkData.HandlingUnitCode" &
                ", dbo.vw_CustomLabelReworkData.HandlingUnitDescription" &
                ", dbo.vw_CustomLabelReworkData.PackTypeDescription" & ", dbo.vw_CustomLabelReworkData.PackTypeCode" &
                ", dbo.vw_CustomLabelReworkData.GrowingRegionCode" &
                ", dbo.vw_CustomLabelReworkData.GrowingRegionDescription" &
                ", dbo.vw_CustomLabelReworkData.LabelAddressText" & ", dbo.vw_CustomLabelReworkData.PalletID" &
                ", dbo.vw_CustomLabelReworkData.ReworkRunId" &
                ", dbo.vw_CustomLabelReworkData.CustomerProductDescription" &
                ", dbo.vw_CustomLabelReworkData.SupplierModuleCode" &
                ", dbo.vw_CustomLabelReworkData.SupplierModuleDescription" &
                ", dbo.vw_CustomLabelReworkData.PackerLabelAddressText" & ", dbo.vw_CustomLabelReworkData.ProductOfText" &
                ", dbo.vw_CustomLabelReworkData.CustomerProductNumber" & ", dbo.vw_CustomLabelReworkData.Hpin" &
                ", dbo.vw_CustomLabelReworkData.JulianPackDate" & ", dbo.vw_CustomLabelReworkData.SupplierCode" &
                ", dbo.vw_CustomLabelReworkData.SupplierDescription" & ", dbo.vw_CustomLabelReworkData.MMCount" &
                ", dbo.vw_CustomLabelReworkData.[Product GS1 No Barcode]" &
                ", dbo.vw_CustomLabelReworkData.[Product GS1 No Barcode Readable]" &
                ", dbo.vw_CustomLabelReworkData.PickerCode" & ", dbo.vw_CustomLabelReworkData.PickerFirstName" &
                ", dbo.vw_CustomLabelReworkData.PickerLastName" & ", dbo.vw_CustomLabelReworkData.PickerPayrollCode" &
                ", dbo.vw_CustomLabelReworkData.PackrunQCLot" & ", dbo.vw_CustomLabelReworkData.CountryOfOriginCode" &
                ", dbo.vw_CustomLabelReworkData.CountryOfOriginDescription " &
                "FROM dbo.vw_CustomLabelReworkData"

        'Collect the where statement from the BaseFilterArguments object.
        Dim whereStatement As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        ' Single quotes are doubled because the vendor number is pasted into the SQL text as a
        ' string literal rather than passed as a parameter. For example, 12'3 becomes 12''3, which
        ' SQL reads back as 12'3 inside one literal. Any new place that inlines this value needs
        ' the same doubling.
        Dim safeVendorNumber As String = Replace(Convert.ToString(Application.SessionCache.VendorNumber), "'", "''")

        ' This statement replaces the one built above and is the one actually sent. It differs in
        ' two ways. First, the two GS1 columns are moved to the end. Second, they are computed as
        ' the view value followed by the session vendor number, so view text ABC with vendor
        ' number 123 comes back as ABC123. In SQL Server a NULL view value stays NULL after the
        ' "+", whatever the vendor number is. Each GS1 expression is aliased back to its view
        ' name, so callers can still find the column by FieldNames.ProductGS1NoBarcode. The square
        ' brackets are required because the names contain spaces.
        selectStatement =
                "SELECT  " &
                "dbo.vw_CustomLabelReworkData.PackNumber" &
                ", dbo.vw_CustomLabelReworkData.PackedOnDate" & ", dbo.vw_CustomLabelReworkData.BestBeforeDate" &
                ", dbo.vw_CustomLabelReworkData.DisplayUntilDate" &
                ", dbo.vw_CustomLabelReworkData.FruitPerPack" & ", dbo.vw_CustomLabelReworkData.CustomerBarcode" &
                ", dbo.vw_CustomLabelReworkData.VendorNumber" & ", dbo.vw_CustomLabelReworkData.FacilityCode" &
                ", dbo.vw_CustomLabelReworkData.ProductCode" & ", dbo.vw_CustomLabelReworkData.ProductDescription" &
                ", dbo.vw_CustomLabelReworkData.BatchCode" & ", dbo.vw_CustomLabelReworkData.ProduceCode" &
                ", dbo.vw_CustomLabelReworkData.ProductSizeCode" &
                ", dbo.vw_CustomLabelReworkData.ProductSizeDescription" & ", dbo.vw_CustomLabelReworkData.GradeCode" &
                ", dbo.vw_CustomLabelReworkData.GradeDescription" & ", dbo.vw_CustomLabelReworkData.ProduceDescription" &
                ", dbo.vw_CustomLabelReworkData.FacilityDescription" & ", dbo.vw_CustomLabelReworkData.PackID" &
                ", dbo.vw_CustomLabelReworkData.VarietyCode" & ", dbo.vw_CustomLabelReworkData.VarietyDescription" &
                ", dbo.vw_CustomLabelReworkData.IpNumber" & ", dbo.vw_CustomLabelReworkData.HarvestDate" &
                ", dbo.vw_CustomLabelReworkData.Weight" & ", dbo.vw_CustomLabelReworkData.LabelProductText" &
                ", dbo.vw_CustomLabelReworkData.BrandCode" & ", dbo.vw_CustomLabelReworkData.BrandDescription" &
                ", dbo.vw_CustomLabelReworkData.ExternalProductBarCode" &
                ", dbo.vw_CustomLabelReworkData.ExternalProductCode" &
                ", dbo.vw_CustomLabelReworkData.HandlingUnitCode" &
                ", dbo.vw_CustomLabelReworkData.HandlingUnitDescription" &
                ", dbo.vw_CustomLabelReworkData.PackTypeDescription" & ", dbo.vw_CustomLabelReworkData.PackTypeCode" &
                ", dbo.vw_CustomLabelReworkData.GrowingRegionCode" &
                ", dbo.vw_CustomLabelReworkData.GrowingRegionDescription" &
                ", dbo.vw_CustomLabelReworkData.LabelAddressText" & ", dbo.vw_CustomLabelReworkData.PalletID" &
                ", dbo.vw_CustomLabelReworkData.ReworkRunId" &
                ", dbo.vw_CustomLabelReworkData.CustomerProductDescription" &
                ", dbo.vw_CustomLabelReworkData.SupplierModuleCode" &
                ", dbo.vw_CustomLabelReworkData.SupplierModuleDescription" &
                ", dbo.vw_CustomLabelReworkData.PackerLabelAddressText" & ", dbo.vw_CustomLabelReworkData.ProductOfText" &
                ", dbo.vw_CustomLabelReworkData.CustomerProductNumber" & ", dbo.vw_CustomLabelReworkData.Hpin" &
                ", dbo.vw_CustomLabelReworkData.JulianPackDate" &
                ", dbo.vw_CustomLabelReworkData.MMCount" & ", dbo.vw_CustomLabelReworkData.SupplierCode" &
                ", dbo.vw_CustomLabelReworkData.SupplierDescription" &
                ", dbo.vw_CustomLabelReworkData.PickerCode" & ", dbo.vw_CustomLabelReworkData.PickerFirstName" &
                ", dbo.vw_CustomLabelReworkData.PickerLastName" & ", dbo.vw_CustomLabelReworkData.PickerPayrollCode" &
                ", dbo.vw_CustomLabelReworkData.PackrunQCLot" & ", dbo.vw_CustomLabelReworkData.CountryOfOriginCode" &
                ", dbo.vw_CustomLabelReworkData.CountryOfOriginDescription" &
                $", dbo.vw_CustomLabelReworkData.[Product GS1 No Barcode] + '{safeVendorNumber}' AS [Product GS1 No Barcode]" &
                $", dbo.vw_CustomLabelReworkData.[Product GS1 No Barcode Readable] + '{safeVendorNumber}' AS [Product GS1 No Barcode Readable]" &
                " FROM dbo.vw_CustomLabelReworkData"

        ' Any failure from building the command or running the query is caught here, including a
        ' bad filter value or a missing column in the view.
        Try
            ' The Using block disposes the command even when ExecuteDataTable throws. The table
            ' being returned has already been produced by that point.
            Using cmd As System.Data.Common.DbCommand = Torvovia.Core.Data.CreateCommand(mSysArgs, mdbTransaction, filterArgs, selectStatement, whereStatement, orderByStatement, extraSelectColumns)
                ' Both Core.Data calls get the same mSysArgs and mdbTransaction, so the query runs
                ' under whatever transaction this instance was built with. filterArgs reaches
                ' CreateCommand directly as well as through whereStatement, and both are taken
                ' from the same object during this one call. Filters set after ListAsDataTable
                ' returns therefore affect only later calls. Nothing here checks filterArgs for
                ' Nothing before use.
                Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mdbTransaction, cmd)
            End Using
        Catch ex As Exception
            ' Only the message text is carried over. Callers always get a plain System.Exception,
            ' without the original type, inner exception or stack trace, so catch blocks cannot
            ' tell database errors apart by type.
            Throw New Exception(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Filters on vw_CustomLabelReworkData. Each property stores a value and a comparison operator
    ''' keyed by TABLE_NAME and a FieldNames constant. If no operator is given, "=" is used.
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments

#Region "Properties from Table vw_CustomLabelReworkData"

        ''' <summary>
        ''' Because this is the Default property, an expression such as filter("&lt;&gt;") = "X" on
        ''' a FilterArguments instance sets the PackNumber filter. It does not set anything else,
        ''' even though nothing on that line names PackNumber.
        ''' </summary>
        <IndexerName("PackNumber"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PackNumber")>
        Public Property PackNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The third argument is the default handed to GetFilterValue. Here it is "" for
                ' text, 0 for numbers and Date.MinValue for dates.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(ByVal value As String)
                ' AnsiString sends the value as a non-Unicode string parameter. All text filters
                ' in this class use it.
                SetFilter(TABLE_NAME, FieldNames.PackNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The value is sent as DbType.DateTime, so any time-of-day part is part of an "="
        ''' comparison.
        ''' </summary>
        <IndexerName("PackedOnDate"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PackedOnDate")>
        Public Property PackedOnDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' The getter ignores arithOperator, so PackedOnDate(">=") and PackedOnDate("=")
                ' read back the same stored value, looked up only by TABLE_NAME and the column
                ' name. Every getter in this class follows that pattern, so the operator a filter
                ' was set with cannot be read back through these properties.
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' A Date is a value type and cannot be Nothing. Assigning Nothing in Visual Basic
                ' gives Date.MinValue, which is handed to SetFilter like any other date rather
                ' than clearing the filter here.
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets PackedOnDate from two dates in one call through SetDateRange. The other *RangeSet
        ''' methods work the same way for their own columns.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' fromDate and toDate reach SetDateRange in that order, and nothing here checks that
            ' fromDate is the earlier of the two. Both keep any time of day they carry, so passing
            ' Now rather than Date.Today as toDate moves the upper bound from midnight to the
            ' current time.
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' For most properties, the IndexerName text, the second RadPropertyKey argument and the
        ''' member name are one string. PackId, PalletId and PackrunQcLot keep the member spelling
        ''' in both attributes, and MmCount uses the column spelling MMCount in both. The two GS1
        ''' properties put the spaced column text in IndexerName, while RadPropertyKey keeps the
        ''' member name. Check those six before copying any property as a template for a new column.
        ''' </summary>
        <IndexerName("BestBeforeDate"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "BestBeforeDate")>
        Public Property BestBeforeDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.BestBeforeDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' Like PackedOnDate, the value is sent as DateTime with its time part. For
                ' example, BestBeforeDate("<") = Date.Today.AddDays(7), if the operator is applied
                ' as written, keeps rows before midnight at the start of that seventh day, because
                ' Date.Today carries no time.
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The range helper writes under the same TABLE_NAME and FieldNames.BestBeforeDate key as
        ''' the property above. How a range and a single value set on one column combine is decided
        ''' by SetDateRange and SetFilter.
        ''' </summary>
        Public Sub BestBeforeDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub

        <IndexerName("DisplayUntilDate"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "DisplayUntilDate")>
        Public Property DisplayUntilDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DisplayUntilDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                ' With the ">=" operator and Date.Today, rows stored at any later time today still
                ' qualify. With "=" and Date.Today, only rows stored at exactly midnight are
                ' found.
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' FruitPerPack is sent as Int32.
        ''' </summary>
        <IndexerName("FruitPerPack"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "FruitPerPack")>
        Public Property FruitPerPack(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, 0)
            End Get
            Set(ByVal value As Integer)
                ' Under Option Strict Off, a Double assigned here is converted to Integer with
                ' banker's rounding before SetFilter sees it, so 2.5 filters on 2 and 3.5 filters
                ' on 4. A value beyond the Int32 range throws OverflowException at the assignment,
                ' before any query is built.
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        <IndexerName("CustomerBarcode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "CustomerBarcode")>
        Public Property CustomerBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerBarcode, "")
            End Get
            Set(ByVal value As String)
                ' Barcodes are filtered as text, so leading zeros count: "0123" and "123" are
                ' different filter values.
                SetFilter(TABLE_NAME, FieldNames.CustomerBarcode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("VendorNumber"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "VendorNumber")>
        Public Property VendorNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                ' This column filter is independent of the session vendor number that
                ' ListAsDataTable appends to the GS1 columns. Setting it does not change that
                ' suffix, and the suffix does not filter rows.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(ByVal value As String)
                ' arithOperator is passed to SetFilter unchanged and is never checked in this
                ' class. Which operator strings are accepted, and what happens with an unknown
                ' one, is decided in BaseFilterArguments.
                SetFilter(TABLE_NAME, FieldNames.VendorNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("FacilityCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "FacilityCode")>
        Public Property FacilityCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(ByVal value As String)
                ' Whether "=" on text ignores case is set by the column's collation in the
                ' database, not by this class. SQL Server also ignores trailing spaces when
                ' comparing with "=", so 'AB' and 'AB ' match each other.
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ProductCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProductCode")>
        Public Property ProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ProductDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProductDescription")>
        Public Property ProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(ByVal value As String)
                ' With the default "=", the whole description has to match. Part of it, such as
                ' its first word, finds nothing unless another operator is passed.
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("BatchCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "BatchCode")>
        Public Property BatchCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ProduceCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProduceCode")>
        Public Property ProduceCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ProductSizeCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProductSizeCode")>
        Public Property ProductSizeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(ByVal value As String)
                ' ProductSizeCode and ProductSizeDescription are separate filters under separate
                ' keys. Setting the code neither looks up nor checks the description, and the
                ' reverse holds too.
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ProductSizeDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProductSizeDescription")>
        Public Property ProductSizeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("GradeCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "GradeCode")>
        Public Property GradeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("GradeDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "GradeDescription")>
        Public Property GradeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ProduceDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProduceDescription")>
        Public Property ProduceDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("FacilityDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "FacilityDescription")>
        Public Property FacilityDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackId is sent as Int32. It shares its column with the list filter in PackIds below.
        ''' </summary>
        <IndexerName("PackId"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PackId")>
        Public Property PackId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' This getter reads by TABLE_NAME and FieldNames.PackId alone and passes none of
                ' the PackIds names that the list setter adds, so it returns a single Integer even
                ' after a list was set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, 0)
            End Get
            Set(ByVal value As Integer)
                ' An Integer cannot be Nothing. Assigning Nothing gives 0, which reaches SetFilter
                ' as the value 0 for column PackID.
                SetFilter(TABLE_NAME, FieldNames.PackId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the same PackID column as PackId but takes a list of values, under the extra
        ''' names PackIds. It is WriteOnly, so the list cannot be read back through this class.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The list is passed on as given: this class does not copy it, check it for
                ' Nothing or check that it holds any values. The two trailing arguments are both
                ' the text PackIds, the same pattern PalletIds and ReworkRunIds follow with their
                ' own names.
                SetFilter(TABLE_NAME, FieldNames.PackId, System.Data.DbType.Int32, value, arithOperator, "PackIds",
                          "PackIds")
            End Set
        End Property

        <IndexerName("VarietyCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "VarietyCode")>
        Public Property VarietyCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("VarietyDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "VarietyDescription")>
        Public Property VarietyDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("IpNumber"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "IpNumber")>
        Public Property IpNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.IpNumber, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.IpNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("HarvestDate"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "HarvestDate")>
        Public Property HarvestDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, System.Data.DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            ' HarvestDate, PackedOnDate, BestBeforeDate and DisplayUntilDate are the four Date
            ' filters in this class, and each has a RangeSet helper like this one.
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Weight is sent as DbType.Decimal. With "=" it has to match the stored value exactly,
        ''' including scale.
        ''' </summary>
        <IndexerName("Weight"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "Weight")>
        Public Property Weight(Optional ByVal arithOperator As String = "=") As Decimal
            Get
                ' Weight is the only Decimal filter in this class. The fallback literal 0 is an
                ' Integer, which the compiler widens to Decimal.
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, 0)
            End Get
            Set(ByVal value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, System.Data.DbType.Decimal, value, arithOperator)
            End Set
        End Property

        <IndexerName("LabelProductText"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "LabelProductText")>
        Public Property LabelProductText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelProductText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelProductText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("BrandCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "BrandCode")>
        Public Property BrandCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("BrandDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "BrandDescription")>
        Public Property BrandDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ExternalProductBarCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ExternalProductBarCode")>
        Public Property ExternalProductBarCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductBarCode, "")
            End Get
            Set(ByVal value As String)
                ' Under Option Strict Off, a numeric value assigned here is turned into text
                ' first. A barcode typed as the number 0123 is already 123, so it arrives as "123"
                ' and cannot match a stored barcode that keeps its leading zero.
                SetFilter(TABLE_NAME, FieldNames.ExternalProductBarCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ExternalProductCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ExternalProductCode")>
        Public Property ExternalProductCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("HandlingUnitCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "HandlingUnitCode")>
        Public Property HandlingUnitCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("HandlingUnitDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "HandlingUnitDescription")>
        Public Property HandlingUnitDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PackTypeDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PackTypeDescription")>
        Public Property PackTypeDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PackTypeCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PackTypeCode")>
        Public Property PackTypeCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("GrowingRegionCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "GrowingRegionCode")>
        Public Property GrowingRegionCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("GrowingRegionDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "GrowingRegionDescription")>
        Public Property GrowingRegionDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("LabelAddressText"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "LabelAddressText")>
        Public Property LabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelAddressText, "")
            End Get
            Set(ByVal value As String)
                ' With "=", the entire stored address text has to match, including any line breaks
                ' between its lines. A value built with different line endings will not match.
                SetFilter(TABLE_NAME, FieldNames.LabelAddressText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PalletId"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PalletId")>
        Public Property PalletId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, 0)
            End Get
            Set(ByVal value As Integer)
                ' PalletId, PackId and ReworkRunId are the three Int32 columns that also have a
                ' list setter. FruitPerPack and JulianPackDate are Int32 filters without one.
                SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A property with no access modifier is Public in Visual Basic, so PalletIds is as visible
        ''' as PackIds and ReworkRunIds.
        ''' </summary>
        WriteOnly Property PalletIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The PalletID column is filtered with a list under the names PalletIds, in the
                ' same way as PackIds.
                SetFilter(TABLE_NAME, FieldNames.PalletId, System.Data.DbType.Int32, value, arithOperator, "PalletIds",
                          "PalletIds")
            End Set
        End Property

        <IndexerName("ReworkRunId"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ReworkRunId")>
        Public Property ReworkRunId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.ReworkRunId, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, FieldNames.ReworkRunId, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Like the other list setters, this one has no getter. A caller that needs the chosen run
        ''' IDs again has to keep its own copy of the list.
        ''' </summary>
        Public WriteOnly Property ReworkRunIds(Optional ByVal arithOperator As String = "=") As List(Of Integer)
            Set(ByVal value As List(Of Integer))
                ' The ReworkRunId column is filtered with a list under the names ReworkRunIds.
                SetFilter(TABLE_NAME, FieldNames.ReworkRunId, System.Data.DbType.Int32, value, arithOperator, "ReworkRunIds",
                          "ReworkRunIds")
            End Set
        End Property

        <IndexerName("CustomerProductDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "CustomerProductDescription")>
        Public Property CustomerProductDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("SupplierModuleCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "SupplierModuleCode")>
        Public Property SupplierModuleCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("SupplierModuleDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "SupplierModuleDescription")>
        Public Property SupplierModuleDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PackerLabelAddressText"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PackerLabelAddressText")>
        Public Property PackerLabelAddressText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerLabelAddressText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerLabelAddressText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("ProductOfText"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProductOfText")>
        Public Property ProductOfText(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductOfText, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductOfText, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("CustomerProductNumber"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "CustomerProductNumber")>
        Public Property CustomerProductNumber(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductNumber, "")
            End Get
            Set(ByVal value As String)
                ' Although named a number, this column is filtered as AnsiString text, unlike
                ' PackId or ReworkRunId. Under Option Strict Off, an Integer assigned here becomes
                ' its decimal text, so 42 is sent as "42" and would not match "042" in the view.
                SetFilter(TABLE_NAME, FieldNames.CustomerProductNumber, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("Hpin"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "Hpin")>
        Public Property Hpin(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Hpin, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.Hpin, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' JulianPackDate is filtered as an Int32, not as a Date, so the date range helpers do not
        ''' apply to it.
        ''' </summary>
        <IndexerName("JulianPackDate"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "JulianPackDate")>
        Public Property JulianPackDate(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.JulianPackDate, 0)
            End Get
            Set(ByVal value As Integer)
                ' An Int32 cannot keep leading zeros, so text such as 007 converted under Option
                ' Strict Off becomes 7 before SetFilter sees it. Comparisons with "<" or ">"
                ' follow numeric order, unlike the text column MmCount.
                SetFilter(TABLE_NAME, FieldNames.JulianPackDate, System.Data.DbType.Int32, value, arithOperator)
            End Set
        End Property

        <IndexerName("SupplierCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "SupplierCode")>
        Public Property SupplierCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(ByVal value As String)
                ' SupplierCode and SupplierModuleCode are different columns with different keys.
                ' Setting one leaves the other untouched.
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("SupplierDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "SupplierDescription")>
        Public Property SupplierDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' MMCount is filtered as text even though the name reads like a count. Comparisons such as
        ''' "&lt;" therefore follow string order, so "10" sorts before "9".
        ''' </summary>
        <IndexerName("MMCount"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "MMCount")>
        Public Property MmCount(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MmCount, "")
            End Get
            Set(ByVal value As String)
                ' Under Option Strict Off, assigning the number 5 stores the text "5", which does
                ' not match a stored "05" with "=".
                SetFilter(TABLE_NAME, FieldNames.MmCount, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A WHERE clause is evaluated against the view and cannot see SELECT aliases. A filter on
        ''' this column therefore compares with the stored value, before the vendor number is
        ''' appended. A value copied out of a ListAsDataTable row carries that suffix and will not
        ''' match the stored value unless the suffix is removed first.
        ''' </summary>
        <IndexerName("Product GS1 No Barcode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProductGS1NoBarcode")>
        Public Property ProductGS1NoBarcode(Optional ByVal arithOperator As String = "=") As String
            Get
                ' For example, with a stored value ABC and session vendor number 123,
                ' ListAsDataTable shows ABC123, but this filter matches that row only when set to
                ' ABC. FieldNames.ProductGS1NoBarcode holds spaces, so the WHERE text made from it
                ' needs the name in brackets, which is up to CreateWhereFromArrayList.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGS1NoBarcode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGS1NoBarcode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The same applies here: filtering sees the view value without the appended vendor number,
        ''' while ListAsDataTable returns the value with it.
        ''' </summary>
        <IndexerName("Product GS1 No Barcode Readable"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "ProductGS1NoBarcodeReadable")>
        Public Property ProductGS1NoBarcodeReadable(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The getter returns only the value the caller set. Nothing in FilterArguments
                ' reads the session vendor number, so no suffix is ever added or removed here.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGS1NoBarcodeReadable, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGS1NoBarcodeReadable, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property


        <IndexerName("PickerCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PickerCode")>
        Public Property PickerCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PickerFirstName"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PickerFirstName")>
        Public Property PickerFirstName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerFirstName, "")
            End Get
            Set(ByVal value As String)
                ' AnsiString sends non-Unicode text, so a name holding characters outside the
                ' database code page may not reach the server as typed, and then it will not
                ' match.
                SetFilter(TABLE_NAME, FieldNames.PickerFirstName, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PickerLastName"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PickerLastName")>
        Public Property PickerLastName(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerLastName, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerLastName, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PickerPayrollCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PickerPayrollCode")>
        Public Property PickerPayrollCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerPayrollCode, "")
            End Get
            Set(ByVal value As String)
                ' Payroll codes are compared as text, so with "<" the code "100" sorts before
                ' "20".
                SetFilter(TABLE_NAME, FieldNames.PickerPayrollCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("PackrunQcLot"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "PackrunQcLot")>
        Public Property PackrunQcLot(Optional ByVal arithOperator As String = "=") As String
            Get
                ' The key is FieldNames.PackrunQcLot, whose value is the view spelling
                ' PackrunQCLot, even though the member name and both attributes use PackrunQcLot.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunQcLot, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunQcLot, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("CountryOfOriginCode"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "CountryOfOriginCode")>
        Public Property CountryOfOriginCode(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginCode, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginCode, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        <IndexerName("CountryOfOriginDescription"), DisplayName("False"), RadPropertyKey("vw_CustomLabelReworkData", "CountryOfOriginDescription")>
        Public Property CountryOfOriginDescription(Optional ByVal arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginDescription, "")
            End Get
            Set(ByVal value As String)
                ' This is the last column in FieldNames order. A new view column needs a property
                ' here as well as a FieldNames constant, a place in ToArray and in the enum, a
                ' case in GetPropertysFieldName and an entry in both SELECT texts of
                ' ListAsDataTable.
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginDescription, System.Data.DbType.AnsiString, value, arithOperator)
            End Set
        End Property
#End Region

    End Class

End Class
