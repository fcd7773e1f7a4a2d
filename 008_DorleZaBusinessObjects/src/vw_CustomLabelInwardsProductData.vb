' Reads rows of the dbo.vw_CustomLabelInwardsProductData view into a DataTable, together with a
' nested filter class and name tables that keep the SQL, the filters and the column positions in
' step. A caller creates an instance with system arguments and a transaction, sets properties on a
' FilterArguments object, and passes it to ListAsDataTable. The filters become the WHERE clause,
' while session settings from Application.SessionCache shape both the select list and the per-row
' rewriting of the result. FieldNames holds the exact column spellings that GetPropertysFieldName,
' the filter properties and ToArray all share, and ListAsDataTableColumnIndex numbers the same
' order. The query result is changed only in memory: some text is derived in SQL, some in the row
' loop, and one registry-based column is added last.
Imports Torvovia.Core
Imports Torvovia.CoolstoreMap
Imports Torvovia.Interfaces
Imports System.Reflection
Imports System.Runtime.Serialization

''' <summary>
''' With DataContract and no DataMember attributes, DataContractSerializer writes none of the
''' members, including the stored system arguments and transaction.
''' </summary>
<DataContract()>
Public Class vw_CustomLabelInwardsProductData

    ''' <summary>
    ''' Holds the system arguments passed to the constructor. ListAsDataTable hands them to
    ''' CreateCommand, ExecuteDataTable, each Pack it creates and Registry.AppReg, and nothing in
    ''' this class replaces them after construction.
    ''' </summary>
    Dim mSysArgs As ISystemArguments
    ''' <summary>
    ''' The transaction goes with mSysArgs into the same calls. This class only passes it on and
    ''' never commits, rolls back or disposes it, so the code that created it keeps control of its
    ''' lifetime.
    ''' </summary>
    Dim mdbTransaction As System.Data.Common.DbTransaction

    ''' <summary>
    ''' Because it is Const, it is shared and the nested FilterArguments class can use it as the
    ''' table key for every SetFilter, SetDateRange and GetFilterValue call. The FROM clauses name
    ''' the same view with the dbo schema prefix, which this constant does not include.
    ''' </summary>
    Public Const TABLE_NAME As String = "vw_CustomLabelInwardsProductData"

    ''' <summary>
    ''' Maps a FilterArguments member name to the column name used in SQL. Several names differ
    ''' from the member only in letter case, for example PackId maps to "PackID" and MmCount to
    ''' "MMCount". ProductGS1NoBarcode maps to a column name that contains spaces. A new filter
    ''' property needs a case here, or any filter expression using it throws.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As MemberInfo) As String

        ' Only m.Name is examined, so the declaring type of the member makes no difference: a
        ' MemberInfo named Weight from any type maps to the Weight column. A Nothing argument
        ' fails when Name is read, before any case is tried.
        Select Case m.Name
            ' The first case shows the usual pattern. The member name and the column spelling are
            ' the same, so the result equals m.Name. The result differs from m.Name only where
            ' FieldNames spells a column differently.
            Case "PackNumber"
                Return FieldNames.PackNumber
            Case "PackedOnDate"
                Return FieldNames.PackedOnDate
            Case "BestBeforeDate"
                Return FieldNames.BestBeforeDate
            Case "DisplayUntilDate"
                Return FieldNames.DisplayUntilDate
            Case "FruitPerPack"
                Return FieldNames.FruitPerPack
            Case "CustomerBarcode"
                Return FieldNames.CustomerBarcode
            Case "VendorNumber"
                Return FieldNames.VendorNumber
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
            Case "PackId"
                Return FieldNames.PackId
            Case "VarietyCode"
                Return FieldNames.VarietyCode
            Case "VarietyDescription"
                Return FieldNames.VarietyDescription
            Case "IpNumber"
                Return FieldNames.IpNumber
            Case "HarvestDate"
                Return FieldNames.HarvestDate
            Case "Weight"
                Return FieldNames.Weight
            Case "LabelProductText"
                Return FieldNames.LabelProductText
            Case "BrandCode"
                Return FieldNames.BrandCode
            Case "BrandDescription"
                Return FieldNames.BrandDescription
            Case "ExternalProductBarCode"
                Return FieldNames.ExternalProductBarCode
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
            ' PalletId maps to "PalletID", with a capital D. This is the spelling used in both
            ' select lists, so a filter on this property tests the same column that
            ' ListAsDataTable returns as PalletID.
            Case "PalletId"
                Return FieldNames.PalletId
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
            ' CustomerGroupId likewise maps to "CustomerGroupID", matching the select lists rather
            ' than the property name.
            Case "CustomerGroupId"
                Return FieldNames.CustomerGroupId
            Case "Hpin"
                Return FieldNames.Hpin
            Case "HandlingUnitTypeDescription"
                Return FieldNames.HandlingUnitTypeDescription
            Case "SupplierModuleAddress"
                Return FieldNames.SupplierModuleAddress
            Case "OrderNumber"
                Return FieldNames.OrderNumber
            ' PoNumber returns "PONumber", with both letters in capitals, matching the spelling in
            ' both select lists.
            Case "PoNumber"
                Return FieldNames.PoNumber
            Case "MarketerCode"
                Return FieldNames.MarketerCode
            Case "MarketerDescription"
                Return FieldNames.MarketerDescription
            Case "MarketerAddress"
                Return FieldNames.MarketerAddress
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
            ' NzGapNumber and NzGapExpiryDate map to plain view columns, even though
            ' ListAsDataTable selects them only under the UseNzGapNumber flag. A filter on either
            ' one still applies in the WHERE clause whether or not the flag is on.
            Case "NzGapNumber"
                Return FieldNames.NzGapNumber
            Case "NzGapExpiryDate"
                Return FieldNames.NzGapExpiryDate
            ' JulianPackDate is mapped like any other column. Its filter property is an Integer
            ' rather than a Date, so comparisons on it in filter expressions are numeric.
            Case "JulianPackDate"
                Return FieldNames.JulianPackDate
            Case "SupplierCode"
                Return FieldNames.SupplierCode
            Case "SupplierDescription"
                Return FieldNames.SupplierDescription
            Case "MmCount"
                Return FieldNames.MmCount
            ' The returned name is not bracketed. Any code that writes it into SQL text must add
            ' the brackets itself, as both select lists do for this column and for the Readable
            ' one below.
            Case "ProductGS1NoBarcode"
                Return FieldNames.ProductGS1NoBarcode
            Case "ProductGS1NoBarcodeReadable"
                Return FieldNames.ProductGS1NoBarcodeReadable
            Case "DespatchDate"
                Return FieldNames.DespatchDate
            Case "EstimatedArrivalDate"
                Return FieldNames.EstimatedArrivalDate
            Case "PackRunHarvestDate"
                Return FieldNames.PackRunHarvestDate
            Case "PackHarvestDate"
                Return FieldNames.PackHarvestDate
            ' PalletNumber is a text column, separate from the integer PalletID. The two are
            ' mapped and filtered independently of each other.
            Case "PalletNumber"
                Return FieldNames.PalletNumber
            Case "TempPalletNumber"
                Return FieldNames.TempPalletNumber
            Case "PickerCode"
                Return FieldNames.PickerCode
            Case "PickerFirstName"
                Return FieldNames.PickerFirstName
            Case "PickerLastName"
                Return FieldNames.PickerLastName
            Case "PickerPayrollCode"
                Return FieldNames.PickerPayrollCode
            ' PackrunQcLot returns "PackrunQCLot", the capitalised spelling that also appears in
            ' both select lists.
            Case "PackrunQcLot"
                Return FieldNames.PackrunQcLot
            ' The constant spells this column CountryOfOriginCode, while the ListAsDataTable
            ' select list writes CountryofOriginCode. Under a case-insensitive collation SQL
            ' treats the two as the same column, and the returned DataTable column takes the
            ' select-list spelling.
            Case "CountryOfOriginCode"
                Return FieldNames.CountryOfOriginCode
            Case "CountryOfOriginDescription"
                Return FieldNames.CountryOfOriginDescription
            ' Names not listed here throw, among them the list setters PackIds, PalletIds and
            ' CustomerGroupIds. The derived PackhouseNumber and GTIN columns are not listed
            ' either, so none of these can be used by name in a filter expression.
            Case Else
                ' The message names the member, for example "Using the property 'PackIds' in
                ' filter expressions is not supported.", so the property that caused the failure
                ' can be found from the exception alone.
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select

    End Function

    ''' <summary>
    ''' GetType returns the runtime type, so a derived class reports its own name here.
    ''' </summary>
    Public Overrides Function ToString() As String

        ' For an instance of this class the result is "vw_CustomLabelInwardsProductData", the same
        ' text as TABLE_NAME.
        Return Me.GetType.Name

    End Function

    ''' <summary>
    ''' The view name is also used as the table key for every filter stored by FilterArguments.
    ''' </summary>
    Public ReadOnly Property TableName() As String
        Get
            ' Unlike ToString, this returns the constant, so a derived class still reports the
            ' view name here and not its own type name.
            Return TABLE_NAME
        End Get
    End Property

    ''' <summary>
    ''' Every query, the Pack date-code lookup and the registry read in this class receive these
    ''' two values, so they must remain valid for as long as the instance is used.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)

        ' Both values are stored as given, with no check. A Nothing passed here is only noticed
        ' later, when ListAsDataTable uses it.
        mSysArgs = sysArgs
        ' Every call to ListAsDataTable on this instance uses this same transaction, so repeated
        ' calls share it.
        mdbTransaction = transaction

    End Sub

    ''' <summary>
    ''' Doubles single quotes so a session value can sit inside a single-quoted SQL literal in
    ''' the select list; for example O'Brien becomes O''Brien. Convert.ToString turns Nothing
    ''' into an empty string, so a missing setting yields an empty literal rather than an error.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String

        ' Only single quotes are changed. The text is otherwise placed as it is between the quotes
        ' that ListAsDataTable writes around it. Three settings pass through here in five places:
        ' ExportYearCode twice, ExportPackhouseNo once and VendorNumber twice.
        Return Convert.ToString(value).Replace("'", "''")

    End Function

    ''' <summary>
    ''' Returns one row per view row, ordered by PackNumber and filtered by filterArgs. Several
    ''' output columns are derived rather than raw view values: PropertyNumber, PackhouseNumber,
    ''' the two GS1 barcode columns, and, when enabled, PackAlias and NzGapNumber. Filters are
    ''' applied by the WHERE clause to the view's own columns, so they match the stored values,
    ''' not the derived text.
    ''' </summary>
    Public Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As System.Data.DataTable
        ' Left unassigned until the select text has been built. CreateWhereFromArrayList then
        ' fills it from filterArgs, and it is passed to CreateCommand as a separate argument, so
        ' the sql text itself never contains a WHERE clause. filterArgs is also passed to
        ' CreateCommand.
        Dim where As String
        ' Stays empty for the whole call. It is handed to CreateCommand only to fill that
        ' parameter.
        Dim groupBy As String = String.Empty
        ' The only ORDER BY key is PackNumber, which the select list returns under its own name.
        ' Rows that share a PackNumber therefore come back in no fixed order relative to each
        ' other.
        Dim orderBy As String = String.Empty

        ' DEVNOTE: If the list is to be ordered by criteria then re-assign orderBy to the required columns 
        ' eg. orderBy = " ORDER BY [ProductCode], [VarietyDescription]"

        Dim outBoundColumns As String = String.Empty

        ' These optional columns are selected only when the matching session flag is on. The
        ' row loop below writes to PackAlias and the NzGap columns under the same flags, so a
        ' flag and its columns must stay paired. Writing to a column that was not selected
        ' would fail, because the DataTable has no such column.
        If Application.SessionCache.UsePackAlias Then outBoundColumns &= ", dbo.vw_CustomLabelInwardsProductData.PackAlias"
        ' With both flags on, the order is PackAlias, then NzGapNumber, then NzGapExpiryDate,
        ' all placed between PackhouseNumber and JulianPackDate.
        If Application.SessionCache.UseNzGapNumber Then outBoundColumns &= ", dbo.vw_CustomLabelInwardsProductData.NzGapNumber, dbo.vw_CustomLabelInwardsProductData.NzGapExpiryDate"


        ' The select list is assembled by plain concatenation, so every piece joined after
        ' ExportLabelCode must begin with its own comma. outBoundColumns is either empty or
        ' starts with ", ", and the literal ", " after it then leads into JulianPackDate. With
        ' both flags off, the text reads "... AS PackhouseNumber,
        ' dbo.vw_CustomLabelInwardsProductData.JulianPackDate". Keep that comma pattern if
        ' columns are added or moved.
        Dim sql As String =
            "SELECT  " &
            "dbo.vw_CustomLabelInwardsProductData.PackNumber, " &
            "dbo.vw_CustomLabelInwardsProductData.PackedOnDate, " &
            "dbo.vw_CustomLabelInwardsProductData.BestBeforeDate, " &
            "dbo.vw_CustomLabelInwardsProductData.DisplayUntilDate, " &
            "dbo.vw_CustomLabelInwardsProductData.FruitPerPack, " &
            "dbo.vw_CustomLabelInwardsProductData.CustomerBarcode, " &
            "dbo.vw_CustomLabelInwardsProductData.VendorNumber, " &
             "dbo.vw_CustomLabelInwardsProductData.FacilityCode, " &
            "dbo.vw_CustomLabelInwardsProductData.ProductCode, " &
            "dbo.vw_CustomLabelInwardsProductData.ProductDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.BatchCode, " &
            "dbo.vw_CustomLabelInwardsProductData.ProduceCode, " &
            "dbo.vw_CustomLabelInwardsProductData.ProductSizeCode, " &
            "dbo.vw_CustomLabelInwardsProductData.ProductSizeDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.GradeCode, " &
            "dbo.vw_CustomLabelInwardsProductData.GradeDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.ProduceDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.FacilityDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.PackID, " &
            "dbo.vw_CustomLabelInwardsProductData.VarietyCode, " &
            "dbo.vw_CustomLabelInwardsProductData.VarietyDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.IpNumber, " &
            "dbo.vw_CustomLabelInwardsProductData.HarvestDate, " &
            "dbo.vw_CustomLabelInwardsProductData.Weight, " &
            "dbo.vw_CustomLabelInwardsProductData.LabelProductText, " &
            "dbo.vw_CustomLabelInwardsProductData.BrandCode, " &
            "dbo.vw_CustomLabelInwardsProductData.BrandDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.ExternalProductBarCode, " &
            "dbo.vw_CustomLabelInwardsProductData.ExternalProductCode, " &
            "dbo.vw_CustomLabelInwardsProductData.PackrunCode, " &
            "dbo.vw_CustomLabelInwardsProductData.GraderCode, " &
            "dbo.vw_CustomLabelInwardsProductData.GraderDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.HandlingUnitCode, " &
            "dbo.vw_CustomLabelInwardsProductData.HandlingUnitDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.PackTypeDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.PackTypeCode, " &
            "dbo.vw_CustomLabelInwardsProductData.GrowingRegionCode, " &
            "dbo.vw_CustomLabelInwardsProductData.GrowingRegionDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.LabelAddressText, " &
            "dbo.vw_CustomLabelInwardsProductData.PalletID, " &
            "dbo.vw_CustomLabelInwardsProductData.CustomerProductDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.SupplierModuleCode, " &
            "dbo.vw_CustomLabelInwardsProductData.SupplierModuleDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.PlantingCode, " &
            "dbo.vw_CustomLabelInwardsProductData.PackerLabelAddressText, " &
            "dbo.vw_CustomLabelInwardsProductData.ProductOfText, " &
            "dbo.vw_CustomLabelInwardsProductData.CustomerProductNumber, " &
            "dbo.vw_CustomLabelInwardsProductData.CustomerGroupID, " &
            "dbo.vw_CustomLabelInwardsProductData.Hpin, " &
            "dbo.vw_CustomLabelInwardsProductData.HandlingUnitTypeDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.SupplierModuleAddress, " &
            "dbo.vw_CustomLabelInwardsProductData.OrderNumber, " &
            "dbo.vw_CustomLabelInwardsProductData.PONumber, " &
            "dbo.vw_CustomLabelInwardsProductData.MarketerCode, " &
            "dbo.vw_CustomLabelInwardsProductData.MarketerDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.MarketerAddress, " &
            "dbo.vw_CustomLabelInwardsProductData.ExtraText, " &
            "dbo.vw_CustomLabelInwardsProductData.LargeText, " &
            "dbo.vw_CustomLabelInwardsProductData.Grower, " &
            "dbo.vw_CustomLabelInwardsProductData.GrowerDetail, " &
            "dbo.vw_CustomLabelInwardsProductData.PropertyNumber + '-' + dbo.vw_CustomLabelInwardsProductData.ExportLabelCode + '-' + '" & SqlText(Application.SessionCache.ExportYearCode) & "' AS [PropertyNumber], " &
            "dbo.vw_CustomLabelInwardsProductData.ExportLabelCode" &
            $", '{SqlText(Application.SessionCache.ExportPackhouseNo)}-TCPACK-{SqlText(Application.SessionCache.ExportYearCode)}' AS PackhouseNumber" &
            outBoundColumns & ", " &
            "dbo.vw_CustomLabelInwardsProductData.JulianPackDate, " &
            "dbo.vw_CustomLabelInwardsProductData.MMCount, " &
            "dbo.vw_CustomLabelInwardsProductData.SupplierCode, " &
            "dbo.vw_CustomLabelInwardsProductData.SupplierDescription" &
            $", dbo.vw_CustomLabelInwardsProductData.[Product GS1 No Barcode] + '{SqlText(Application.SessionCache.VendorNumber)}' AS [Product GS1 No Barcode]" &
            $", dbo.vw_CustomLabelInwardsProductData.[Product GS1 No Barcode Readable] + '{SqlText(Application.SessionCache.VendorNumber)}' AS [Product GS1 No Barcode Readable]" &
            ", dbo.vw_CustomLabelInwardsProductData.DespatchDate, " &
            "dbo.vw_CustomLabelInwardsProductData.EstimatedArrivalDate, " &
            "dbo.vw_CustomLabelInwardsProductData.PackRunHarvestDate, " &
            "dbo.vw_CustomLabelInwardsProductData.PackHarvestDate, " &
            "dbo.vw_CustomLabelInwardsProductData.PalletNumber, " &
            "dbo.vw_CustomLabelInwardsProductData.TempPalletNumber, " &
            "dbo.vw_CustomLabelInwardsProductData.PickerCode, " &
            "dbo.vw_CustomLabelInwardsProductData.PickerFirstName, " &
            "dbo.vw_CustomLabelInwardsProductData.PickerLastName, " &
            "dbo.vw_CustomLabelInwardsProductData.PickerPayrollCode, " &
            "dbo.vw_CustomLabelInwardsProductData.PackrunQCLot, " &
            "dbo.vw_CustomLabelInwardsProductData.CountryofOriginCode, " &
            "dbo.vw_CustomLabelInwardsProductData.CountryOfOriginDescription, " &
            "dbo.vw_CustomLabelInwardsProductData.GTINRawPackrun, " &
            "dbo.vw_CustomLabelInwardsProductData.GTINCodePackrun " &
            "FROM dbo.vw_CustomLabelInwardsProductData"

        ' The WHERE clause is built from the filter arguments only. It cannot refer to the
        ' SELECT aliases, so a PropertyNumber or GS1 barcode filter tests the view column as
        ' stored, before the suffixes below are appended.
        where = CreateWhereFromArrayList(filterArgs)

        ' The order is always PackNumber; this assignment replaces the empty default declared
        ' above.
        orderBy = " ORDER BY PackNumber"

        ' A trace with sample values shows the derived columns. A view row with PropertyNumber
        ' "555" and ExportLabelCode "L2", with session ExportYearCode "A", gives PropertyNumber
        ' "555-L2-A". ExportPackhouseNo "0101" gives PackhouseNumber "0101-TCPACK-A", the same on
        ' every row. A stored [Product GS1 No Barcode] of "ABC" with VendorNumber "77" gives
        ' "ABC77". The database computes these before any row code below runs. Under SQL Server's
        ' default null handling, a NULL in any part joined with + makes that output value NULL.
        Try

            ' The command is disposed as soon as the table has been read. The DataTable stays
            ' usable after that and is edited in memory only.
            Using dbCommand As System.Data.Common.DbCommand = CreateCommand(mSysArgs, mdbTransaction, filterArgs, sql, where, orderBy, groupBy)

                ' Assigning to the function name makes this table the return value, and the lines
                ' below read and change it through that name. If anything later throws, the Catch
                ' rethrows, so a partly edited table is never returned.
                ListAsDataTable = ExecuteDataTable(mSysArgs, mdbTransaction, dbCommand)

            End Using

            ' Edits made here change only the returned DataTable; nothing is written back to
            ' the view.
            For Each dataRow As DataRow In ListAsDataTable.Rows

                ' The alias read from the view gets the value of GetDateCode(Now) appended.
                ' Now is taken again for each row rather than once per call, and a new Pack is
                ' created per row using the same system arguments and transaction.
                If Application.SessionCache.UsePackAlias Then
                    ' With a stored alias "AB" and a date code "X", the row ends up with "ABX".
                    ' The alias stays first and the code is added after it as plain text, with no
                    ' separator.
                    Dim code = NzStr(dataRow, "PackAlias")
                    ' The column name here is a literal equal to FieldNames.PackAlias. The SQL
                    ' text and these row edits use literals as well, so renaming this column means
                    ' changing all of them together.
                    dataRow("PackAlias") = code & New Pack(mSysArgs, mdbTransaction).GetDateCode(Now)
                End If

                ' A missing expiry date is treated like an expired one: both leave only the
                ' "NZ GAP No " prefix, with no number. A number is printed only when an expiry
                ' date exists and NzGapHasExipred returns False for it.
                If Application.SessionCache.UseNzGapNumber Then
                    ' The DBNull test must come first. CDate on a DBNull value throws
                    ' InvalidCastException, which the Catch would turn into a plain Exception for
                    ' the whole call.
                    If IsDBNull(dataRow("NzGapExpiryDate")) Then
                        ' The stored number is overwritten, so the returned table no longer holds
                        ' it for this row.
                        dataRow("NzGapNumber") = "NZ GAP No "
                    Else
                        ' Which dates count as expired is decided inside Supplier.NzGapHasExipred.
                        ' This loop only branches on its Boolean result.
                        If Supplier.NzGapHasExipred(CDate(dataRow("NzGapExpiryDate"))) Then
                            ' The NzGapExpiryDate value in the same row is left untouched. It
                            ' still shows whether this prefix-only text came from an expired date
                            ' or from a missing one.
                            dataRow("NzGapNumber") = "NZ GAP No "
                        Else
                            ' For example, a stored number 12345 with a current expiry date
                            ' becomes "NZ Gap No 12345".
                            dataRow("NzGapNumber") = $"NZ Gap No {NzStr(dataRow, "NzGapNumber")}"
                        End If
                    End If
                End If

            Next

            ' A DataColumn added with a DefaultValue to a table that already has rows fills
            ' those rows with the default. As a result, every returned row carries the same
            ' configured IPV number field, read once per call. When the result is empty, the
            ' column is still added, so the schema stays the same.
            ListAsDataTable.Columns.Add(
                New DataColumn("IPV Number Field", GetType(String)) With {.DefaultValue = Registry.AppReg(mSysArgs).IPVNumberField})

        Catch exception As Exception

            ' Any failure in the query, the row loop or the registry read reaches the caller
            ' as a plain Exception. It carries only the original message, whatever the
            ' original exception type was.
            Throw New Exception(exception.Message)

        End Try

    End Function

    ''' <summary>
    ''' Each property stores one filter on one view column, under TABLE_NAME and the FieldNames
    ''' constant. The optional arithOperator is passed to SetFilter as given and defaults to
    ''' "=". Each getter passes "" for text columns and Nothing for the others as the fallback
    ''' value.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments


        ''' <summary>
        ''' PackNumber is the only property with these two attributes and the only one declared
        ''' Overloads. DisplayName is given the exact text "False". RadPropertyKey receives the view
        ''' name and the column name as its two arguments.
        ''' </summary>
        <System.ComponentModel.DisplayName("False")>
        <RadPropertyKey("vw_CustomLabelInwardsProductData", "PackNumber")>
        Public Overloads Property PackNumber(Optional arithOperator As String = "=") As String
            Get
                ' The getter ignores arithOperator, so reading PackNumber(">") returns the same
                ' stored value as PackNumber("="). With no filter stored it returns "", so an
                ' empty-string filter and no filter read back the same.
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackNumber, "")
            End Get
            Set(value As String)
                ' Values are compared as text. With arithOperator ">=" and value "100", a stored
                ' "99" also matches, because the character '9' sorts after '1'.
                SetFilter(TABLE_NAME, FieldNames.PackNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' For Date properties, Nothing is Date.MinValue, and for Integer and Decimal
        ''' properties it is 0. A filter set to that exact value therefore reads back the same
        ''' as no filter.
        ''' </summary>
        Public Property PackedOnDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackedOnDate, Nothing)
            End Get
            Set(value As Date)
                ' A Date value always includes a time of day (midnight when only a date was
                ' given). That full value is what this setter passes with DbType.DateTime.
                SetFilter(TABLE_NAME, FieldNames.PackedOnDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Stores a from and to pair on PackedOnDate through SetDateRange. The other *RangeSet
        ''' methods follow the same pattern for their own columns.
        ''' </summary>
        Public Sub PackedOnDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackedOnDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' BestBeforeDate follows the PackedOnDate pattern exactly: a Date filter with
        ''' Date.MinValue as its unset reading, and a RangeSet method just below it.
        ''' </summary>
        Public Property BestBeforeDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.BestBeforeDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.BestBeforeDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub BestBeforeDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.BestBeforeDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Every Date-typed property in this class has a matching RangeSet method. JulianPackDate
        ''' is an Integer and has none.
        ''' </summary>
        Public Property DisplayUntilDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DisplayUntilDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DisplayUntilDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DisplayUntilDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DisplayUntilDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' For example, FruitPerPack("&lt;") = 30 stores the operator "&lt;" with 30 as an Int32.
        ''' The comparison is therefore numeric, unlike the text filters, so 4 sorts below 30 here.
        ''' </summary>
        Public Property FruitPerPack(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.FruitPerPack, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.FruitPerPack, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' DbType.AnsiString sends the value as a non-Unicode string parameter. Text that the
        ''' database code page cannot hold may not match as typed, and this applies to every
        ''' AnsiString filter in this class.
        ''' </summary>
        Public Property CustomerBarcode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerBarcode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerBarcode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the view's own VendorNumber column. The session VendorNumber that
        ''' ListAsDataTable appends to the GS1 barcode columns is a separate value, and this filter
        ''' does not affect it.
        ''' </summary>
        Public Property VendorNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VendorNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VendorNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' FacilityCode and FacilityDescription are independent filters on two columns. In this
        ''' class, setting one neither sets nor clears the other.
        ''' </summary>
        Public Property FacilityCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProductCode is compared as text. A code such as "0012" is matched as written, leading
        ''' zeros included, because nothing here converts it to a number.
        ''' </summary>
        Public Property ProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BatchCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BatchCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.BatchCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ProduceCode and ProductCode are separate columns with separate filters, even though
        ''' their names differ by only two letters.
        ''' </summary>
        Public Property ProduceCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductSizeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductSizeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductSizeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GradeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GradeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GradeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProduceDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProduceDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProduceDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property FacilityDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.FacilityDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.FacilityDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PackId and the list filter PackIds below both target the PackID column through
        ''' FieldNames.PackId. Only this property can read a value back.
        ''' </summary>
        Public Property PackId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PackId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Sets a list filter on the same PackID column that PackId uses. The two trailing
        ''' names are passed to SetFilter unchanged. The property has no getter, and
        ''' GetPropertysFieldName has no case for it.
        ''' </summary>
        Public WriteOnly Property PackIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                ' The list itself is passed as the value, together with the operator, for example
                ' {3, 7} with the default "=". How a list becomes SQL is decided inside SetFilter,
                ' not here.
                SetFilter(TABLE_NAME, FieldNames.PackId, DbType.Int32, value, arithOperator, "PackIds", "PackIds")
            End Set
        End Property

        Public Property VarietyCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property VarietyDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.VarietyDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.VarietyDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property IpNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.IpNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.IpNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' HarvestDate is the view's own harvest date. PackRunHarvestDate and PackHarvestDate,
        ''' further down, are separate columns with their own filters.
        ''' </summary>
        Public Property HarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.HarvestDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.HarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub HarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.HarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Weight is the only Decimal filter and is sent as DbType.Decimal. For example,
        ''' Weight("&gt;") = 10.5D stores "&gt;" with 10.5, so the comparison keeps its decimal
        ''' places.
        ''' </summary>
        Public Property Weight(Optional arithOperator As String = "=") As Decimal
            Get
                Return GetFilterValue(Of Decimal)(TABLE_NAME, FieldNames.Weight, Nothing)
            End Get
            Set(value As Decimal)
                SetFilter(TABLE_NAME, FieldNames.Weight, DbType.Decimal, value, arithOperator)
            End Set
        End Property

        Public Property LabelProductText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelProductText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelProductText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property BrandDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.BrandDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.BrandDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductBarCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductBarCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductBarCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExternalProductCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExternalProductCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ExternalProductCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GraderCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GraderDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GraderDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GraderDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackTypeCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackTypeCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackTypeCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowingRegionDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowingRegionDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowingRegionDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LabelAddressText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LabelAddressText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.LabelAddressText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PalletId filters the integer PalletID column. It is separate from the text PalletNumber
        ''' and TempPalletNumber filters near the end of the class.
        ''' </summary>
        Public Property PalletId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.PalletId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on PalletID, set up in the same way as PackIds.
        ''' </summary>
        Public WriteOnly Property PalletIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.PalletId, DbType.Int32, value, arithOperator, "PalletIds", "PalletIds")
            End Set
        End Property

        ''' <summary>
        ''' CustomerProductDescription and ProductDescription are different columns. Each has its
        ''' own filter, and setting one leaves the other unchanged.
        ''' </summary>
        Public Property CustomerProductDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PlantingCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PlantingCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PlantingCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackerLabelAddressText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackerLabelAddressText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackerLabelAddressText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductOfText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductOfText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductOfText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CustomerProductNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CustomerProductNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CustomerProductNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' CustomerGroupId shares FieldNames.CustomerGroupId with the write-only CustomerGroupIds
        ''' list below. A value set here can be read back, but a list set there cannot.
        ''' </summary>
        Public Property CustomerGroupId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.CustomerGroupId, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A list filter on CustomerGroupID, set up in the same way as PackIds.
        ''' </summary>
        Public WriteOnly Property CustomerGroupIds(Optional arithOperator As String = "=") As List(Of Integer)
            Set(value As List(Of Integer))
                SetFilter(TABLE_NAME, FieldNames.CustomerGroupId, DbType.Int32, value, arithOperator, "CustomerGroupIds", "CustomerGroupIds")
            End Set
        End Property

        Public Property Hpin(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Hpin, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Hpin, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property HandlingUnitTypeDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.HandlingUnitTypeDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.HandlingUnitTypeDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierModuleAddress(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierModuleAddress, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierModuleAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property OrderNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.OrderNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.OrderNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters the column spelled PONumber. OrderNumber, above, is a separate text column.
        ''' </summary>
        Public Property PoNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PoNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PoNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MarketerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MarketerDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property MarketerAddress(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MarketerAddress, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.MarketerAddress, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ExtraText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExtraText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ExtraText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property LargeText(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.LargeText, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.LargeText, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Grower and GrowerDetail are separate text columns, and each is filtered on its own.
        ''' </summary>
        Public Property Grower(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.Grower, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.Grower, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Matches the alias as stored in the view. The returned PackAlias also has the date
        ''' code appended, so a value copied from the output will not match this filter.
        ''' </summary>
        Public Property PackAlias(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackAlias, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackAlias, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property GrowerDetail(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.GrowerDetail, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.GrowerDetail, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Matches the view's PropertyNumber column. The returned PropertyNumber is the
        ''' composed "number-label-year" text, so it is not a value this filter can match.
        ''' </summary>
        Public Property PropertyNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PropertyNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PropertyNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' ExportLabelCode is also the middle part of the composed PropertyNumber output, but this
        ''' filter tests only the ExportLabelCode column itself.
        ''' </summary>
        Public Property ExportLabelCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ExportLabelCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ExportLabelCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Matches the stored number. The returned NzGapNumber is rewritten with a prefix, so
        ''' output values do not match this filter.
        ''' </summary>
        Public Property NzGapNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.NzGapNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.NzGapNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' A row whose stored expiry is NULL does not pass a comparison filter here, because a SQL
        ''' comparison with NULL is not true. Those rows are the ones that get the prefix-only
        ''' NzGapNumber text in the output.
        ''' </summary>
        Public Property NzGapExpiryDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.NzGapExpiryDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.NzGapExpiryDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub NzGapExpiryDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.NzGapExpiryDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' The value is an Integer, so for example JulianPackDate("&gt;=") = 100 compares numbers:
        ''' 99 is excluded and 1000 is included.
        ''' </summary>
        Public Property JulianPackDate(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, FieldNames.JulianPackDate, Nothing)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, FieldNames.JulianPackDate, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property SupplierCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property SupplierDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.SupplierDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.SupplierDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' The column is filtered as text even though its name suggests a count, so comparisons
        ''' such as "&lt;" are done on strings.
        ''' </summary>
        Public Property MmCount(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.MmCount, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.MmCount, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Matches the view value before the session vendor number is appended in the output.
        ''' </summary>
        Public Property ProductGS1NoBarcode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGS1NoBarcode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGS1NoBarcode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property ProductGS1NoBarcodeReadable(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.ProductGS1NoBarcodeReadable, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.ProductGS1NoBarcodeReadable, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property DespatchDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.DespatchDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.DespatchDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DespatchDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.DespatchDate, fromDate, toDate)
        End Sub

        Public Property EstimatedArrivalDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.EstimatedArrivalDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.EstimatedArrivalDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub EstimatedArrivalDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.EstimatedArrivalDate, fromDate, toDate)
        End Sub

        Public Property PackRunHarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackRunHarvestDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.PackRunHarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub PackRunHarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackRunHarvestDate, fromDate, toDate)
        End Sub

        Public Property PackHarvestDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, FieldNames.PackHarvestDate, Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, FieldNames.PackHarvestDate, DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub PackHarvestDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, FieldNames.PackHarvestDate, fromDate, toDate)
        End Sub

        ''' <summary>
        ''' PalletNumber is compared as text, for example "PAL001" with "=", whereas the integer
        ''' PalletId filter compares numbers.
        ''' </summary>
        Public Property PalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property TempPalletNumber(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.TempPalletNumber, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.TempPalletNumber, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickerCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' PickerFirstName and PickerLastName are separate columns. A full name has to be set as
        ''' two filters, one for each column.
        ''' </summary>
        Public Property PickerFirstName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerFirstName, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerFirstName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickerLastName(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerLastName, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerLastName, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PickerPayrollCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PickerPayrollCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PickerPayrollCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property PackrunQcLot(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.PackrunQcLot, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.PackrunQcLot, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CountryOfOriginCode(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginCode, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginCode, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

        Public Property CountryOfOriginDescription(Optional arithOperator As String = "=") As String
            Get
                Return GetFilterValue(Of String)(TABLE_NAME, FieldNames.CountryOfOriginDescription, "")
            End Get
            Set(value As String)
                SetFilter(TABLE_NAME, FieldNames.CountryOfOriginDescription, DbType.AnsiString, value, arithOperator)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Column names of the view, as spelled in SQL and in DataTable lookups. The letter case
    ''' and the spaces must match the view's columns exactly. GetPropertysFieldName, ToArray and
    ''' ListAsDataTableColumnIndex all follow this list.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Public Const values are copied into every compiled caller. Changing one therefore
        ''' requires rebuilding every project that uses it, not only this one.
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
        ''' The integer filter PackId and the list filter PackIds both store their filters under
        ''' this spelling.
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
        ''' <summary>
        ''' Spelled with a capital C in BarCode, unlike CustomerBarcode above. Each constant matches
        ''' its own column exactly as written.
        ''' </summary>
        Public Const ExternalProductBarCode As String = "ExternalProductBarCode"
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
        ''' <summary>
        ''' Capital ID, as in the select lists. PalletId and PalletIds both use this constant.
        ''' </summary>
        Public Const PalletId As String = "PalletID"
        Public Const CustomerProductDescription As String = "CustomerProductDescription"
        Public Const SupplierModuleCode As String = "SupplierModuleCode"
        Public Const SupplierModuleDescription As String = "SupplierModuleDescription"
        Public Const PlantingCode As String = "PlantingCode"
        Public Const PackerLabelAddressText As String = "PackerLabelAddressText"
        Public Const ProductOfText As String = "ProductOfText"
        Public Const CustomerProductNumber As String = "CustomerProductNumber"
        ''' <summary>
        ''' Capital ID here as well. CustomerGroupId and CustomerGroupIds both use this constant.
        ''' </summary>
        Public Const CustomerGroupId As String = "CustomerGroupID"
        Public Const Hpin As String = "Hpin"
        Public Const HandlingUnitTypeDescription As String = "HandlingUnitTypeDescription"
        Public Const SupplierModuleAddress As String = "SupplierModuleAddress"
        Public Const OrderNumber As String = "OrderNumber"
        ''' <summary>
        ''' PONumber has both letters in capitals, although the enum member and the property use
        ''' PoNumber.
        ''' </summary>
        Public Const PoNumber As String = "PONumber"
        Public Const MarketerCode As String = "MarketerCode"
        Public Const MarketerDescription As String = "MarketerDescription"
        Public Const MarketerAddress As String = "MarketerAddress"
        Public Const ExtraText As String = "ExtraText"
        Public Const LargeText As String = "LargeText"
        Public Const Grower As String = "Grower"
        ''' <summary>
        ''' When UsePackAlias is on, ListAsDataTable writes a column with this same name back into
        ''' the returned DataTable.
        ''' </summary>
        Public Const PackAlias As String = "PackAlias"
        Public Const GrowerDetail As String = "GrowerDetail"
        ''' <summary>
        ''' ListAsDataTable returns its composed text under this same name through an alias. In the
        ''' output, this constant therefore names a different value than it does in the view.
        ''' </summary>
        Public Const PropertyNumber As String = "PropertyNumber"
        Public Const ExportLabelCode As String = "ExportLabelCode"
        ''' <summary>
        ''' Shared by the NzGapNumber filter and by the column that ListAsDataTable rewrites row by
        ''' row.
        ''' </summary>
        Public Const NzGapNumber As String = "NzGapNumber"
        Public Const NzGapExpiryDate As String = "NzGapExpiryDate"
        Public Const JulianPackDate As String = "JulianPackDate"
        Public Const SupplierCode As String = "SupplierCode"
        Public Const SupplierDescription As String = "SupplierDescription"
        Public Const MmCount As String = "MMCount"
        ''' <summary>
        ''' Contains spaces, so it must be bracketed wherever it is written into SQL. As a DataTable
        ''' column name it works as it is.
        ''' </summary>
        Public Const ProductGS1NoBarcode As String = "Product GS1 No Barcode"
        Public Const ProductGS1NoBarcodeReadable As String = "Product GS1 No Barcode Readable"
        Public Const DespatchDate As String = "DespatchDate"
        Public Const EstimatedArrivalDate As String = "EstimatedArrivalDate"
        Public Const PackRunHarvestDate As String = "PackRunHarvestDate"
        Public Const PackHarvestDate As String = "PackHarvestDate"
        Public Const PalletNumber As String = "PalletNumber"
        Public Const TempPalletNumber As String = "TempPalletNumber"
        Public Const PickerCode As String = "PickerCode"
        Public Const PickerFirstName As String = "PickerFirstName"
        Public Const PickerLastName As String = "PickerLastName"
        Public Const PickerPayrollCode As String = "PickerPayrollCode"
        Public Const PackrunQcLot As String = "PackrunQCLot"
        ''' <summary>
        ''' The returned DataTable column takes the select-list spelling CountryofOriginCode.
        ''' DataColumnCollection lookups fall back to a case-insensitive match when there is no
        ''' exact one, so using this constant as a column name still finds it.
        ''' </summary>
        Public Const CountryOfOriginCode As String = "CountryOfOriginCode"
        Public Const CountryOfOriginDescription As String = "CountryOfOriginDescription"

        ''' <summary>
        ''' Selects every listed column unconditionally, including PackAlias and the NzGap
        ''' columns that ListAsDataTable adds only when their flags are on. None of the derived
        ''' columns that ListAsDataTable builds appear here.
        ''' </summary>
        Public Const OpenRecordSelect As String =
            "SELECT  " &
            "PackNumber, " &
            "PackedOnDate, " &
            "BestBeforeDate, " &
            "DisplayUntilDate, " &
            "FruitPerPack, " &
            "CustomerBarcode, " &
            "VendorNumber, " &
            "FacilityCode, " &
            "ProductCode, " &
            "ProductDescription, " &
            "BatchCode, " &
            "ProduceCode, " &
            "ProductSizeCode, " &
            "ProductSizeDescription, " &
            "GradeCode, " &
            "GradeDescription, " &
            "ProduceDescription, " &
            "FacilityDescription, " &
            "PackID, " &
            "VarietyCode, " &
            "VarietyDescription, " &
            "IpNumber, " &
            "HarvestDate, " &
            "Weight, " &
            "LabelProductText, " &
            "BrandCode, " &
            "BrandDescription, " &
            "ExternalProductBarCode, " &
            "ExternalProductCode, " &
            "PackrunCode, " &
            "GraderCode, " &
            "GraderDescription, " &
            "HandlingUnitCode, " &
            "HandlingUnitDescription, " &
            "PackTypeDescription, " &
            "PackTypeCode, " &
            "GrowingRegionCode, " &
            "GrowingRegionDescription, " &
            "LabelAddressText, " &
            "PalletID, " &
            "CustomerProductDescription, " &
            "SupplierModuleCode, " &
            "SupplierModuleDescription, " &
            "PlantingCode, " &
            "PackerLabelAddressText, " &
            "ProductOfText, " &
            "CustomerProductNumber, " &
            "CustomerGroupID, " &
            "Hpin, " &
            "HandlingUnitTypeDescription, " &
            "SupplierModuleAddress, " &
            "OrderNumber, " &
            "PONumber, " &
            "MarketerCode, " &
            "MarketerDescription, " &
            "MarketerAddress, " &
            "ExtraText, " &
            "LargeText, " &
            "Grower, " &
            "PackAlias, " &
            "GrowerDetail, " &
            "PropertyNumber, " &
            "ExportLabelCode, " &
            "NzGapNumber, " &
            "NzGapExpiryDate, " &
            "JulianPackDate, " &
            "SupplierCode, " &
            "SupplierDescription, " &
            "MMCount, " &
            "[Product GS1 No Barcode], " &
            "[Product GS1 No Barcode Readable], " &
            "DespatchDate, " &
            "EstimatedArrivalDate, " &
            "PackRunHarvestDate, " &
            "PackHarvestDate, " &
            "PalletNumber, " &
            "TempPalletNumber, " &
            "PickerCode, " &
            "PickerFirstName, " &
            "PickerLastName, " &
            "PickerPayrollCode, " &
            "PackrunQCLot, " &
            "CountryOfOriginCode, " &
            "CountryOfOriginDescription " &
            "FROM dbo.vw_CustomLabelInwardsProductData"

        ''' <summary>
        ''' Returns the names in declaration order, and ListAsDataTableColumnIndex numbers the
        ''' same order from 0. Insert a new field at the same position in both places.
        ''' </summary>
        Public Shared Function ToArray() As String()

            ' A new array is built on each call, so a caller can change the result without
            ' affecting later calls. The one qualified entry,
            ' vw_CustomLabelInwardsProductData.FieldNames.PackrunQcLot, is the same constant as
            ' the unqualified names around it.
            Return New String() {
                PackNumber,
                PackedOnDate,
                BestBeforeDate,
                DisplayUntilDate,
                FruitPerPack,
                CustomerBarcode,
                VendorNumber,
                FacilityCode,
                ProductCode,
                ProductDescription,
                BatchCode,
                ProduceCode,
                ProductSizeCode,
                ProductSizeDescription,
                GradeCode,
                GradeDescription,
                ProduceDescription,
                FacilityDescription,
                PackId,
                VarietyCode,
                VarietyDescription,
                IpNumber,
                HarvestDate,
                Weight,
                LabelProductText,
                BrandCode,
                BrandDescription,
                ExternalProductBarCode,
                ExternalProductCode,
                PackrunCode,
                GraderCode,
                GraderDescription,
                HandlingUnitCode,
                HandlingUnitDescription,
                PackTypeDescription,
                PackTypeCode,
                GrowingRegionCode,
                GrowingRegionDescription,
                LabelAddressText,
                PalletId,
                CustomerProductDescription,
                SupplierModuleCode,
                SupplierModuleDescription,
                PlantingCode,
                PackerLabelAddressText,
                ProductOfText,
                CustomerProductNumber,
                CustomerGroupId,
                Hpin,
                HandlingUnitTypeDescription,
                SupplierModuleAddress,
                OrderNumber,
                PoNumber,
                MarketerCode,
                MarketerDescription,
                MarketerAddress,
                ExtraText,
                LargeText,
                Grower,
                PackAlias,
                GrowerDetail,
                PropertyNumber,
                ExportLabelCode,
                NzGapNumber,
                NzGapExpiryDate,
                JulianPackDate,
                SupplierCode,
                SupplierDescription,
                MmCount,
                ProductGS1NoBarcode,
                ProductGS1NoBarcodeReadable,
                DespatchDate,
                EstimatedArrivalDate,
                PackRunHarvestDate,
                PackHarvestDate,
                PalletNumber,
                TempPalletNumber,
                PickerCode,
                PickerFirstName,
                PickerLastName,
                PickerPayrollCode,
                vw_CustomLabelInwardsProductData.FieldNames.PackrunQcLot,
                CountryOfOriginCode,
                CountryOfOriginDescription
                }

        End Function

    End Class

    ''' <summary>
    ''' Values start at 0 for PackNumber and run in FieldNames.ToArray order up to 84 for
    ''' CountryOfOriginDescription.
    ''' </summary>
    Public Enum ListAsDataTableColumnIndex As Integer
        ''' <summary>
        ''' No member has an explicit value, so PackNumber is 0 and each following member is one
        ''' more than the one before it.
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
        ''' <summary>
        ''' PackId is 18. Enum member names follow the property spelling, so PackId.ToString() gives
        ''' "PackId", not the column name "PackID".
        ''' </summary>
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
        PackrunCode
        GraderCode
        GraderDescription
        HandlingUnitCode
        HandlingUnitDescription
        PackTypeDescription
        PackTypeCode
        GrowingRegionCode
        GrowingRegionDescription
        LabelAddressText
        ''' <summary>
        ''' PalletId is 39, and CustomerGroupId further down is 47.
        ''' </summary>
        PalletId
        CustomerProductDescription
        SupplierModuleCode
        SupplierModuleDescription
        PlantingCode
        PackerLabelAddressText
        ProductOfText
        CustomerProductNumber
        CustomerGroupId
        Hpin
        HandlingUnitTypeDescription
        SupplierModuleAddress
        OrderNumber
        PoNumber
        MarketerCode
        MarketerDescription
        MarketerAddress
        ExtraText
        LargeText
        Grower
        ''' <summary>
        ''' PackAlias is 59, between Grower at 58 and GrowerDetail at 60, which matches its position
        ''' in FieldNames.ToArray.
        ''' </summary>
        PackAlias
        GrowerDetail
        PropertyNumber
        ExportLabelCode
        ''' <summary>
        ''' NzGapNumber is 63 and NzGapExpiryDate is 64, so the NzGap pair sits right after
        ''' ExportLabelCode at 62.
        ''' </summary>
        NzGapNumber
        NzGapExpiryDate
        JulianPackDate
        SupplierCode
        SupplierDescription
        MmCount
        ''' <summary>
        ''' ProductGS1NoBarcode is 69. Its member name has no spaces, so using the enum name as a
        ''' column name would not find "Product GS1 No Barcode". FieldNames.ProductGS1NoBarcode
        ''' holds the real spelling.
        ''' </summary>
        ProductGS1NoBarcode
        ProductGS1NoBarcodeReadable
        DespatchDate
        EstimatedArrivalDate
        PackRunHarvestDate
        PackHarvestDate
        PalletNumber
        TempPalletNumber
        PickerCode
        PickerFirstName
        PickerLastName
        PickerPayrollCode
        PackrunQcLot
        CountryOfOriginCode
        CountryOfOriginDescription
    End Enum

End Class
