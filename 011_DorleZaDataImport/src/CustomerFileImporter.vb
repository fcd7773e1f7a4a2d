' Imports a flat customer file in which each line holds one entity section, one customer section,
' three address sections and five communication sections at fixed column offsets. Each line is
' split across four DataTables whose columns come from lazily built ItemField lists, and child
' rows carry the entity code that matches them back to their entity. PreValidateFileData checks
' every entity row together with that entity's child data and collects all errors rather than
' stopping at the first. CreateBusinessObjects saves each distinct described entity in the given
' transaction and registers its new ID under the entity code. Only then does it create the
' customers, addresses and communications, which look up their EntityId through that registration.
Imports DorleZa.BusinessObjects
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class CustomerFileImporter

    Inherits GenericFileImporter

    ''' <summary>
    ''' Width of the entity section, which starts at column 0 of each line, so it spans columns
    ''' 0-11.
    ''' </summary>
    Public Const EntityColumnCount As Integer = 12

    ''' <summary>
    ''' The customer section appears once per line and starts right after the entity section, at
    ''' column 12, spanning columns 12-22.
    ''' </summary>
    Public Const CustomerColumnCount As Integer = 11
    Public Const CustomerRepeatedCount As Integer = 1

    ''' <summary>
    ''' Three address blocks of 11 columns follow the customer section, covering 33 columns from
    ''' column 23 to column 55.
    ''' </summary>
    Public Const EntityAddressColumnCount As Integer = 11
    Public Const EntityAddressRepeatedCount As Integer = 3

    ''' <summary>
    ''' Five communication blocks of 3 columns start at 12 + 11 + 33 = 56 and end at column 70, so a
    ''' full line has 71 columns.
    ''' </summary>
    Public Const EntityCommunicationColumnCount As Integer = 3
    Public Const EntityCommunicationRepeatedCount As Integer = 5

#Region " Local datatable column definitions "

    ''' <summary>
    ''' Column names shared by the ItemField definitions, the DataTable columns and every NzStr or
    ''' Item lookup, so a rename here changes all of them together.
    ''' </summary>
    Private Class EntityStrings
        Public Const EntityCode As String = "EntityCode"
        Public Const EntityDescription As String = "EntityDescription"
        Public Const Type As String = "Type"
        Public Const Title As String = "Title"
        Public Const FirstName As String = "FirstName"
        Public Const Surname As String = "Surname"
        Public Const DOB As String = "DOB"
        Public Const IRDNo As String = "IRDNo"
        Public Const GSTNo As String = "GSTNo"
        Public Const Salutation As String = "Salutation"
        Public Const ExchequerCode As String = "ExchequerCode"
        Public Const Email As String = "Email"

    End Class

    ''' <summary>
    ''' Names of the customer section's columns, which become the DataTable column names used by
    ''' CreateCustomers.
    ''' </summary>
    Private Class CustomerStrings

        Public Const CustomerCode As String = "CustomerCode"
        Public Const CustomerName As String = "CustomerName"
        Public Const CustomerGroup As String = "CustomerGroup"
        Public Const PaymentTerms As String = "PaymentTerms"
        Public Const BranchCode As String = "BranchCode"
        Public Const GLCode As String = "GLCode"
        Public Const ExportCustomer As String = "ExportCustomer"
        Public Const CustomerClass As String = "CustomerClass"
        Public Const PackingChargesApplicable As String = "PackingChargesApplicable"
        Public Const PaymentMethod As String = "PaymentMethod"
        Public Const MarketCreditNumber As String = "MarketCreditNumber"

    End Class

    ''' <summary>
    ''' Names of the columns in one address block; all three address blocks on a line use the same
    ''' names.
    ''' </summary>
    Private Class EntityAddressStrings
        Public Const AddressType As String = "AddressType"
        Public Const CareOf As String = "CareOf"
        Public Const StreetNumber As String = "StreetNumber"
        Public Const StreetName As String = "StreetName"
        Public Const POBox As String = "POBox"
        Public Const Suburb As String = "Suburb"
        Public Const City As String = "City"
        Public Const Country As String = "Country"
        Public Const PostCode As String = "PostCode"
        Public Const FreightCode As String = "FreightCode"
        Public Const Comment As String = "Comment"

    End Class

    ''' <summary>
    ''' Names of the columns in one communication block, shared by all five blocks on a line.
    ''' </summary>
    Private Class EntityCommunicationStrings
        Public Const CommType As String = "CommType"
        Public Const CommDetail As String = "CommDetail"
        Public Const CommComment As String = "CommComment"

    End Class

#End Region

    ''' <summary>
    ''' One table per section; the repeated sections add a row per block, so one file line can yield
    ''' several address and communication rows.
    ''' </summary>
    Private _entityData As DataTable
    Private _customerData As DataTable
    Private _entityAddressData As DataTable
    Private _entityCommunicationData As DataTable

    ''' <summary>
    ''' Field definitions are cached in these lists; an empty list means not built yet, and the
    ''' matching property fills it on first use.
    ''' </summary>
    Private _entityFields As New List(Of ItemField)
    Private _customerFields As New List(Of ItemField)
    Private _entityAddressFields As New List(Of ItemField)
    Private _entityCommunicationFields As New List(Of ItemField)


#Region " Datatable field builder properties "

    ''' <summary>
    ''' Defines the entity section's twelve columns in file order; ColumnIndex is relative to the
    ''' section's start column, not to the whole line.
    ''' </summary>
    Private ReadOnly Property EntityFields As List(Of ItemField)
        Get
            If _entityFields.Count > 0 Then Return _entityFields

            _entityFields = New List(Of ItemField)

            With _entityFields
                .Add(New ItemField() With {.ColumnIndex = 0, .DataType = GetType(String), .FieldLength = 10, .Name = EntityStrings.EntityCode})
                .Add(New ItemField() With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 100, .Name = EntityStrings.EntityDescription})
                ' Type is checked against the EntityType lookup, and CreateBusinessObjects later
                ' turns it into EntityTypeId through GetIdFromMappingObject.
                .Add(New ItemField() With {.ColumnIndex = 2, .DataType = GetType(String), .Name = EntityStrings.Type, .BusinessObject = New EntityType(_sysArgs), .ParentName = "", .IsRequired = True})
                .Add(New ItemField() With {.ColumnIndex = 3, .DataType = GetType(String), .FieldLength = 10, .Name = EntityStrings.Title})
                .Add(New ItemField() With {.ColumnIndex = 4, .DataType = GetType(String), .FieldLength = 100, .Name = EntityStrings.FirstName})
                .Add(New ItemField() With {.ColumnIndex = 5, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.Surname})
                ' DOB is the only Date column, so CreateBusinessObjects can cast the stored cell
                ' straight to Date when it is not blank.
                .Add(New ItemField() With {.ColumnIndex = 6, .DataType = GetType(Date), .Name = EntityStrings.DOB})
                .Add(New ItemField() With {.ColumnIndex = 7, .DataType = GetType(String), .FieldLength = 8, .Name = EntityStrings.IRDNo})
                .Add(New ItemField() With {.ColumnIndex = 8, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.GSTNo})
                .Add(New ItemField() With {.ColumnIndex = 9, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.Salutation})
                .Add(New ItemField() With {.ColumnIndex = 10, .DataType = GetType(String), .FieldLength = 50, .Name = EntityStrings.ExchequerCode})
                .Add(New ItemField() With {.ColumnIndex = 11, .DataType = GetType(String), .FieldLength = 255, .Name = EntityStrings.Email})
            End With

            Return _entityFields

        End Get
    End Property

    ''' <summary>
    ''' Defines the eleven customer file columns plus a trailing EntityCode column at index 11,
    ''' which lies past the 11-column section (indexes 0-10) and links each customer row to its
    ''' entity.
    ''' </summary>
    Private ReadOnly Property CustomerFields As List(Of ItemField)
        Get
            If _customerFields.Count > 0 Then Return _customerFields

            _customerFields = New List(Of ItemField)

            With _customerFields
                .Add(New ItemField() With {.ColumnIndex = 0, .DataType = GetType(String), .FieldLength = 10, .Name = CustomerStrings.CustomerCode})
                .Add(New ItemField() With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 50, .Name = CustomerStrings.CustomerName, .IsRequired = True})
                ' The four lookup columns here (group, terms, class, payment method) are optional,
                ' and CreateCustomers resolves them to IDs through GetIdFromMappingObject.
                .Add(New ItemField() With {.ColumnIndex = 2, .DataType = GetType(String), .Name = CustomerStrings.CustomerGroup, .BusinessObject = New CustomerGroup(_sysArgs), .ParentName = "", .IsRequired = False})
                .Add(New ItemField() With {.ColumnIndex = 3, .DataType = GetType(String), .Name = CustomerStrings.PaymentTerms, .BusinessObject = New PaymentTerms(_sysArgs), .ParentName = "", .IsRequired = False})
                .Add(New ItemField() With {.ColumnIndex = 4, .DataType = GetType(String), .FieldLength = 10, .Name = CustomerStrings.BranchCode})
                .Add(New ItemField() With {.ColumnIndex = 5, .DataType = GetType(String), .FieldLength = 50, .Name = CustomerStrings.GLCode})
                .Add(New ItemField() With {.ColumnIndex = 6, .DataType = GetType(Boolean), .Name = CustomerStrings.ExportCustomer})
                ' CustomerClass is validated against the AccountingBranch lookup, which is why
                ' CreateCustomers stores its mapped value as AccountingBranchId.
                .Add(New ItemField() With {.ColumnIndex = 7, .DataType = GetType(String), .Name = CustomerStrings.CustomerClass, .BusinessObject = New AccountingBranch(_sysArgs), .ParentName = "", .IsRequired = False})
                .Add(New ItemField() With {.ColumnIndex = 8, .DataType = GetType(Boolean), .Name = CustomerStrings.PackingChargesApplicable})
                .Add(New ItemField() With {.ColumnIndex = 9, .DataType = GetType(String), .Name = CustomerStrings.PaymentMethod, .BusinessObject = New CustomerPaymentMethod(_sysArgs), .ParentName = "", .IsRequired = False})
                .Add(New ItemField() With {.ColumnIndex = 10, .DataType = GetType(String), .FieldLength = 50, .Name = CustomerStrings.MarketCreditNumber})
                ' This column has no FieldLength and no lookup; it holds the parent entity code
                ' used to filter customer rows per entity.
                .Add(New ItemField() With {.ColumnIndex = 11, .Name = EntityStrings.EntityCode, .DataType = GetType(String)})
            End With

            Return _customerFields

        End Get
    End Property

    ''' <summary>
    ''' Defines one address block: a required address type lookup, ten text columns, and the
    ''' trailing EntityCode link column at index 11.
    ''' </summary>
    Private ReadOnly Property EntityAddressFields As List(Of ItemField)
        Get
            If _entityAddressFields.Count > 0 Then Return _entityAddressFields

            _entityAddressFields = New List(Of ItemField)

            With _entityAddressFields
                .Add(New ItemField() With {.ColumnIndex = 0, .DataType = GetType(String), .Name = EntityAddressStrings.AddressType, .BusinessObject = New EntityAddressType(_sysArgs), .ParentName = "", .IsRequired = True})
                .Add(New ItemField() With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.CareOf})
                .Add(New ItemField() With {.ColumnIndex = 2, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.StreetNumber})
                .Add(New ItemField() With {.ColumnIndex = 3, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.StreetName})
                .Add(New ItemField() With {.ColumnIndex = 4, .DataType = GetType(String), .FieldLength = 50, .Name = EntityAddressStrings.POBox})
                .Add(New ItemField() With {.ColumnIndex = 5, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.Suburb})
                .Add(New ItemField() With {.ColumnIndex = 6, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.City})
                .Add(New ItemField() With {.ColumnIndex = 7, .DataType = GetType(String), .FieldLength = 100, .Name = EntityAddressStrings.Country})
                .Add(New ItemField() With {.ColumnIndex = 8, .DataType = GetType(String), .FieldLength = 6, .Name = EntityAddressStrings.PostCode})
                .Add(New ItemField() With {.ColumnIndex = 9, .DataType = GetType(String), .FieldLength = 10, .Name = EntityAddressStrings.FreightCode})
                .Add(New ItemField() With {.ColumnIndex = 10, .DataType = GetType(String), .FieldLength = 200, .Name = EntityAddressStrings.Comment})
                .Add(New ItemField() With {.ColumnIndex = 11, .Name = EntityStrings.EntityCode, .DataType = GetType(String)})
            End With

            Return _entityAddressFields

        End Get
    End Property

    ''' <summary>
    ''' Defines one communication block: a required communication type lookup, detail, comment and
    ''' the EntityCode link column at index 3.
    ''' </summary>
    Private ReadOnly Property EntityCommunicationFields As List(Of ItemField)
        Get
            If _entityCommunicationFields.Count > 0 Then Return _entityCommunicationFields

            _entityCommunicationFields = New List(Of ItemField)

            With _entityCommunicationFields
                .Add(New ItemField() With {.ColumnIndex = 0, .DataType = GetType(String), .Name = EntityCommunicationStrings.CommType, .BusinessObject = New EntityCommunicationType(_sysArgs), .ParentName = "", .IsRequired = True})
                .Add(New ItemField() With {.ColumnIndex = 1, .DataType = GetType(String), .FieldLength = 100, .Name = EntityCommunicationStrings.CommDetail})
                .Add(New ItemField() With {.ColumnIndex = 2, .DataType = GetType(String), .FieldLength = 200, .Name = EntityCommunicationStrings.CommComment})
                .Add(New ItemField() With {.ColumnIndex = 3, .Name = EntityStrings.EntityCode, .DataType = GetType(String)})
            End With

            Return _entityCommunicationFields

        End Get
    End Property

#End Region

    ''' <summary>
    ''' The system arguments go to the base importer; the field properties later use _sysArgs to
    ''' build their lookup business objects.
    ''' </summary>
    Public Sub New(sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub


    ''' <summary>
    ''' Creates the four tables as empty instances; they get their columns later in
    ''' CreateEmptyDatatables.
    ''' </summary>
    Protected Overrides Sub StartUpImporter()
        _entityData = New DataTable
        _customerData = New DataTable
        _entityAddressData = New DataTable
        _entityCommunicationData = New DataTable
    End Sub

    ''' <summary>
    ''' Drops the tables so the parsed file data is released once the import finishes.
    ''' </summary>
    Protected Overrides Sub CleanupImporter()
        _entityData = Nothing
        _customerData = Nothing
        _entityAddressData = Nothing
        _entityCommunicationData = Nothing
    End Sub

    ''' <summary>
    ''' Gives each table the columns named and typed by its field list; the load routines below rely
    ''' on these column names.
    ''' </summary>
    Protected Overrides Sub CreateEmptyDatatables()

        CreateEmptyDatatableFromListOfItemField(_entityData, EntityFields)
        CreateEmptyDatatableFromListOfItemField(_customerData, CustomerFields)
        CreateEmptyDatatableFromListOfItemField(_entityAddressData, EntityAddressFields)
        CreateEmptyDatatableFromListOfItemField(_entityCommunicationData, EntityCommunicationFields)

    End Sub

    ''' <summary>
    ''' Splits one file line across the four tables; each loader reads its own section from a fixed
    ''' offset in lineData.
    ''' </summary>
    Protected Overrides Sub LoadDatatablesForBusinessObjectsFromLineData(lineData() As String)

        LoadEntityDataFromLineData(lineData)
        LoadCustomerDataFromLineData(lineData)
        LoadEntityAddressDataFromLineData(lineData)
        LoadEntityCommunicationDataFromLineData(lineData)

    End Sub

    ''' <summary>
    ''' Entity data is a single section at offset 0 with no parent column, since the entity row is
    ''' the parent itself.
    ''' </summary>
    Private Sub LoadEntityDataFromLineData(lineData() As String)

        Dim columnIndex As Integer = 0
        Dim repeatedCount As Integer = 1
        ' Passing Nothing as the last argument means entity rows get no parent key copied in,
        ' unlike the three child loaders.
        LoadDataForRepeatingColumnSections(lineData, _entityData, EntityFields, columnIndex, EntityColumnCount, repeatedCount, Nothing)

    End Sub

    Private Sub LoadCustomerDataFromLineData(lineData() As String)

        Dim columnIndex As Integer = EntityColumnCount
        ' Passes EntityCode as the parent column so the customer row carries the same entity code
        ' as the entity section on its line.
        LoadDataForRepeatingColumnSections(lineData, _customerData, CustomerFields, columnIndex, CustomerColumnCount, CustomerRepeatedCount, EntityStrings.EntityCode)

    End Sub

    Private Sub LoadEntityAddressDataFromLineData(lineData() As String)

        ' Addresses start after the entity and customer sections: 12 + 11 = 23.
        Dim columnIndex As Integer = EntityColumnCount + CustomerColumnCount
        LoadDataForRepeatingColumnSections(lineData, _entityAddressData, EntityAddressFields, columnIndex, EntityAddressColumnCount, EntityAddressRepeatedCount, EntityStrings.EntityCode)

    End Sub

    Private Sub LoadEntityCommunicationDataFromLineData(lineData() As String)

        ' Communications start after all three address blocks: 12 + 11 + 3 × 11 = 56.
        Dim columnIndex As Integer = EntityColumnCount + CustomerColumnCount + (EntityAddressColumnCount * EntityAddressRepeatedCount)
        LoadDataForRepeatingColumnSections(lineData, _entityCommunicationData, EntityCommunicationFields, columnIndex, EntityCommunicationColumnCount, EntityCommunicationRepeatedCount, EntityStrings.EntityCode)

    End Sub

    ''' <summary>
    ''' Runs the field-level checks per entity row and then the checks on that entity's child rows,
    ''' and fails the whole file if any line has an error.
    ''' </summary>
    Protected Overrides Function PreValidateFileData() As IMethodResult

        RaiseShowMessageEvent("Validating file data...")

        ' validate the data first and read it into our data structures.
        Dim requiredFields = (From f In EntityFields
                              Where f.BusinessObject IsNot Nothing
                              Select f.Name)
        Dim maxLengthFields = (From f In EntityFields
                               Where f.FieldLength > 0
                               Select f.Name)
        ' No entity field is Decimal or Integer, so this query yields no names for the entity
        ' section.
        Dim numericFields = (From f In EntityFields
                             Where f.DataType Is GetType(Decimal) Or
                             f.DataType Is GetType(Integer)
                             Select f.Name)

        Dim errorsExist As Boolean = False
        Dim lineNumber As Integer = 2
        For Each entityDataRow As DataRow In _entityData.Rows

            Dim methodName = "ValidateRecordForImport"

            ' validate the entity portion of this line.
            Dim validateResult = ValidateColumnsForRow(lineNumber, _entityData, EntityFields, methodName, entityDataRow,
                                                       requiredFields, maxLengthFields, numericFields)
            If validateResult.Result <> IMethodResult.MethodResultStatus.Successful Then errorsExist = True
            ' This entity code is the key passed to the three child checks below, so each check
            ' looks only at the rows tied to this entity.
            Dim entityCode = entityDataRow.NzStr(EntityStrings.EntityCode)

            ' validate the customer for this entity.
            validateResult = ValidateChildFileData(lineNumber, _customerData, CustomerFields, methodName, EntityStrings.EntityCode, entityCode)
            If validateResult.Result <> IMethodResult.MethodResultStatus.Successful Then errorsExist = True

            ' validate the entity address for this entity.
            validateResult = ValidateChildFileData(lineNumber, _entityAddressData, EntityAddressFields, methodName, EntityStrings.EntityCode, entityCode)
            If validateResult.Result <> IMethodResult.MethodResultStatus.Successful Then errorsExist = True

            ' validate the entity communication for this entity.
            validateResult = ValidateChildFileData(lineNumber, _entityCommunicationData, EntityCommunicationFields, methodName, EntityStrings.EntityCode, entityCode)
            If validateResult.Result <> IMethodResult.MethodResultStatus.Successful Then errorsExist = True

            ' Add one so we are on the next line
            lineNumber += 1

            ' A cancel stops validation at once and reports success instead of a validation
            ' failure.
            If CancelImport Then Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

        Next

        If errorsExist Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Saves all entities and their child records in tran; a failed record is reported and the loop
    ''' goes on, so one run can report many bad lines.
    ''' </summary>
    Protected Overrides Function CreateBusinessObjects(tran As Common.DbTransaction) As IMethodResult

        Dim errorsExist As Boolean = False
        Dim lineNumber As Integer = 2
        Try

            ' every entity code needs at least one row with an entity description
            Try
                ' First throws when an entity code has no row with a description, and the catch
                ' below turns that into a failure before anything is saved; e.g. code C1 on two
                ' lines, both with blank descriptions, stops the whole import here.
                _entityData.AsEnumerable.GroupBy(Function(dr) dr.NzStr(EntityStrings.EntityCode)).Select(Function(dr) dr.Where(Function(drDetail) Not String.IsNullOrEmpty(drDetail.NzStr(EntityStrings.EntityDescription))).First).CopyToDataTable()
            Catch ex As Exception
                RaiseUpdateDetailsEvent($"Error creating Entities. {EntityStrings.EntityDescription} field has not been filled for a particular {EntityStrings.EntityCode}. Please populate this field")
                Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
            End Try

            ' loop through the dataset and get all entities and create them.

            Dim distinctEntities = From dr In _entityData.AsEnumerable
                                   Group By key = dr.NzStr(EntityStrings.EntityCode),
                                            Type = dr.NzStr(EntityStrings.Type),
                                            EntityDescription = dr.NzStr(EntityStrings.EntityDescription),
                                            Title = dr.NzStr(EntityStrings.Title),
                                            FirstName = dr.NzStr(EntityStrings.FirstName),
                                            Surname = dr.NzStr(EntityStrings.Surname),
                                            DOB = dr.NzStr(EntityStrings.DOB),
                                            IRDNo = dr.NzStr(EntityStrings.IRDNo),
                                            GSTNo = dr.NzStr(EntityStrings.GSTNo),
                                            Salutation = dr.NzStr(EntityStrings.Salutation),
                                            ExchequerCode = dr.NzStr(EntityStrings.ExchequerCode),
                                            Email = dr.NzStr(EntityStrings.Email)
                                   Into GroupedEntity = Group
                                   Where Not String.IsNullOrEmpty(EntityDescription)


            ' Clone copies only the schema, so entityDt starts empty and receives one row per
            ' distinct entity group.
            Dim entityDt As DataTable = _entityData.Clone
            ' Grouping on all twelve values collapses repeated lines with identical details into
            ' one entity, and the Where drops lines with a blank description, which then only
            ' supply child data; a code repeated with different details gives one group, and one
            ' save, per variant.
            For Each distEntity In distinctEntities
                Dim newDR As DataRow = entityDt.NewRow
                ' All rows in a group share the grouped values, so copying the first row's
                ' ItemArray keeps the entity's details.
                newDR.ItemArray = distEntity.GroupedEntity.FirstOrDefault.ItemArray  ' take the first row only. Copy that into the new data table
                entityDt.Rows.Add(newDR)            ' add the record to the new table
            Next
            For Each row As DataRow In entityDt.Rows

                ' create the Entity for this row
                Dim entityCode = row.NzStr(EntityStrings.EntityCode)

                Dim e As New Entity(_sysArgs, tran)
                e.EntityCode = entityCode
                e.EntityName = row.NzStr(EntityStrings.EntityDescription)
                e.EntityTypeId = GetIdFromMappingObject(EntityStrings.Type, row, EntityFields)
                e.Title = row.NzStr(EntityStrings.Title)
                e.FirstNames = row.NzStr(EntityStrings.FirstName)
                e.Surname = row.NzStr(EntityStrings.Surname)
                ' A blank DOB leaves DateOfBirth at its default instead of casting an empty cell.
                If Not String.IsNullOrWhiteSpace(row.NzStr(EntityStrings.DOB)) Then
                    e.DateOfBirth = CType(row.Item(EntityStrings.DOB), Date)
                End If
                e.IrdNo = row.NzStr(EntityStrings.IRDNo)
                e.GstRegistrationNo = row.NzStr(EntityStrings.GSTNo)
                e.Salutation = row.NzStr(EntityStrings.Salutation)
                e.ExchequerCode = row.NzStr(EntityStrings.ExchequerCode)
                e.Email = row.NzStr(EntityStrings.Email)

                Dim msgResult = e.SaveRecord
                ' The query is deferred, so it is only evaluated when Count or CopyToDataTable is
                ' called below, after the entity save.
                Dim customerDr = From cDr In _customerData.AsEnumerable
                                 Where entityCode = cDr.NzStr(EntityStrings.EntityCode)
                If msgResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                    ' Counts described rows for this code case-insensitively; more than one means
                    ' the code appeared with a description on several lines.
                    Dim saveRecords = From dr In _entityData.AsEnumerable
                                      Where dr.NzStr(EntityStrings.EntityCode).ToLower = entityCode.ToLower AndAlso Not String.IsNullOrEmpty(dr.NzStr(EntityStrings.EntityDescription))
                    Dim saveRecordCount As Integer = saveRecords.Count
                    If saveRecordCount > 1 Then
                        msgResult.ErrorMessage = $"Entity Code exists multiple times in the file with an Entity Description or different details. Correct the file so entity details all match for '{entityCode}' before importing."
                        lineNumber -= 1
                    End If
                    errorsExist = True
                    RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {e.ClassNameAsWords} for entity code '{entityCode}'. {msgResult.ErrorMessage}")
                    ' On a plain save failure the counter still moves past this entity's customer
                    ' rows, so the next entity is reported at its own line.
                    If saveRecordCount <= 1 Then
                        lineNumber += customerDr.Count
                    End If
                Else
                    ' add this code to the mapping table so it can be used by other import routines
                    AddValidCodeToMappingObject(EntityStrings.EntityCode, entityCode, "", CInt(e.ID))

                    ' create the customer for this entity
                    ' Child queries compare the entity code with "=", separately from the
                    ' case-insensitive duplicate check above.
                    If customerDr IsNot Nothing AndAlso customerDr.Count > 0 Then
                        msgResult = CreateCustomers(customerDr.CopyToDataTable, entityCode, lineNumber, tran)
                        If msgResult.Result <> IMethodResult.MethodResultStatus.Successful Then errorsExist = True
                    End If

                    ' create entity address for this entity
                    Dim entityAddress = From eaDr In _entityAddressData.AsEnumerable
                                        Where entityCode = eaDr.NzStr(EntityStrings.EntityCode)
                    If entityAddress IsNot Nothing AndAlso entityAddress.Count > 0 Then
                        msgResult = CreateEntityAddresses(entityAddress.CopyToDataTable, entityCode, lineNumber, tran)
                        If msgResult.Result <> IMethodResult.MethodResultStatus.Successful Then errorsExist = True
                    End If

                    ' create entity communication for this entity
                    Dim entityCommunication = From ecDr In _entityCommunicationData.AsEnumerable
                                              Where entityCode = ecDr.NzStr(EntityStrings.EntityCode)
                    If entityCommunication IsNot Nothing AndAlso entityCommunication.Count > 0 Then
                        msgResult = CreateEntityCommunications(entityCommunication.CopyToDataTable, entityCode, lineNumber, tran)
                        If msgResult.Result <> IMethodResult.MethodResultStatus.Successful Then errorsExist = True
                    End If
                    If customerDr IsNot Nothing AndAlso customerDr.Count > 0 Then
                        lineNumber += customerDr.Count
                    End If
                End If

                e = Nothing

                ' A cancel rolls back everything saved so far in tran, clears the cache held by
                ' the object events, and returns success.
                If CancelImport Then
                    tran.Rollback()
                    Me._sysArgs.ObjectEvents.CacheDrop()
                    Return New MethodResult(IMethodResult.MethodResultStatus.Successful)
                End If
            Next

        Catch ex As Exception
            errorsExist = True
            RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating customer records. {ex.ToString}")
        End Try

        If errorsExist Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Saves one Customer per row; lineNumber is passed by value, so every error for this entity is
    ''' reported against the same line.
    ''' </summary>
    Private Function CreateCustomers(customerDt As DataTable, entityCode As String, lineNumber As Integer, tran As Common.DbTransaction) As IMethodResult

        ' A Boolean starts as False, so the result stays Successful unless at least one save
        ' fails.
        Dim errorsExist As Boolean
        For Each row As DataRow In customerDt.Rows

            Dim c As New Customer(_sysArgs, tran)

            ' properties to be imported
            c.EntityId = GetIdFromMappingObject(EntityStrings.EntityCode, row, EntityFields)
            c.DeletedDate = EmptyDateValue ' cannot import an already deleted customer

            c.CustomerCode = row.NzStr(CustomerStrings.CustomerCode)
            c.CustomerDescription = row.NzStr(CustomerStrings.CustomerName)
            c.CustomerGroupId = GetIdFromMappingObject(CustomerStrings.CustomerGroup, row, CustomerFields)
            c.PaymentTermsId = GetIdFromMappingObject(CustomerStrings.PaymentTerms, row, CustomerFields)
            c.BranchCode = row.NzStr(CustomerStrings.BranchCode)
            c.GlCode = row.NzStr(CustomerStrings.GLCode)
            ' CType on a DBNull cell throws, and the exception escapes to the handler in
            ' CreateBusinessObjects, ending the whole run.
            c.ExportCustomer = CType(row.Item(CustomerStrings.ExportCustomer), Boolean)
            c.PackagingChargesApplicable = CType(row.Item(CustomerStrings.PackingChargesApplicable), Boolean)
            c.CustomerPaymentMethodId = GetIdFromMappingObject(CustomerStrings.PaymentMethod, row, CustomerFields)
            c.MarketCreditNumber = row.NzStr(CustomerStrings.MarketCreditNumber)
            c.AccountingBranchId = GetIdFromMappingObject(CustomerStrings.CustomerClass, row, CustomerFields)
            ' A failed save is reported and the loop moves on, so later customers for the same
            ' entity are still attempted.
            Dim msgResult = c.SaveRecord
            If msgResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errorsExist = True
                RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {c.ClassNameAsWords} for entity code '{entityCode}'. {msgResult.ErrorMessage}")
            End If

            c = Nothing

        Next

        If errorsExist Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

    ''' <summary>
    ''' Saves one EntityAddress per address row of this entity; the same line number is used for
    ''' every error reported here.
    ''' </summary>
    Private Function CreateEntityAddresses(entityAddressDt As DataTable, entityCode As String, lineNumber As Integer, tran As Common.DbTransaction) As IMethodResult

        Dim errorsExist As Boolean
        For Each row As DataRow In entityAddressDt.Rows

            Dim ea As New EntityAddress(_sysArgs, tran)

            ' properties to be imported
            ea.EntityId = GetIdFromMappingObject(EntityStrings.EntityCode, row, EntityFields)
            ' The address type lookup is required in EntityAddressFields, so validation has
            ' already checked it before this lookup runs.
            ea.EntityAddressTypeId = GetIdFromMappingObject(EntityAddressStrings.AddressType, row, EntityAddressFields)
            ea.DeletedDate = EmptyDateValue ' cannot import an already deleted address detail

            ea.CareOf = row.NzStr(EntityAddressStrings.CareOf)
            ea.StreetNumber = row.NzStr(EntityAddressStrings.StreetNumber)
            ea.StreetRoad = row.NzStr(EntityAddressStrings.StreetName)
            ea.Pobox = row.NzStr(EntityAddressStrings.POBox)
            ea.Suburb = row.NzStr(EntityAddressStrings.Suburb)
            ea.CityTown = row.NzStr(EntityAddressStrings.City)
            ea.Country = row.NzStr(EntityAddressStrings.Country)
            ea.PostalCode = row.NzStr(EntityAddressStrings.PostCode)
            ea.FreightAddressCode = row.NzStr(EntityAddressStrings.FreightCode)
            ea.Comment = row.NzStr(EntityAddressStrings.Comment)
            ' Each failure is reported separately; the method fails if any address failed, but
            ' every row is still tried.
            Dim msgResult = ea.SaveRecord
            If msgResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errorsExist = True
                RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {ea.ClassNameAsWords} for entity code '{entityCode}'. {msgResult.ErrorMessage}")
            End If

            ea = Nothing

        Next

        If errorsExist Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function
    ''' <summary>
    ''' Saves one EntityCommunication per communication row of this entity, reporting failures
    ''' against the entity's line number.
    ''' </summary>
    Private Function CreateEntityCommunications(entityCommunicationDt As DataTable, entityCode As String, lineNumber As Integer, tran As Common.DbTransaction) As IMethodResult

        Dim errorsExist As Boolean
        For Each row As DataRow In entityCommunicationDt.Rows

            Dim ec As New EntityCommunication(_sysArgs, tran)

            ' properties to be imported
            ec.EntityId = GetIdFromMappingObject(EntityStrings.EntityCode, row, EntityFields)
            ' The type ID set here is what the error message below reads back through
            ' EntityCommunicationType to show its description.
            ec.EntityCommunicationTypeId = GetIdFromMappingObject(EntityCommunicationStrings.CommType, row, EntityCommunicationFields)
            ec.DeletedDate = EmptyDateValue ' cannot import an already deleted communication detail

            ec.Detail = row.NzStr(EntityCommunicationStrings.CommDetail)
            ec.Comment = row.NzStr(EntityCommunicationStrings.CommComment)
            Dim msgResult = ec.SaveRecord
            If msgResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                errorsExist = True
                ' The message includes the type description and detail, so the user can pick out
                ' which of the up to five communication blocks failed.
                RaiseUpdateDetailsEvent($"Line {lineNumber}: Error creating {ec.ClassNameAsWords} for entity code '{entityCode}'. (* CommuncationType: {ec.EntityCommunicationType.EntityCommunicationTypeDescription}  Detail: {ec.Detail} *). {msgResult.ErrorMessage}")
            End If

            ec = Nothing

        Next

        If errorsExist Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed)
        Return New MethodResult(IMethodResult.MethodResultStatus.Successful)

    End Function

End Class
