' Imports supplier master data from a file whose lines each hold one entity followed by fixed
' blocks for its supplier, three addresses, five communication entries and one bank account. For
' each line, the load methods slice the fields into five DataTables whose columns come from lazily
' built ItemField lists, and each child table gets an extra EntityCode column that links its rows
' to the entity. Pre-validation walks the entity rows and their linked child rows, and
' RecordExists caches each looked-up code with its ID, or its error, so a repeated code is checked
' once. Creation then saves one Entity per distinct entity code inside the caller's transaction,
' registers its ID, and only then saves its suppliers (with brands and varieties), addresses,
' communications and bank accounts. Failures are reported per file line through update events and
' folded into one pass/fail result instead of stopping at the first error.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DorleZa.BusinessObjects
Imports DorleZa.BusinessObjects.BankAccountFormat

''' <summary>
''' Fills in the GenericFileImporter hooks for a supplier import: table setup, per-line loading,
''' lookup validation and saving. Besides its own fields it reads and writes the _validationErrors
''' and _validCodeToIdMap caches, which link the validation pass to the save pass.
''' </summary>
Public Class SupplierFileImporter
    Inherits GenericFileImporter


    ''' <summary>
    ''' Read once in the constructor, so every bank account row in a run is parsed with the same
    ''' format, even if the setting changes while the import is running.
    ''' </summary>
    Private _bankAccountFormat As BankAccountFormatIndex

    ''' <summary>
    ''' The base constructor runs first, so _sysArgs is set before the registry lookup below and
    ''' before any field list creates business objects from it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
        ' The stored setting id is cast straight to the enum; a value that matches neither NZ nor
        ' AUS makes CreateEntityBankAccounts skip all account number parsing.
        _bankAccountFormat = CType(Registry.AppReg(sysArgs).BankAccountFormatId, BankAccountFormatIndex)
    End Sub


#Region "Properties"

    ''' <summary>
    ''' Each constant is used both as an ItemField Name and as the DataTable column name that NzStr
    ''' and the row indexers read, so renaming one changes the column it looks up.
    ''' </summary>
    Private Class EntityStrings
        Public Const EntityCode = "EntityCode"
        Public Const EntityDescription = "EntityDescription"
        Public Const Type = "Type"
        Public Const Title = "Title"
        Public Const FirstName = "FirstName"
        Public Const Surname = "Surname"
        Public Const DOB = "DOB"
        Public Const IRDNo = "IRDNo"
        Public Const GSTNo = "GSTNo"
        Public Const Salutation = "Salutation"
        Public Const ExchequerCode = "ExchequerCode"
        Public Const Email = "Email"
    End Class

    ''' <summary>
    ''' Latitue is the exact column name used for both the field and the row read, so any spelling
    ''' change must be made in both places together. SupplierClass maps to a column named "Class",
    ''' which is validated against AccountingBranch.
    ''' </summary>
    Private Class SupplierStrings
        Public Const SupplierCode = "SupplierCode"
        Public Const SupplierName = "SupplierName"
        Public Const LabelAddressText = "LabelAddressText"
        Public Const Hpin = "Hpin"
        Public Const ExportSiteName = "ExportSiteName"
        Public Const GrowingRegion = "GrowingRegion"
        Public Const PropertyNumber = "PropertyNumber"
        Public Const DOCProdSite = "DOCProdSite"
        Public Const PaymentTerms = "PaymentTerms"
        Public Const External = "External"
        Public Const GrowerPayments = "GrowerPayments"
        Public Const PackingCharges = "PackingCharges"
        Public Const ALRATRAReg = "ALRATRAReg"
        Public Const NZGAP = "NZGAP"
        Public Const NZGAPExpiry = "NZGAPExpiry"
        Public Const ALRATRACode = "ALRATRACode"
        Public Const Marketer = "Marketer"
        Public Const Latitue = "Latitue"
        Public Const Longitude = "Longitude"
        Public Const ReceiptbyVariety = "ReceiptbyVariety"
        Public Const Brand = "Brand"
        Public Const Variety = "Variety"
        Public Const SupplierClass = "Class"
    End Class

    ''' <summary>
    ''' Address columns, repeated three times per line; the column names are shared by all three
    ''' blocks, so every block lands in the same table.
    ''' </summary>
    Private Class EntityAddressStrings
        Public Const AddressType = "AddressType"
        Public Const CareOf = "CareOf"
        Public Const StreetNumber = "StreetNumber"
        Public Const StreetName = "StreetName"
        Public Const POBox = "POBox"
        Public Const Suburb = "Suburb"
        Public Const City = "City"
        Public Const Country = "Country"
        Public Const PostCode = "PostCode"
        Public Const FreightCode = "FreightCode"
        Public Const Comment = "Comment"
    End Class

    ''' <summary>
    ''' Communication columns, repeated five times per line into one table.
    ''' </summary>
    Private Class EntityCommunicationStrings
        Public Const CommType = "CommType"
        Public Const CommDetail = "CommDetail"
        Public Const CommComment = "CommComment"
    End Class

    ''' <summary>
    ''' These names contain spaces (for example "Account Number"), and the DataTable columns are
    ''' named the same way, so row lookups must use them exactly.
    ''' </summary>
    Private Class EntityBankAccountStrings
        Public Const AccountNumber = "Account Number"
        Public Const AccountName = "Account Name"
        Public Const Code = "Code"
        Public Const Reference = "Reference"
        Public Const Particulars = "Particulars"
    End Class


    ''' <summary>
    ''' Width of the entity block, columns 0 to 11. The supplier block starts right after it at
    ''' index 12, which is the start LoadSupplierDataFromLineData uses.
    ''' </summary>
    Public Const EntityColumnCount = 12

    ''' <summary>
    ''' Supplier block width: 12 + 23 = 35, which is the hard-coded start of the address blocks.
    ''' </summary>
    Public Const SupplierColumnCount = 23
    Public Const SupplierRepeatedCount = 1

    ''' <summary>
    ''' Three address blocks of 11 columns take 33 fields: 35 + 33 = 68, the start of the
    ''' communication blocks.
    ''' </summary>
    Public Const EntityAddressColumnCount = 11
    Public Const EntityAddressRepeatedCount = 3

    ''' <summary>
    ''' Five communication blocks of 3 columns take 15 fields: 68 + 15 = 83, the start of the bank
    ''' account block.
    ''' </summary>
    Public Const EntityCommunicationColumnCount = 3
    Public Const EntityCommunicationRepeatedCount = 5

    ''' <summary>
    ''' One bank account block of 5 columns occupies fields 83 to 87, so a fully populated line has
    ''' 88 fields.
    ''' </summary>
    Public Const EntityBankAccountColumnCount = 5
    Public Const EntityBankAccountRepeatedCount = 1

#End Region

#Region "MemberVariables"

    ''' <summary>
    ''' One table per business object type, created in StartUpImporter and released in
    ''' CleanupImporter; rows accumulate here across all lines of the file.
    ''' </summary>
    Private _entityData As DataTable
    Private _supplierData As DataTable
    Private _entityAddressData As DataTable
    Private _entityCommunicationData As DataTable
    Private _entityBankAccountData As DataTable

    ''' <summary>
    ''' These start empty, which is what the property getters test to decide whether the list still
    ''' needs to be built.
    ''' </summary>
    Private _entityFields As New List(Of ItemField)
    Private _SupplierFields As New List(Of ItemField)
    Private _entityAddressFields As New List(Of ItemField)
    Private _entityCommunicationFields As New List(Of ItemField)
    Private _entityBankAccountFields As New List(Of ItemField)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Built on first access and then returned from the cache. The ColumnIndex values are offsets
    ''' within the entity block, which starts at 0.
    ''' </summary>
    Private ReadOnly Property EntityFields() As List(Of ItemField)
        Get
            If _entityFields.Count > 0 Then
                Return _entityFields
            Else
                _entityFields = New List(Of ItemField)

                With _entityFields
                    .Add(New ItemField With {.ColumnIndex = 0, .DataType = GetType(String), .FieldLength = 10, .Name = EntityStrings.EntityCode})                                                                                             'Column A
                    .Add(New ItemField With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 100, .Name = EntityStrings.EntityDescription})                                                                                   'Column B
                    ' A field with a BusinessObject is checked as a lookup code, and IsRequired is
                    ' passed to the validator as the requiredField flag. ParentName "" holds no
                    ' column name, so RecordExists ends up with an empty parent code for this
                    ' field.
                    .Add(New ItemField With {.ColumnIndex = 2, .DataType = GetType(String), .Name = EntityStrings.Type, .BusinessObject = New EntityType(_sysArgs), .ParentName = "", .IsRequired = True})                                 'Column C
                    .Add(New ItemField With {.ColumnIndex = 3, .DataType = GetType(String), .FieldLength = 10, .Name = EntityStrings.Title})                                                                                              'Column D
                    .Add(New ItemField With {.ColumnIndex = 4, .DataType = GetType(String), .FieldLength = 100, .Name = EntityStrings.FirstName})                                                                                         'Column E
                    .Add(New ItemField With {.ColumnIndex = 5, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.Surname})                                                                                              'Column F
                    ' Typed as Date, so the cell is held as a date value; CreateBusinessObjects
                    ' converts it with CDate only when it is not blank.
                    .Add(New ItemField With {.ColumnIndex = 6, .DataType = GetType(Date), .Name = EntityStrings.DOB})                                                                                                                       'Column G
                    .Add(New ItemField With {.ColumnIndex = 7, .DataType = GetType(String), .FieldLength = 15, .Name = EntityStrings.IRDNo})                                                                                                'Column H
                    .Add(New ItemField With {.ColumnIndex = 8, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.GSTNo})                                                                                                'Column I
                    .Add(New ItemField With {.ColumnIndex = 9, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.Salutation})                                                                                           'Column J
                    .Add(New ItemField With {.ColumnIndex = 10, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.ExchequerCode})                                                                                      'Column K
                    ' EntityAddressColumnCount is 11, so this is index 11 (column L), the last
                    ' column of the 12-column entity block.
                    .Add(New ItemField With {.ColumnIndex = EntityAddressColumnCount, .DataType = GetType(String), .FieldLength = 255, .Name = EntityStrings.Email})                                                                        'Column L

                End With
                Return _entityFields
            End If
        End Get
    End Property

    ''' <summary>
    ''' Offsets within the supplier block, which starts at line index 12, so offset 0 here is line
    ''' field 12.
    ''' </summary>
    Private ReadOnly Property SupplierFields() As List(Of ItemField)
        Get
            If _SupplierFields.Count > 0 Then
                Return _SupplierFields
            Else
                _SupplierFields = New List(Of ItemField)

                With _SupplierFields
                    .Add(New ItemField With {.ColumnIndex = 0, .DataType = GetType(String), .FieldLength = 10, .Name = SupplierStrings.SupplierCode})                                                                                                          'Column A
                    ' The only required supplier field; GrowingRegion, PaymentTerms, Marketer,
                    ' Brand, Variety and Class are lookups but do not set IsRequired.
                    .Add(New ItemField With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 50, .Name = SupplierStrings.SupplierName, .IsRequired = True})                                                                                   'Column B
                    .Add(New ItemField With {.ColumnIndex = 2, .DataType = GetType(String), .FieldLength = 100, .Name = SupplierStrings.LabelAddressText, .IsRequired = False})                                                                                             'Column C
                    .Add(New ItemField With {.ColumnIndex = 3, .DataType = GetType(String), .FieldLength = 50, .Name = SupplierStrings.Hpin, .IsRequired = False})                                                                                                 'Column D
                    .Add(New ItemField With {.ColumnIndex = 4, .DataType = GetType(String), .FieldLength = 50, .Name = SupplierStrings.ExportSiteName})                                                                                                             'Column E
                    ' Lookup column: its code is validated against GrowingRegion, and the ID
                    ' registered during validation becomes GrowingRegionId when the supplier is
                    ' saved.
                    .Add(New ItemField With {.ColumnIndex = 5, .DataType = GetType(String), .BusinessObject = New GrowingRegion(_sysArgs), .Name = SupplierStrings.GrowingRegion})                                                                                          'Column F
                    .Add(New ItemField With {.ColumnIndex = 6, .DataType = GetType(String), .FieldLength = 10, .Name = SupplierStrings.PropertyNumber})                                                                                                            'Column G
                    .Add(New ItemField With {.ColumnIndex = 7, .DataType = GetType(String), .FieldLength = 20, .Name = SupplierStrings.DOCProdSite})                                                                                                               'Column H
                    .Add(New ItemField With {.ColumnIndex = 8, .DataType = GetType(String), .BusinessObject = New PaymentTerms(_sysArgs), .Name = SupplierStrings.PaymentTerms})                                                                                         'Column I
                    ' Boolean columns are read later with CBool on the raw cell, so a DBNull in
                    ' one of these cells would throw an exception during saving.
                    .Add(New ItemField With {.ColumnIndex = 9, .DataType = GetType(Boolean), .Name = SupplierStrings.External})                                                                                                                                              'Column J
                    .Add(New ItemField With {.ColumnIndex = 10, .DataType = GetType(Boolean), .Name = SupplierStrings.GrowerPayments})                                                                                                                                        'Column K
                    ' EntityAddressColumnCount (11) and EntityColumnCount (12) are used here as
                    ' the offsets of columns L and M.
                    .Add(New ItemField With {.ColumnIndex = EntityAddressColumnCount, .DataType = GetType(Boolean), .Name = SupplierStrings.PackingCharges})                                                                                                                                        'Column L
                    .Add(New ItemField With {.ColumnIndex = EntityColumnCount, .DataType = GetType(Boolean), .Name = SupplierStrings.ALRATRAReg})                                                                                                                                 'Column M
                    .Add(New ItemField With {.ColumnIndex = 13, .DataType = GetType(String), .FieldLength = 50, .Name = SupplierStrings.NZGAP})                                                                                                                               'Column N
                    .Add(New ItemField With {.ColumnIndex = 14, .DataType = GetType(Date), .Name = SupplierStrings.NZGAPExpiry})                                                                                                                                              'Column O
                    .Add(New ItemField With {.ColumnIndex = 15, .DataType = GetType(String), .FieldLength = 50, .Name = SupplierStrings.ALRATRACode})                                                                                                                            'Column P
                    .Add(New ItemField With {.ColumnIndex = 16, .DataType = GetType(String), .BusinessObject = New Marketer(_sysArgs), .Name = SupplierStrings.Marketer})                                                                                                      'Column Q
                    .Add(New ItemField With {.ColumnIndex = 17, .DataType = GetType(String), .FieldLength = 20, .Name = SupplierStrings.Latitue})                                                                                                                               'Column R
                    .Add(New ItemField With {.ColumnIndex = 18, .DataType = GetType(String), .FieldLength = 20, .Name = SupplierStrings.Longitude})                                                                                                                             'Column S
                    .Add(New ItemField With {.ColumnIndex = 19, .DataType = GetType(Boolean), .Name = SupplierStrings.ReceiptbyVariety})                                                                                                                                        'Column T
                    ' Brand and Variety cells may hold several codes separated by ";", each
                    ' validated and saved separately; for example "B1; B2" produces two supplier
                    ' brand records.
                    .Add(New ItemField With {.ColumnIndex = 20, .DataType = GetType(String), .BusinessObject = New SupplierSpecificBrand(_sysArgs), .Name = SupplierStrings.Brand})                                                                                              'Column U
                    .Add(New ItemField With {.ColumnIndex = 21, .DataType = GetType(String), .BusinessObject = New SupplierSpecificVariety(_sysArgs), .Name = SupplierStrings.Variety})                                                                                         'Column V
                    ' The column named "Class" is validated against AccountingBranch and becomes
                    ' the supplier's AccountingBranchId.
                    .Add(New ItemField With {.ColumnIndex = 22, .DataType = GetType(String), .BusinessObject = New AccountingBranch(_sysArgs), .Name = SupplierStrings.SupplierClass})                                                                                        'Column W
                    ' Index 23 is one past the 23-column block, so this field is not read from the
                    ' block. It adds the EntityCode column that the save pass filters on to link
                    ' supplier rows to their entity.
                    .Add(New ItemField With {.ColumnIndex = SupplierColumnCount, .Name = EntityStrings.EntityCode, .DataType = GetType(String)})
                End With
                Return _SupplierFields
            End If
        End Get
    End Property

    ''' <summary>
    ''' Offsets within each of the three address blocks; the same list describes every block.
    ''' </summary>
    Private ReadOnly Property EntityAddressFields() As List(Of ItemField)
        Get
            If _entityAddressFields.Count > 0 Then
                Return _entityAddressFields
            Else
                _entityAddressFields = New List(Of ItemField)

                With _entityAddressFields
                    ' Address type is a required lookup, so an address block with a missing or
                    ' unknown type fails validation for that line.
                    .Add(New ItemField With {.ColumnIndex = 0, .DataType = GetType(String), .Name = EntityAddressStrings.AddressType, .BusinessObject = New EntityAddressType(_sysArgs), .ParentName = "", .IsRequired = True})       'Column 0
                    .Add(New ItemField With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.CareOf})                                                                            'Column U
                    .Add(New ItemField With {.ColumnIndex = 2, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.StreetNumber})                                                                      'Column V
                    .Add(New ItemField With {.ColumnIndex = 3, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.StreetName})                                                                        'Column W
                    .Add(New ItemField With {.ColumnIndex = 4, .DataType = GetType(String), .FieldLength = 50, .Name = EntityAddressStrings.POBox})                                                                              'Column X
                    .Add(New ItemField With {.ColumnIndex = 5, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.Suburb})                                                                           'Column Y
                    .Add(New ItemField With {.ColumnIndex = 6, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.City})                                                                             'Column Z
                    .Add(New ItemField With {.ColumnIndex = 7, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.Country})                                                                          'Column AA
                    ' PostCode is limited to 6 characters, the shortest limit among the address
                    ' fields.
                    .Add(New ItemField With {.ColumnIndex = 8, .DataType = GetType(String), .FieldLength = 6, .Name = EntityAddressStrings.PostCode})                                                                          'Column AB
                    .Add(New ItemField With {.ColumnIndex = 9, .DataType = GetType(String), .FieldLength = 10, .Name = EntityAddressStrings.FreightCode})                                                                       'Column AC
                    .Add(New ItemField With {.ColumnIndex = 10, .DataType = GetType(String), .FieldLength = 200, .Name = EntityAddressStrings.Comment})                                                                         'Column AD
                    ' Index 11 is past the 11 address columns and holds the link column, so
                    ' address rows can be found by entity code.
                    .Add(New ItemField With {.ColumnIndex = EntityAddressColumnCount, .Name = EntityStrings.EntityCode, .DataType = GetType(String)})
                End With
                Return _entityAddressFields
            End If
        End Get
    End Property

    ''' <summary>
    ''' Offsets within each of the five communication blocks.
    ''' </summary>
    Private ReadOnly Property EntityCommunicationFields() As List(Of ItemField)
        Get
            If _entityCommunicationFields.Count > 0 Then
                Return _entityCommunicationFields
            Else
                _entityCommunicationFields = New List(Of ItemField)

                With _entityCommunicationFields
                    ' The communication type is a required lookup, and its registered ID becomes
                    ' EntityCommunicationTypeId on save.
                    .Add(New ItemField With {.ColumnIndex = 0, .DataType = GetType(String), .Name = EntityCommunicationStrings.CommType, .BusinessObject = New EntityCommunicationType(_sysArgs), .ParentName = "", .IsRequired = True})
                    .Add(New ItemField With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 100, .Name = EntityCommunicationStrings.CommDetail})
                    .Add(New ItemField With {.ColumnIndex = 2, .DataType = GetType(String), .FieldLength = 200, .Name = EntityCommunicationStrings.CommComment})
                    ' The link column, one past the three communication columns.
                    .Add(New ItemField With {.ColumnIndex = 3, .Name = EntityStrings.EntityCode, .DataType = GetType(String)})
                End With
                Return _entityCommunicationFields
            End If

        End Get
    End Property

    ''' <summary>
    ''' Bank account block layout. Code, Reference and Particulars use EntityColumnCount as their
    ''' length, so each is limited to 12 characters.
    ''' </summary>
    Private ReadOnly Property EntityBankAccountFields() As List(Of ItemField)
        Get
            If _entityBankAccountFields.Count > 0 Then
                Return _entityBankAccountFields
            Else
                _entityBankAccountFields = New List(Of ItemField)

                With _entityBankAccountFields
                    ' The account number is required but has no length limit here; its format is
                    ' checked only at save time, by CreateEntityBankAccounts, according to
                    ' _bankAccountFormat.
                    .Add(New ItemField With {.ColumnIndex = 0, .DataType = GetType(String), .Name = EntityBankAccountStrings.AccountNumber, .IsRequired = True})
                    .Add(New ItemField With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 50, .Name = EntityBankAccountStrings.AccountName, .IsRequired = False})
                    .Add(New ItemField With {.ColumnIndex = 2, .DataType = GetType(String), .FieldLength = EntityColumnCount, .Name = EntityBankAccountStrings.Code, .IsRequired = False})
                    .Add(New ItemField With {.ColumnIndex = 3, .DataType = GetType(String), .FieldLength = EntityColumnCount, .Name = EntityBankAccountStrings.Reference, .IsRequired = False})
                    .Add(New ItemField With {.ColumnIndex = 4, .DataType = GetType(String), .FieldLength = EntityColumnCount, .Name = EntityBankAccountStrings.Particulars, .IsRequired = False})
                    ' The link column, one past the five bank account columns.
                    .Add(New ItemField With {.ColumnIndex = 5, .Name = EntityStrings.EntityCode, .DataType = GetType(String)})
                End With
                Return _entityBankAccountFields
            End If
        End Get
    End Property

#End Region

#Region "MustOverrides"

    ''' <summary>
    ''' Gives the importer fresh, schema-less tables; CreateEmptyDatatables then adds the columns
    ''' described by the field lists.
    ''' </summary>
    Protected Overrides Sub StartUpImporter()
        _entityData = New DataTable
        _supplierData = New DataTable
        _entityAddressData = New DataTable
        _entityCommunicationData = New DataTable
        _entityBankAccountData = New DataTable
    End Sub

    ''' <summary>
    ''' Drops the references to all five tables so the rows loaded from the file can be released
    ''' once the run is over.
    ''' </summary>
    Protected Overrides Sub CleanupImporter()
        _entityData = Nothing
        _supplierData = Nothing
        _entityAddressData = Nothing
        _entityCommunicationData = Nothing
        _entityBankAccountData = Nothing
    End Sub

    ''' <summary>
    ''' Each table's columns come from its field list, so a field added to a list appears as a
    ''' column and can then be read by name in the create methods.
    ''' </summary>
    Protected Overrides Sub CreateEmptyDatatables()
        CreateEmptyDatatableFromListOfItemField(_entityData, EntityFields)
        CreateEmptyDatatableFromListOfItemField(_supplierData, SupplierFields)
        CreateEmptyDatatableFromListOfItemField(_entityAddressData, EntityAddressFields)
        CreateEmptyDatatableFromListOfItemField(_entityCommunicationData, EntityCommunicationFields)
        CreateEmptyDatatableFromListOfItemField(_entityBankAccountData, EntityBankAccountFields)
    End Sub

    ''' <summary>
    ''' Called once per file line; each loader reads its own fixed range of the same field array and
    ''' ignores the rest.
    ''' </summary>
    Protected Overrides Sub LoadDatatablesForBusinessObjectsFromLineData(lineData() As String)
        LoadEntityDataFromLineData(lineData)
        LoadSupplierDataFromLineData(lineData)
        LoadEntityAddressDataFromLineData(lineData)
        LoadEntityCommunicationDataFromLineData(lineData)
        LoadEntityBankAccountDataFromLineData(lineData)
    End Sub

    ''' <summary>
    ''' The entity block starts at 0 and appears once per line. Nothing is passed as the link
    ''' column, because the entity row is itself the parent of the other tables.
    ''' </summary>
    Private Sub LoadEntityDataFromLineData(lineData As String())
        Dim columnStartIndex As Integer = 0
        Dim repeatCount As Integer = 1
        LoadDataForRepeatingColumnSections(lineData, _entityData, EntityFields, columnStartIndex, EntityColumnCount, repeatCount, Nothing, 0) 'No index to link back

    End Sub

    ''' <summary>
    ''' The supplier block starts right after the 12 entity columns. The link arguments name
    ''' EntityCode and index 0, which is where EntityFields puts the entity code.
    ''' </summary>
    Private Sub LoadSupplierDataFromLineData(lineData As String())
        Dim columnStartIndex As Integer = EntityColumnCount
        LoadDataForRepeatingColumnSections(lineData, _supplierData, SupplierFields, columnStartIndex, SupplierColumnCount, SupplierRepeatedCount, EntityStrings.EntityCode, 0)              'Supplier data link back to entity code
    End Sub

    Private Sub LoadEntityAddressDataFromLineData(lineData As String())
        ' 35 = 12 entity columns + 23 supplier columns. This value must change if either block's
        ' width changes.
        Dim columnStartIndex As Integer = 35
        LoadDataForRepeatingColumnSections(lineData, _entityAddressData, EntityAddressFields, columnStartIndex, EntityAddressColumnCount, EntityAddressRepeatedCount, EntityStrings.EntityCode, 0)
    End Sub

    Private Sub LoadEntityCommunicationDataFromLineData(lineData As String())
        ' 68 = 35 + 3 × 11 address columns.
        Dim columnStartIndex As Integer = 68
        LoadDataForRepeatingColumnSections(lineData, _entityCommunicationData, EntityCommunicationFields, columnStartIndex, EntityCommunicationColumnCount, EntityCommunicationRepeatedCount, EntityStrings.EntityCode, 0)
    End Sub

    Private Sub LoadEntityBankAccountDataFromLineData(lineData As String())
        ' 83 = 68 + 5 × 3 communication columns.
        Dim columnStartIndex As Integer = 83
        LoadDataForRepeatingColumnSections(lineData, _entityBankAccountData, EntityBankAccountFields, columnStartIndex, EntityBankAccountColumnCount, EntityBankAccountRepeatedCount, EntityStrings.EntityCode, 0)
    End Sub

    ''' <summary>
    ''' Lookup check for one cell. It finds the cell through the field list, finds its parent code
    ''' if the field names a parent column, splits multi-code columns, and runs RecordExistsForCode
    ''' on each code. The result is Successful only when every code passes, and it carries all the
    ''' failure messages joined by new lines.
    ''' </summary>
    Protected Overrides Function RecordExists(objectToValidate As Interfaces.IFileImportObjectValidator, methodNameToCallOnObject As String, ByRef row As DataRow, columnName As String, lineNumber As Integer, fields As List(Of ItemField)) As IMethodResult
        Dim methodResultToReturn As IMethodResult      'Automatically updated

        ' A column name that is not in the list gives FirstOrDefault's default of 0, so the first
        ' column of the row would be read.
        Dim columnIndex As Integer = (From f As ItemField In fields Where f.Name = columnName Select fieldColumnIndex = f.ColumnIndex).FirstOrDefault
        Dim columnValue As String = row(columnIndex).ToString
        Dim parentCodes As String = ""
        Dim requiredField As Boolean = (From f As ItemField In fields Where f.Name = columnName Select f.IsRequired).FirstOrDefault

        ' The field's ParentName is used as a column name on the same row. When it is "" or not
        ' set, the indexer throws, the exception is swallowed, and the parent code stays empty.
        Try
            parentCodes = row((From f As ItemField In fields Where f.Name = columnName Select f.ParentName).FirstOrDefault).ToString
        Catch ex As Exception
            'Ignore error - ColumnName used as the parent of a record (Ie. EntityAddress, EntityCommunication, EntityBankAccount
        End Try

        Dim codes As IEnumerable(Of String)
        ' Only Brand and Variety are split. A cell such as "V1;V2" becomes two codes, while an
        ' empty cell still yields one empty code.
        If columnName = SupplierStrings.Brand OrElse columnName = SupplierStrings.Variety Then          'Brand may contain more than one Brand foe each supplier
            codes = columnValue.Split(";".ToCharArray())
        Else
            codes = {columnValue}
        End If

        Dim allCodesExist As Boolean = True
        Dim errorMessages As String = String.Empty

        ' Does not stop at the first bad code, so a line with three invalid brands reports all
        ' three. Codes are trimmed before validation and caching.
        For Each code As String In codes
            methodResultToReturn = RecordExistsForCode(objectToValidate, row, columnName, lineNumber, columnIndex, code.Trim, parentCodes, requiredField)
            If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                allCodesExist = False
                errorMessages &= methodResultToReturn.ErrorMessage & vbNewLine
            End If
        Next

        ' Rebuilt here because methodResultToReturn only holds the result of the last code
        ' checked.
        If allCodesExist Then methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful) Else methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed, errorMessages)

        Return methodResultToReturn
    End Function


    ''' <summary>
    ''' Checks one code for one column and parent, using the two caches so the validator runs at
    ''' most once per distinct (column, code, parent) combination. A cached failure is reported
    ''' again with the current line number, and a cached success is accepted without any further
    ''' lookup.
    ''' </summary>
    Private Function RecordExistsForCode(ByVal objectToValidate As Interfaces.IFileImportObjectValidator, ByRef row As DataRow, columnName As String, lineNumber As Integer, columnIndex As Integer, ByRef code As String, ByVal parentCode As String, ByVal requiredField As Boolean) As IMethodResult
        Dim methodResultToReturn As IMethodResult
        Dim codeToValidate As String = code
        ' Matches on column name, code and parent code together, so the same code under a
        ' different parent is validated separately.
        Dim validationError = (From err As ValidationErrors In _validationErrors Where err.Name = columnName And err.Code = codeToValidate And err.ParentCode = parentCode)
        If Not validationError Is Nothing AndAlso validationError.Count > 0 Then
            methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed)
            ' The stored message is reported again with this line's number, so every line that
            ' uses a known bad code is listed.
            RaiseUpdateDetailsEvent($"Line {lineNumber}: {validationError(0).ErrorMessage}")
        Else
            ' A match means an earlier line already validated this code and registered its ID, so
            ' the validator is not called again.
            Dim validCodeMapping = From v As ValidCodeToIdMap In _validCodeToIdMap Where v.Name = columnName And v.Code = codeToValidate And v.ParentCode = parentCode
            'Check to see whether we have already validated and accepted the code
            If validCodeMapping Is Nothing OrElse validCodeMapping.Count = 0 Then
                ' The validator decides whether the code is acceptable, using the parent code and
                ' whether the field is required.
                methodResultToReturn = objectToValidate.ValidateRecordForImport(codeToValidate, parentCode, requiredField)
                If methodResultToReturn.Result = IMethodResult.MethodResultStatus.Successful OrElse methodResultToReturn.Result = IMethodResult.MethodResultStatus.NoChangeRequired Then
                    ' NoChangeRequired counts as success. The code is written back to the caller's
                    ' variable and to the row cell.
                    If methodResultToReturn.Result = IMethodResult.MethodResultStatus.NoChangeRequired Then
                        'No need for correction but correct code anyway
                        code = codeToValidate
                        ' Brand and Variety cells hold a list of codes, and overwriting the cell
                        ' with a single code would lose the others, so the cell is left as it is.
                        If columnName <> SupplierStrings.Brand AndAlso columnName <> SupplierStrings.Variety Then row(columnIndex) = codeToValidate
                    End If
                    ' Stores the ID the validator holds after a successful check; the create
                    ' methods later read it back through GetIdFromMappingObject to fill foreign
                    ' key IDs.
                    AddValidCodeToMappingObject(columnName, codeToValidate, parentCode, CInt(objectToValidate.ID))
                    methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Else
                    ' The failure is recorded both through AddInvalidCodeError and in
                    ' _validationErrors; the latter is the list the start of this method checks
                    ' for repeats.
                    AddInvalidCodeError(columnName, codeToValidate, parentCode, methodResultToReturn.ErrorMessage)
                    _validationErrors.Add(New ValidationErrors With {.Name = columnName,
                                                                     .Code = codeToValidate,
                                                         .ParentCode = parentCode,
                                                         .ErrorMessage = methodResultToReturn.ErrorMessage})

                    RaiseUpdateDetailsEvent($"Line {lineNumber}: {methodResultToReturn.ErrorMessage}")
                End If
            Else
                ' Already-accepted code: success without calling the validator or touching the
                ' row.
                methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
            End If
        End If

        Return methodResultToReturn
    End Function

    ''' <summary>
    ''' Checks every entity row and its linked child rows, marking failure but continuing so that
    ''' every problem line is reported in one run. If the import is cancelled, it returns Successful
    ''' at once without checking the remaining rows.
    ''' </summary>
    Protected Overrides Function PreValidateFileData() As IMethodResult
        Dim methodResultToReturn As IMethodResult                'Automatically updated
        RaiseShowMessageEvent("Validating file data...")

        ' The lookup, length and numeric column name sets are built from EntityFields only and
        ' passed for entity rows; child tables are checked through ValidateChildFileData with
        ' their own field lists.
        Dim columnNames = (From f As ItemField In EntityFields Where f.BusinessObject IsNot Nothing Select f.Name)
        Dim columnLengthNames = (From f As ItemField In EntityFields Where f.FieldLength > 0 Select f.Name)
        Dim decimalIntColumnNames = (From f As ItemField In EntityFields Where f.DataType Is GetType(Decimal) Or f.DataType Is GetType(Integer) Select f.Name)

        Dim failedValidation As Boolean = False
        Dim lineNumber As Integer = 2       'First line is always the header line, 2nd line is the first line of actual data
        For Each entityRow As DataRow In _entityData.Rows
            Dim methodName As String = "ValidateRecordForImport"

            ' A failure only sets the flag, so the loop goes on to validate the child rows and the
            ' later entities.
            If ValidateColumnsForRow(lineNumber, _entityData, EntityFields, methodName, entityRow, columnNames, columnLengthNames, decimalIntColumnNames).Result <> IMethodResult.MethodResultStatus.Successful Then
                failedValidation = True
            End If

            ' The child tables are filtered on their EntityCode column against this value, so only
            ' rows loaded from the same entity code are checked with this line number.
            Dim entityCode As String = entityRow.NzStr(EntityStrings.EntityCode)

            'Child records
            If ValidateChildFileData(lineNumber, _supplierData, SupplierFields, methodName, EntityStrings.EntityCode, entityCode).Result <> IMethodResult.MethodResultStatus.Successful Then
                failedValidation = True
            End If
            ' Addresses, communications and bank accounts are checked the same way. Each result is
            ' tested separately, so one failing table does not skip the others.
            If ValidateChildFileData(lineNumber, _entityAddressData, EntityAddressFields, methodName, EntityStrings.EntityCode, entityCode).Result <> IMethodResult.MethodResultStatus.Successful Then
                failedValidation = True
            End If
            If ValidateChildFileData(lineNumber, _entityCommunicationData, EntityCommunicationFields, methodName, EntityStrings.EntityCode, entityCode).Result <> IMethodResult.MethodResultStatus.Successful Then
                failedValidation = True
            End If
            If ValidateChildFileData(lineNumber, _entityBankAccountData, EntityBankAccountFields, methodName, EntityStrings.EntityCode, entityCode).Result <> IMethodResult.MethodResultStatus.Successful Then
                failedValidation = True
            End If

            ' With one entity row per file line, this keeps lineNumber in step with the file line
            ' being reported.
            lineNumber += 1
            ' Cancellation is reported as Successful, not Failed; callers must check CancelImport
            ' to tell the two apart.
            If CancelImport Then
                methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                Return methodResultToReturn
            End If
        Next
        ' Failed without a message; the details were already sent through update events line by
        ' line.
        If failedValidation Then methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed) Else methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

    ''' <summary>
    ''' Saves the validated data within tran. Each distinct entity is saved first, then its
    ''' children, and failures are collected instead of stopping the run. Cancelling rolls back the
    ''' transaction and drops the cache; otherwise this method neither commits nor rolls back.
    ''' </summary>
    Protected Overrides Function CreateBusinessObjects(ByVal tran As Common.DbTransaction) As IMethodResult
        Dim methodResultToReturn As IMethodResult        'Automatically updated
        Dim failedImport As Boolean = False
        Dim lineNumber As Integer = 2       'First line is always the header line, 2nd line is the first line of actual data

        ' The inner block checks that every entity code has at least one row with a description.
        ' For each group, First throws if there is none; the copied table is not kept, because
        ' only the exception matters.
        Try

            'Get distinct Entity codes

            Try
                ' Use Key Stucture as it makes sense (ie. First items will always be the key of the collection)
                '   http://www.codeproject.com/Articles/17180/Breaking-the-Key-Word-and-Other-Linq-Mysteries
                Dim distinctEntities As IEnumerable(Of IGrouping(Of String, DataRow)) = _entityData.AsEnumerable().GroupBy(Function(dr) dr.NzStr(EntityStrings.EntityCode))

                'Needed to pass comparing object type - Hence the Linq cat walk.
                'Create datatable of unique entities
                distinctEntities.Select(Function(dr) (From drDetail As DataRow In dr Where Not String.IsNullOrEmpty(drDetail.NzStr(EntityStrings.EntityDescription))).First).CopyToDataTable()
            Catch ex As Exception
                ' Also reached when there are no entity rows at all, since CopyToDataTable throws
                ' on an empty sequence; the same message is shown either way.
                RaiseUpdateDetailsEvent($"Error creating Entities. {EntityStrings.EntityDescription} field has not been filled for a particular {EntityStrings.EntityCode}. Please populate this field")
                Return (New MethodResult(IMethodResult.MethodResultStatus.Failed))
            End Try

            ' Only .key is a Key property, so the groups are formed by entity code alone
            ' (case-sensitive). The other properties take the first row's values, and a group is
            ' dropped when that first row has no description, even if a later row of the group has
            ' one.
            Dim grpEntities = _entityData.AsEnumerable().
                                                    GroupBy(Function(dr) New With {
                                                            Key .key = dr.NzStr(EntityStrings.EntityCode),
                                                                    .Type = dr.NzStr(EntityStrings.Type),
                                                                    .EntityDescription = dr.NzStr(EntityStrings.EntityDescription),
                                                                    .Title = dr.NzStr(EntityStrings.Title),
                                                                    .FirstName = dr.NzStr(EntityStrings.FirstName),
                                                                    .Surname = dr.NzStr(EntityStrings.Surname),
                                                                    .DOB = dr.NzStr(EntityStrings.DOB),
                                                                    .IRDNo = dr.NzStr(EntityStrings.IRDNo),
                                                                    .GSTNo = dr.NzStr(EntityStrings.GSTNo),
                                                                    .Salutation = dr.NzStr(EntityStrings.Salutation),
                                                                    .ExchequerCode = dr.NzStr(EntityStrings.ExchequerCode),
                                                                    .Email = dr.NzStr(EntityStrings.Email)},
                                                                    Function(k, entity) New With {
                                                                               Key .key = k.key, k.Type,
                                                                                   k.EntityDescription, k.Title,
                                                                                   k.FirstName, k.Surname, k.DOB,
                                                                                   k.IRDNo, k.GSTNo, k.Salutation,
                                                                                   k.ExchequerCode, k.Email, .GroupedEntity = entity}).Where(Function(k) Not String.IsNullOrEmpty(k.EntityDescription))


            ' Clone copies only the schema, so distinctEntity starts empty with the same columns
            ' as _entityData.
            Dim distinctEntity As DataTable = _entityData.Clone

            For Each group In grpEntities
                Dim newRow As DataRow = distinctEntity.NewRow
                ' The first row of each group is the one used; later rows with the same code are
                ' never saved as entities.
                newRow.ItemArray = group.GroupedEntity.FirstOrDefault.ItemArray
                distinctEntity.Rows.Add(newRow)
            Next

            'Create business objects from datatables and save

            'All data fore each Entity code
            For Each entityRow As DataRow In distinctEntity.Rows
                'Entity
                Dim entityCode As String = entityRow.NzStr(EntityStrings.EntityCode)
                ' A new Entity per code, bound to the shared transaction so all saves can be
                ' rolled back together.
                Dim entity = New Entity(_sysArgs, tran)

                With entity
                    .EntityCode = entityCode
                    .EntityName = entityRow.NzStr(EntityStrings.EntityDescription)
                    ' Reads the ID registered for this row's Type code during validation, so it
                    ' depends on the pre-validation pass having run and succeeded for that code.
                    .EntityTypeId = GetIdFromMappingObject(EntityStrings.Type, entityRow, EntityFields)
                    .Title = entityRow.NzStr(EntityStrings.Title)
                    .FirstNames = entityRow.NzStr(EntityStrings.FirstName)
                    .Surname = entityRow.NzStr(EntityStrings.Surname)
                    ' A blank DOB leaves DateOfBirth at its default; a non-blank one is converted
                    ' with CDate.
                    If Not String.IsNullOrWhiteSpace(entityRow.NzStr(EntityStrings.DOB)) Then .DateOfBirth = CDate(entityRow.Item(EntityStrings.DOB))
                    .IrdNo = entityRow.NzStr(EntityStrings.IRDNo)
                    .GstRegistrationNo = entityRow.NzStr(EntityStrings.GSTNo)
                    .Salutation = entityRow.NzStr(EntityStrings.Salutation)
                    .ExchequerCode = entityRow.NzStr(EntityStrings.ExchequerCode)
                    .Email = entityRow.NzStr(EntityStrings.Email)

                    ' Nothing else is done for this entity until this save succeeds.
                    methodResultToReturn = .SaveRecord
                    If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                        ' Compares codes case-insensitively, so "ab1" and "AB1" count together
                        ' here even though they formed separate groups above.
                        Dim duplicateEntities As EnumerableRowCollection(Of DataRow) = From dr As DataRow In _entityData.AsEnumerable() Where dr.NzStr(EntityStrings.EntityCode).ToLower = entityCode.ToLower AndAlso Not String.IsNullOrEmpty(dr.NzStr(EntityStrings.EntityDescription))
                        If Not duplicateEntities Is Nothing AndAlso duplicateEntities.Count > 1 Then
                            ' More than one described row for the code replaces the save error
                            ' with a message about conflicting duplicate rows.
                            methodResultToReturn.ErrorMessage = $"Entity Code exists multiple times in the file with an Entity Description or different details. Correct the file so entity details all match for '{entityCode}' before importing."
                            ' The reported line number is reduced by one in the duplicate case
                            ' before the message is sent.
                            lineNumber -= 1
                        End If
                        failedImport = True
                        RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {.ClassNameAsWords} for entity code '{entityCode}'. {methodResultToReturn.ErrorMessage}")
                    Else
                        ' Registers the new entity's ID under "EntityCode" with an empty parent.
                        ' The child create methods resolve EntityId through this entry, so it must
                        ' come before them. lineNumber moves forward only after a successful
                        ' entity, by the number of its supplier rows.
                        AddValidCodeToMappingObject("EntityCode", entityCode, "", CInt(entity.ID))

                        'Supplier
                        Dim supplierRows = From dr As DataRow In _supplierData Where entityCode = dr.NzStr(EntityStrings.EntityCode)
                        ' Count is checked first because CopyToDataTable throws on an empty
                        ' sequence; an entity without supplier rows simply gets no supplier.
                        If Not supplierRows Is Nothing AndAlso supplierRows.Count > 0 Then
                            ' A failed supplier sets the flag, but the entity's addresses,
                            ' communications and bank accounts are still attempted.
                            methodResultToReturn = CreateSuppliers(supplierRows.CopyToDataTable, entityCode, lineNumber, tran)
                            If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then failedImport = True
                        End If

                        'EntityAddress
                        Dim entityAddressRows = From dr As DataRow In _entityAddressData Where entityCode = dr.NzStr(EntityStrings.EntityCode)
                        ' Addresses are matched by exact entity code, like the supplier rows, and
                        ' all three address blocks of the line arrive in one table.
                        If Not entityAddressRows Is Nothing AndAlso entityAddressRows.Count > 0 Then
                            methodResultToReturn = CreateEntityAddresses(entityAddressRows.CopyToDataTable, entityCode, lineNumber, tran)
                            If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then failedImport = True
                        End If

                        'EntityCommunication
                        Dim entityCommunicationRows = From dr As DataRow In _entityCommunicationData Where entityCode = dr.NzStr(EntityStrings.EntityCode)
                        ' Up to five communication rows per line are matched here by entity code.
                        If Not entityCommunicationRows Is Nothing AndAlso entityCommunicationRows.Count > 0 Then
                            methodResultToReturn = CreateEntityCommunications(entityCommunicationRows.CopyToDataTable, entityCode, lineNumber, tran)
                            If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then failedImport = True
                        End If

                        'EntityBankAccount
                        Dim entityBankAccountRows = From dr As DataRow In _entityBankAccountData Where entityCode = dr.NzStr(EntityStrings.EntityCode)
                        ' Bank account rows are created last for each entity.
                        If Not entityBankAccountRows Is Nothing AndAlso entityBankAccountRows.Count > 0 Then
                            methodResultToReturn = CreateEntityBankAccounts(entityBankAccountRows.CopyToDataTable, entityCode, lineNumber, tran)
                            If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then failedImport = True
                        End If

                        'Assuming one Supplier line per Entity
                        If Not supplierRows Is Nothing AndAlso supplierRows.Count > 0 Then lineNumber += supplierRows.Count
                    End If
                End With

                ' Checked after each entity. Cancelling rolls back everything saved in this run,
                ' drops the object cache, and reports Successful.
                If CancelImport Then
                    tran.Rollback()
                    _sysArgs.ObjectEvents.CacheDrop()
                    methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
                    Return methodResultToReturn
                End If
            Next
        Catch ex As Exception
            ' Any unexpected exception ends the loop; the entities already saved remain in the
            ' transaction for the caller to handle.
            failedImport = True
            RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating Supplier records. {ex.ToString}")
        End Try

        ' Failed carries no message here; the per-line details were already reported.
        If failedImport Then methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed) Else methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

#End Region

#Region "Create methods"

    ''' <summary>
    ''' Creates a supplier for each row linked to the entity, then its brands and varieties.
    ''' Failures are reported with the entity's line number and do not stop the remaining rows.
    ''' </summary>
    Private Function CreateSuppliers(SupplierDt As DataTable, entityCode As String, lineNumber As Integer, tran As Common.DbTransaction) As IMethodResult
        Dim methodResultToReturn As IMethodResult        'Automatically updated
        Dim failedCreate As Boolean

        ' A single Supplier object serves all rows; AddNew at the top of each pass resets it to a
        ' new record before the fields are filled.
        Dim supplier = New Supplier(_sysArgs, tran)

        For Each row As DataRow In SupplierDt.Rows
            With supplier
                .AddNew()
                ' The row's EntityCode column resolves to the ID registered just after the entity
                ' was saved.
                .EntityId = GetIdFromMappingObject(EntityStrings.EntityCode, row, EntityFields)
                .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
                .SupplierCode = row.NzStr(SupplierStrings.SupplierCode)
                .DescriptionField = row.NzStr(SupplierStrings.SupplierName)
                .AccountingBranchId = GetIdFromMappingObject(SupplierStrings.SupplierClass, row, SupplierFields)
                ' A "|" in the cell becomes a line break, so "12 Main Rd|Hastings" is stored as
                ' two lines.
                .LabelAddressText = row.NzStr(SupplierStrings.LabelAddressText).Replace("|", vbNewLine)
                .HPin = row.NzStr(SupplierStrings.Hpin)
                .ExportSiteName = row.NzStr(SupplierStrings.ExportSiteName)
                .GrowingRegionId = GetIdFromMappingObject(SupplierStrings.GrowingRegion, row, SupplierFields)
                .PropertyNumber = row.NzStr(SupplierStrings.PropertyNumber)
                .DocProductionSite = row.NzStr(SupplierStrings.DOCProdSite)
                .PaymentTermsId = GetIdFromMappingObject(SupplierStrings.PaymentTerms, row, SupplierFields)
                ' CBool converts the typed Boolean cell; a DBNull there throws, and the outer
                ' catch in CreateBusinessObjects handles it.
                .ExternalSupplier = CBool(row(SupplierStrings.External))
                .GrowerPaymentApplicable = CBool(row(SupplierStrings.GrowerPayments))
                .PackingChargeApplicable = CBool(row(SupplierStrings.PackingCharges))
                .AlratraRegistered = CBool(row(SupplierStrings.ALRATRAReg))
                .NzGapNumber = row.NzStr(SupplierStrings.NZGAP)
                ' The date is passed as text, and GetSanitisedDate decides the stored expiry date,
                ' including for an empty cell.
                .NzGapExpiryDate = BusinessObjects.Util.GetSanitisedDate(row.NzStr(SupplierStrings.NZGAPExpiry))
                .AlratraCode = row.NzStr(SupplierStrings.ALRATRACode)
                .MarketerId = GetIdFromMappingObject(SupplierStrings.Marketer, row, SupplierFields)
                .Latitude = row.NzStr(SupplierStrings.Latitue)
                .Longitude = row.NzStr(SupplierStrings.Longitude)
                .IsReceiptByVariety = CBool(row(SupplierStrings.ReceiptbyVariety))
                .AccountingBranchId = GetIdFromMappingObject(SupplierStrings.SupplierClass, row, SupplierFields)
                ' Brands and varieties need this supplier's new ID, so they are created only when
                ' the save succeeds.
                methodResultToReturn = .SaveRecord
                If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                    failedCreate = True
                    RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {.ClassNameAsWords} for entity code '{entityCode}'. {methodResultToReturn.ErrorMessage}")
                Else
                    'SupplierSpecificBrand
                    methodResultToReturn = CreateSupplierSpecificBrands(CInt(supplier.ID), row, tran)
                    ' A brand failure is reported, but varieties are still attempted for the same
                    ' supplier.
                    If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                        failedCreate = True
                        RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating supplier brand for entity code '{entityCode}'. {methodResultToReturn.ErrorMessage}")
                    End If
                    'SupplierSpecificVariety
                    methodResultToReturn = CreateSupplierSpecificVarieties(CInt(supplier.ID), row, tran)
                    ' Both child results are checked on their own, so one failure does not hide
                    ' the other.
                    If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                        failedCreate = True
                        RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating supplier variety for entity code '{entityCode}'. {methodResultToReturn.ErrorMessage}")
                    End If
                End If
            End With
        Next

        ' Failed when any row failed, even if other rows were saved.
        If failedCreate Then methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed) Else methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

    ''' <summary>
    ''' Creates one SupplierSpecificVariety per code in the Variety cell and stops at the first
    ''' failed save, returning its result; links saved before the failure stay in the transaction.
    ''' </summary>
    Private Function CreateSupplierSpecificVarieties(supplierId As Integer, row As DataRow, tran As Common.DbTransaction) As IMethodResult
        Dim methodResultToReturn As IMethodResult        'Automatically updated

        ' "V1; V2" gives "V1" and " V2", and each is trimmed before the lookup.
        Dim varieties = row.NzStr(SupplierStrings.Variety).Split(";".ToCharArray())
        For Each v As String In varieties
            Dim sv = New SupplierSpecificVariety(_sysArgs, tran)
            With sv
                .AddNew()
                .SupplierId = supplierId
                ' Looked up with an empty parent code, which matches how RecordExists cached these
                ' codes, since the Variety field names no parent column.
                .VarietyId = GetIdFromMappingObject(SupplierStrings.Variety, v.Trim, String.Empty)
                methodResultToReturn = .SaveRecord
                If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' Returns at once, so the codes after a failed one are not attempted.
                    Return methodResultToReturn
                End If
            End With
        Next

        methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

    ''' <summary>
    ''' Same as the varieties method: one SupplierSpecificBrand per ";"-separated code in the Brand
    ''' cell, stopping at the first failed save.
    ''' </summary>
    Private Function CreateSupplierSpecificBrands(supplierId As Integer, row As DataRow, tran As Common.DbTransaction) As IMethodResult
        Dim methodResultToReturn As IMethodResult        'Automatically updated

        ' An empty Brand cell still splits into one empty code, so one brand save is attempted.
        Dim brands = row.NzStr(SupplierStrings.Brand).Split(";".ToCharArray())
        For Each b As String In brands
            Dim sb = New SupplierSpecificBrand(_sysArgs, tran)
            With sb
                .AddNew()
                .SupplierId = supplierId
                ' The empty parent code matches the key used when the brand codes were validated
                ' and registered.
                .BrandId = GetIdFromMappingObject(SupplierStrings.Brand, b.Trim, String.Empty)
                methodResultToReturn = .SaveRecord
                If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' The error is passed back unchanged; CreateSuppliers adds the line number and
                    ' entity code.
                    Return methodResultToReturn
                End If
            End With
        Next

        methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

    ''' <summary>
    ''' Saves one EntityAddress per address row for the entity, continuing past failures and
    ''' reporting each one with the entity's line number.
    ''' </summary>
    Private Function CreateEntityAddresses(entityAddressDt As DataTable, entityCode As String, lineNumber As Integer, tran As Common.DbTransaction) As IMethodResult
        Dim methodResultToReturn As IMethodResult        'Automatically updated
        Dim failedCreate As Boolean

        For Each row As DataRow In entityAddressDt.Rows
            ' A fresh object per row, so no values carry over between address blocks.
            Dim ea = New EntityAddress(_sysArgs, tran)
            With ea
                .EntityId = GetIdFromMappingObject(EntityStrings.EntityCode, row, EntityFields)
                ' The address type ID comes from the code registered when the AddressType column
                ' was validated.
                .EntityAddressTypeId = GetIdFromMappingObject(EntityAddressStrings.AddressType, row, EntityAddressFields)
                .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
                .CareOf = row.NzStr(EntityAddressStrings.CareOf)
                .StreetNumber = row.NzStr(EntityAddressStrings.StreetNumber)
                .StreetRoad = row.NzStr(EntityAddressStrings.StreetName)
                .Pobox = row.NzStr(EntityAddressStrings.POBox)
                .Suburb = row.NzStr(EntityAddressStrings.Suburb)
                .CityTown = row.NzStr(EntityAddressStrings.City)
                .Country = row.NzStr(EntityAddressStrings.Country)
                .PostalCode = row.NzStr(EntityAddressStrings.PostCode)
                .FreightAddressCode = row.NzStr(EntityAddressStrings.FreightCode)
                .Comment = row.NzStr(EntityAddressStrings.Comment)

                ' Each address is saved on its own; one failing address does not stop the others.
                methodResultToReturn = .SaveRecord
                If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                    failedCreate = True
                    RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {.ClassNameAsWords} for entity code '{entityCode}'. {methodResultToReturn.ErrorMessage}")
                End If
            End With
        Next

        ' Failed when any address failed.
        If failedCreate Then methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed) Else methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

    ''' <summary>
    ''' Saves one EntityCommunication per communication row for the entity, with the same
    ''' continue-and-report handling as addresses.
    ''' </summary>
    Private Function CreateEntityCommunications(entityCommunicationDt As DataTable, entityCode As String, lineNumber As Integer, tran As Common.DbTransaction) As IMethodResult
        Dim methodResultToReturn As IMethodResult        'Automatically updated
        Dim failedCreate As Boolean

        For Each row As DataRow In entityCommunicationDt.Rows
            Dim ec = New EntityCommunication(_sysArgs, tran)
            With ec
                .EntityId = GetIdFromMappingObject(EntityStrings.EntityCode, row, EntityFields)
                ' The type ID comes from the CommType code registered during validation.
                .EntityCommunicationTypeId = GetIdFromMappingObject(EntityCommunicationStrings.CommType, row, EntityCommunicationFields)
                .DeletedDate = Torvovia.Interfaces.Constants.EmptyDateValue
                .Detail = row.NzStr(EntityCommunicationStrings.CommDetail)
                .Comment = row.NzStr(EntityCommunicationStrings.CommComment)

                methodResultToReturn = .SaveRecord
                If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                    failedCreate = True
                    ' The placeholders are out of order: {5} is the communication type description
                    ' and {4} is the detail, so the message shows the type before the detail.
                    RaiseUpdateDetailsEvent(String.Format("Line {0}: Error creating {1} for entity code '{2}'. (* CommuncationType: {5}  Detail: {4} *). {3}", lineNumber, .ClassNameAsWords, entityCode, methodResultToReturn.ErrorMessage, .Detail, .EntityCommunicationType.EntityCommunicationTypeDescription))
                End If
            End With
        Next

        If failedCreate Then methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed) Else methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

    ''' <summary>
    ''' Saves one EntityBankAccount per row, splitting or checking the account number according to
    ''' _bankAccountFormat. A row with a bad number is reported and skipped without saving; the
    ''' other rows continue.
    ''' </summary>
    Private Function CreateEntityBankAccounts(bankAccountDt As DataTable, entityCode As String, lineNumber As Integer, tran As Common.DbTransaction) As IMethodResult
        Dim methodResultToReturn As IMethodResult        'Automatically updated
        Dim failedCreate As Boolean

        For Each row As DataRow In bankAccountDt.Rows
            ' A fresh object per row, so skipping a row with Continue For leaves nothing half-set
            ' for the next one.
            Dim ba = New EntityBankAccount(_sysArgs, tran)
            With ba
                .EntityId = GetIdFromMappingObject(EntityStrings.EntityCode, row, EntityFields)
                .AccountName = row.NzStr(EntityBankAccountStrings.AccountName)
                .Code = row.NzStr(EntityBankAccountStrings.Code)
                .Reference = row.NzStr(EntityBankAccountStrings.Reference)
                .Particulars = row.NzStr(EntityBankAccountStrings.Particulars)

                'Bank account saved into constituant parts. Ie. 12-3456-0012345-12
                Dim bankAccount = row.NzStr(EntityBankAccountStrings.AccountNumber)

                ' Reset for each row. For NZ it is filled by the core validator, and for AUS it is
                ' set from the result's ErrorMessage.
                Dim message As String = ""
                ' Only NZ and AUS are handled; for any other setting no account number is set, and
                ' the record is still saved with the name, code, reference and particulars.
                Select Case _bankAccountFormat
                    Case BankAccountFormatIndex.NZ
                        ' A non-empty message after this call means the number failed the core
                        ' check.
                        Torvovia.Core.Util.ValidateBankAccount(bankAccount, message)
                        If Not String.IsNullOrEmpty(message) Then
                            failedCreate = True
                            RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {.ClassNameAsWords} for entity code '{entityCode}'. {message}")
                            ' Skips SaveRecord and moves to the next row, leaving this object
                            ' unsaved.
                            Continue For
                        End If

                        ' Checked again after validation because the four parts are stored
                        ' separately: "01-0123-0123456-00" gives Bank "01", Branch "0123",
                        ' AccountNo "0123456" and Suffix "00".
                        Dim parts = bankAccount.Split("-"c)
                        ' Any count other than four, for example a number entered without dashes,
                        ' is rejected with the expected format.
                        If parts.Count <> 4 Then
                            failedCreate = True
                            RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {.ClassNameAsWords} for entity code '{entityCode}'. {"Account number must be in the format ##-####-#######-###"}")
                            Continue For

                        Else
                            .Bank = parts(0)
                            .Branch = parts(1)
                            .AccountNo = parts(2)
                            .Suffix = parts(3)
                        End If

                    ' Australian numbers are checked by the business-object utility and stored
                    ' whole, not split.
                    Case BankAccountFormatIndex.AUS
                        message = BusinessObjects.Util.ValidateAustralianBankAccount(bankAccount).ErrorMessage
                        If Not String.IsNullOrEmpty(message) Then
                            failedCreate = True
                            RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {.ClassNameAsWords} for entity code '{entityCode}'. {message}")
                            Continue For
                        Else
                            ' The number is stored as it is, only after the check returned no
                            ' error message.
                            .AusAccountNumber = bankAccount
                        End If
                End Select

                ' Reached only by rows that were not skipped above; a save failure is reported but
                ' does not stop the remaining accounts.
                methodResultToReturn = .SaveRecord
                If methodResultToReturn.Result <> IMethodResult.MethodResultStatus.Successful Then
                    failedCreate = True
                    RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {.ClassNameAsWords} for entity code '{entityCode}'. {methodResultToReturn.ErrorMessage}")
                End If
            End With
        Next

        ' Failed when any row was skipped or failed to save.
        If failedCreate Then methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Failed) Else methodResultToReturn = New MethodResult(IMethodResult.MethodResultStatus.Successful)
        Return methodResultToReturn
    End Function

#End Region

End Class
