Imports System.Runtime.Serialization
Imports DorleZa.Interfaces
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Data.Common
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations

''' <summary>
''' A mapping record held in one DataRow (mDataRow), whose columns the properties read and
''' write. Saves use optimistic concurrency on ConcurTimeStamp. DeletedDate marks deletion, with
''' Constants.EmptyDateValue meaning active.
''' </summary>
<DataContract()> _
Public Class ImportProductMapping
    Inherits BaseBusinessClass

    ''' <summary>
    ''' Also used as the column for FindMember, DisplayMember and the MappingCode filter, so it
    ''' must stay a real column of the table.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "MappingCode"
    Public Const ClassNameToText = "Import Product Mapping"
    Public Const TABLE_NAME As String = "[dbo].[ImportProductMapping]"                ' The Table Name of the ImportProductMapping table

    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments
    End Function

    ''' <summary>
    ''' Maps property names to columns for filter expressions. A property not listed here throws
    ''' NotSupportedException, so any new filterable property must be added.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Dim sFieldName As String
        'Return the name of the field in the db that a Property
        'cooresponds to.  We default to the property name, and
        'assume that has been name the same as the field
        Select Case m.Name
            Case "ID"
                sFieldName = "ImportProductMappingId"
            Case "ProductId"
                sFieldName = "ProductId"
            Case "InventoryImportFormatId"
                sFieldName = "InventoryImportFormatId"
            Case "MappingCode"
                sFieldName = "MappingCode"
            Case "DeletedDate"
                sFieldName = "DeletedDate"
            Case "CreatedDateTime"
                sFieldName = "CreatedDateTime"
            Case "ConcurTimeStamp"
                sFieldName = "ConcurTimeStamp"
            Case Else
                Throw New System.NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
        GetPropertysFieldName = sFieldName
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim sb As New System.Text.StringBuilder
            'Purpose: To return a unique description
            If sb.Length > 0 Then sb.Append(", ")
            sb.Append(MappingCode)
            Return sb.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember() As String
        Get
            'Purpose: Return the field to be used for a search. 
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "ImportProductMappingId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            'Purpose: Return the field to be used for a search. 
            Return "ImportProductMappingId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
            'Purpose: Return the field to be used for a search. 
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated() As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated
        End Get
    End Property

    Public Overrides Property ID() As Object
        Get
            ' DBNull reads as 0, the value the class treats as "not saved yet". OpenRecord and
            ' DeleteRecord reject it, and RecordData marks such a record new.
            If IsDBNull(mDataRow.Item("ImportProductMappingId")) Then
                Return 0
            Else
                Return mDataRow.Item("ImportProductMappingId")
            End If
        End Get
        Set(ByVal Value As Object)
            ' Purpose: Sets the ID Property of the ImportProductMapping
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow.Item("ImportProductMappingId") = DBNull.Value
            Else
                mDataRow.Item("ImportProductMappingId") = Value
            End If
        End Set
    End Property

    '---------------------------------------------------------------'
    '                       Define Field Properties                 '
    '---------------------------------------------------------------'
    ''' <summary>This Product property is a foreign key (ProductId) to the [Product] table.</summary>
    <RadPropertyKey(TABLE_NAME, "ProductId")> _
    <Required(ErrorMessage:="Product is required")> _
    <UIHint("DDLProducts")> _
    <RadListFilter(True, 0)> _
    <DisplayName("Product")> _
    Public Property ProductId() As Integer
        Get
            Return mDataRow.Item("ProductId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("ProductId") = value
        End Set
    End Property

    Private _product As Product
    Public ReadOnly Property Product() As Product
        Get
            ' The Product is cached and reused between reads. It is only reopened when its ID
            ' differs from ProductId.
            If _product Is Nothing Then
                _product = New Product(mSysArgs, mDbTransaction)
                _product.AddNew()
            End If
            With _product
                If CInt(.ID) <> ProductId Then
                    ' -1 is the ProductId column default. It gets a blank new Product instead
                    ' of a database lookup.
                    If ProductId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(ProductId)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            ' The cache is cleared so the next read tries the open again. The
                            ' With block still holds the failed instance, so .ClassNameAsWords
                            ' below reads from it and not from the cleared field.
                            _product = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _product
        End Get
    End Property
    ''' <summary>This InventoryImportFormat property is a foreign key (InventoryImportFormatId) to the [InventoryImportFormat] table.</summary>
    <RadPropertyKey(TABLE_NAME, "InventoryImportFormatId")> _
    <Required(ErrorMessage:="Inventory Import Format is required")> _
    <UIHint("DDLInventoryImportFormats")> _
    <RadListFilter(True, 0)> _
    <DisplayName("Inventory Import Format")> _
    Public Property InventoryImportFormatId() As Integer
        Get
            Return mDataRow.Item("InventoryImportFormatId")
        End Get
        Set(ByVal value As Integer)
            mDataRow.Item("InventoryImportFormatId") = value
        End Set
    End Property

    Private _inventoryImportFormat As InventoryImportFormat
    Public ReadOnly Property InventoryImportFormat() As InventoryImportFormat
        Get
            If _inventoryImportFormat Is Nothing Then
                _inventoryImportFormat = New InventoryImportFormat(mSysArgs, mDbTransaction)
                _inventoryImportFormat.AddNew()
            End If
            With _inventoryImportFormat
                ' Cached like Product: reopened only when the cached ID differs from
                ' InventoryImportFormatId, and -1 gives a blank record.
                If CInt(.ID) <> InventoryImportFormatId Then
                    If InventoryImportFormatId = -1 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(InventoryImportFormatId)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            ' Cleared so the next read tries again. The With reference still
                            ' resolves .ClassNameAsWords below.
                            _inventoryImportFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _inventoryImportFormat
        End Get
    End Property
    ''' <summary>This MappingCode property maps to an nvarchar field (MappingCode) in the [ImportProductMapping] table.</summary>
    <RadPropertyKey(TABLE_NAME, "MappingCode")> _
    <Required(ErrorMessage:="Mapping Code is required")> _
    <StringLength(50)> _
    <DisplayName("Mapping Code")> _
    Public Property MappingCode() As String
        Get
            Return mDataRow.Item("MappingCode")
        End Get
        Set(ByVal value As String)
            ' Only the whole value is trimmed. Pieces separated by semicolons keep their inner
            ' spaces, so "A1; B2" splits into "A1" and " B2".
            mDataRow.Item("MappingCode") = Trim$(value)
        End Set
    End Property
    ''' <summary>This DeletedDate property maps to an date field (DeletedDate) in the [ImportProductMapping] table.</summary>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Deleted Date")> _
    Public Property DeletedDate() As Date
        Get
            ' There is no DBNull check. New rows get EmptyDateValue from AddNew and the column
            ' default.
            Return CDate(mDataRow.Item("DeletedDate"))
        End Get
        Set(ByVal value As Date)
            ' Nothing for a Date is 1/1/0001. It is turned into EmptyDateValue, which marks an
            ' active record; any other value marks the record deleted.
            If value = Nothing Then value = Constants.EmptyDateValue
            RecordIsDeleted = Not (value = Constants.EmptyDateValue)
            mDataRow.Item("DeletedDate") = value
        End Set
    End Property
    ''' <summary>This CreatedDateTime property maps to an date field (CreatedDateTime) in the [ImportProductMapping] table.</summary>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")> _
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")> _
    <DisplayName("Created Date Time")> _
    Public ReadOnly Property CreatedDateTime() As Date
        Get
            If IsDBNull(mDataRow.Item("CreatedDateTime")) Then
                ' Nothing here is Date.MinValue, so a missing CreatedDateTime reads as
                ' 1/1/0001.
                Return Nothing
            Else
                Return CDate(mDataRow.Item("CreatedDateTime"))
            End If
        End Get
    End Property
    ''' <summary>This ConcurTimeStamp property maps to an timestamp field (ConcurTimeStamp) in the [ImportProductMapping] table.</summary>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")> _
    <UIHint("HiddenInput")> _
    <DisplayName("Concur Time Stamp")> _
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow.Item("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return mDataRow.Item("ConcurTimeStamp")
            End If
        End Get
        Set(ByVal value As Byte())
            mDataRow.Item("ConcurTimeStamp") = value
        End Set
    End Property

    '------------------------------------'
    '     Define Class Methods           '
    '------------------------------------'

    ''' <summary>
    ''' Overrides the Base AddNew Method to set
    ''' the date fields to the current date and the
    ''' ImportProductMappingId field to 0.
    ''' </summary>
    Public Overrides Sub AddNew()
        'Purpose: Prepare a new record
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        ' The Default values of the required field(s)
        mDataRow.Item("CreatedDateTime") = DateTime.Now
        mDataRow.Item("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Overrides the Base Clone Method to set
    ''' the ImportProductMappingId field to 0 so that
    ''' a new record can be created as a duplicate
    ''' of the current record.
    ''' </summary>
    Public Overrides Sub Clone()
        ' Keeps every field value, including MappingCode and ConcurTimeStamp, and sets the key
        ' to 0 so the next save inserts. The duplicate check then compares against all rows,
        ' so a clone saved into the same format with an unchanged MappingCode fails
        ' validation.
        mbIsNew = True
        OldId = 0
        mDataRow.Item("ImportProductMappingId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Returns True If the record exists in the ImportProductMapping 
    ''' table for the given Passed In Value
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        ' Purpose: Check for existing record
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .ID() = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance supplies a blank row with this class's column defaults.
        ' FieldNames.ToArray decides which fields are set up.
        Dim sampleDataRow As DataRow = (New ImportProductMapping(mSysArgs, mDbTransaction)).mDataTable.NewRow()
        InitDataRow(dataRow, sampleDataRow, FieldNames.ToArray)
    End Sub

    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        'Return the ImportProductMapping Id that corresponds to the code passed in 
        Return MyBase.GetIdByCode(Of Int32)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        'Purpose: Return Fields names as a string() useful for
        'building dynamic sql.
        Return FieldNames.ToArray
    End Function

    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        Dim result As IMethodResult
        'Purpose: Open a record based on Value
        If CInt(value) = 0 Then
            result = New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to open record where Id has not been specified.")
        Else
            Dim filterArgs As New FilterArguments
            With filterArgs
                ' ReActivateRecord uses this method to open rows that already carry a
                ' DeletedDate, so the lookup by ID must not leave out deleted rows.
                .ClearFilterParameters()
                .ID() = CInt(value)
            End With
            result = OpenRecordByFilterArguments(filterArgs)
        End If
        Return result
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As Torvovia.Interfaces.IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Returns Records as an ImportProductMapping object
    ''' where MappingCode field matches
    ''' the Passed In mappingCode value.
    ''' </summary>
    Public Function OpenRecordByMappingCode(ByVal mappingCode As String) As IMethodResult
        'Purpose: Open a record by Code
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .MappingCode() = mappingCode
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Returns True If the record exists in the ImportProductMapping 
    ''' table for the given Code
    ''' </summary>
    Public Function RecordExistsForMappingCode(ByVal mappingCode As String) As Boolean
        'Purpose: Return True if the ImportProductMapping Code already exists
        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .MappingCode() = mappingCode
        End With
        Return RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        Dim result As IMethodResult
        Dim saveResult As IMethodResult = New MethodResult

        'Purpose: Update or Insert the record as necessary.
        Dim iDbAction As IObjectEvents.zalbeRexAction = If(mbIsNew, IObjectEvents.zalbeRexAction.Created, IObjectEvents.zalbeRexAction.Updated)

        ' For Web and WindowsService clients the whole save goes to DalvaVanProvider. No local
        ' validation or concurrency check runs in this branch, and events are only broadcast
        ' after the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WindowsService
                'The data is held remotely so call the Database remotely
                Dim dataProviderResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, dataProviderResult.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(iDbAction, ID)
                    End If
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.NotSaved
                End If
                result = dataProviderResult
            Case Else
                ' Reset on every local save, so the flag from an earlier concurrency failure
                ' does not carry over.
                ReOpenRequired = False

                'Validate before we persist
                Dim validationResults As List(Of IValidateRecordResult) = ValidateRecord()
                'Do database driven validations
                ValidateRecordUsingDatabase(validationResults)
                ' Validation runs before the HasChanges check, so an unchanged record that
                ' fails validation still returns its errors instead of Complete.
                If validationResults.Count > 0 Then
                    result = New MethodResult(validationResults)
                    Return result
                End If

                If Not HasChanges Then
                    'If there are no changes then exit without saving
                    Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                End If

                Try
                    ' Create the command object.
                    Dim cmd As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    'Save the record
                    If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                        ReOpenRequired = True
                        result = New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                        Exit Select
                    End If

                    'Update fields in the DataTable mDataRow
                    If mbIsNew Then
                        ' ReturnId comes from SCOPE_IDENTITY() in the INSERT batch, so it is
                        ' the identity from this statement's scope, not from rows inserted by
                        ' triggers.
                        mDataRow.Item("ImportProductMappingId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))
                    End If
                    If "ConcurTimeStamp".Length > 0 Then
                        ' Keeps the row version the server just produced. Without it the next
                        ' UPDATE would send the old value, match no row and report a
                        ' concurrency error.
                        mDataRow.Item("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
                    End If
                    'Do Audit
                    SaveRecordAudit(iDbAction)

                    ' The audit runs first, while the row still holds its original values
                    ' beside the new ones. AcceptChanges then makes the saved values the
                    ' originals.
                    mDataRow.AcceptChanges()

                    If broadCastEvents Then
                        Broadcast(iDbAction, ID)
                    End If
                    ' The next UPDATE and IsTimeStampCurrent find the row by OldId, not ID, so
                    ' OldId must become the saved key. mbIsNew is cleared so the next save
                    ' builds an UPDATE.
                    OldId = ID
                    mbIsNew = False
                    saveResult.Result = IMethodResult.MethodResultStatus.Complete
                Catch ex As Exception
                    ' Any exception comes back as a failed result and is not thrown, so
                    ' callers must check Result.
                    saveResult = New MethodResult("Error Saving Import Product Mapping", ex)
                End Try
                result = saveResult
        End Select
        Return result
    End Function

    Public Overrides Function SaveCheckedListData(ByVal datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues As Object(), unCheckedValues As Object(), optionalArgument As Object) As IMethodResult
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WindowsService
                'The data is held remotely so call the Database remotely
                Dim dataProviderResult As New MethodResult

                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, dataProviderResult.ErrorMessage) Then
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    dataProviderResult.Result = IMethodResult.MethodResultStatus.NotSaved
                End If
                Return dataProviderResult
            Case Else
                Dim parentIdValue As Integer = CInt(parentId)
                'CheckedValues have just been checked.  So if a record does not exist then we create one.
                Dim filterArgs As New ImportProductMapping.FilterArguments
                With filterArgs
                    For i As Integer = 0 To checkedValues.Length - 1
                        Dim ImportProductMappingId As Integer = CInt(checkedValues(i))
                        .ClearFilterParameters()
                        If Not RecordExists(filterArgs) Then
                            AddNew()
                            'Update Related fields if any

                            Dim result As IMethodResult = SaveRecord(False)
                            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                                Return result
                            End If
                        End If
                    Next

                    'UnCheckedValues have just been UnChecked.  
                    'So if a record exists for the specified 'id' and a specified 'UnCheckedValue' then we delete it.
                    For i As Integer = 0 To unCheckedValues.Length - 1
                        Dim ImportProductMappingId As Integer = CInt(unCheckedValues(i))
                        'If the record exists then delete it.
                        .ClearFilterParameters()
                        .Id() = ImportProductMappingId
                        If RecordExists(filterArgs) Then
                            EnforceDelete = True
                            Dim result As IMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                                Return result
                            End If
                        End If
                    Next
                End With
                Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
        End Select
    End Function

    '''  <summary>
    ''' Overrides the base HasChanges property.
    ''' </summary>
    Public Overrides ReadOnly Property HasChanges() As Boolean
        'Purpose: Return True/False to INdicate if object has changed and needs to be saved.
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Creates the Insert or Update command used to save the ImportProductMapping object
    ''' contents to the database.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The statement is picked by mbIsNew, but the timestamp parameter direction follows
        ' bIsInsert. SaveRecord passes mbIsNew for both, and the two must agree.
        Dim myDbCommand As DbCommand
        'Purpose: Create the appropriate command object
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        'Purpose: Build the Insert Command object.
        Dim sb As New System.Text.StringBuilder

        sb.Append("INSERT INTO [dbo].[ImportProductMapping](")
        sb.Append("ProductId")
        sb.Append(", InventoryImportFormatId")
        sb.Append(", MappingCode")
        sb.Append(", DeletedDate")
        sb.Append(") VALUES(")
        ' We Avoid primary keys which are the IDENTITY so we 
        ' dont provide a param for the PK IDENTITY field
        ' System generates new key for db and returns it (through ID Property) to user
        sb.Append(" @ProductId")
        sb.Append(", @InventoryImportFormatId")
        sb.Append(", @MappingCode")
        sb.Append(", @DeletedDate")
        ' The trailing SELECT fills the ReturnId and ConcurTimeStamp outputs with the new key
        ' and the row version the server made for the inserted row.
        sb.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ImportProductMapping] WHERE ImportProductMappingId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sb.ToString)
    End Function

    Protected Overrides Function CreateUpdateDbCommand(myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As DbCommand
        'Purpose: Build the Update Command object.
        Dim sb As New System.Text.StringBuilder
        sb.Append("UPDATE [dbo].[ImportProductMapping] SET ")
        sb.Append(SaveRecordUpdateSQLGet())
        ' Optimistic concurrency: the row is only changed if its ConcurTimeStamp is the same
        ' as when it was read.
        sb.Append(" WHERE ImportProductMappingId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        ' @ReturnId is set so updates fill the same output parameter as inserts, and
        ' @ConcurTimeStamp gets the row's current version.
        sb.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[ImportProductMapping] WHERE ImportProductMappingId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sb.ToString)
        ' OldId, not ID, names the row to update, so OldId must hold the key the row was read
        ' or last saved under.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As DbCommand, ByVal bIsInsert As Boolean)
        'Purpose: add parameters, both Insert and Update use most of the same....
        'any differences on a parameter by parameter basis.
        myDb.AddInParameter(myDbCommand, "ProductId", DbType.Int32, ProductId)
        myDb.AddInParameter(myDbCommand, "InventoryImportFormatId", DbType.Int32, InventoryImportFormatId)
        myDb.AddInParameter(myDbCommand, "MappingCode", DbType.String, MappingCode)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast needs the command to be a SqlCommand, so the Database must be a SQL Server
        ' one; otherwise CType raises InvalidCastException. On insert the timestamp is output
        ' only. On update it is InputOutput: it carries the held value into the WHERE clause
        ' and brings the new one back.
        Dim concurTimeStampParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            concurTimeStampParam.Direction = ParameterDirection.Output
        Else
            concurTimeStampParam.Direction = ParameterDirection.InputOutput
            concurTimeStampParam.Value = ConcurTimeStamp
        End If
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Field checks only. SaveRecord follows them with ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        'Purpose: Validate the record for saving
        Dim errors As New List(Of IValidateRecordResult)
        ' For an Integer, Nothing is 0. ProductId also flags its column default, -1.
        If ProductId = Nothing OrElse ProductId = -1 Then
            errors.Add(New ValidateRecordResult("ProductId", "Product must be specified."))
        End If
        If InventoryImportFormatId = Nothing Then
            errors.Add(New ValidateRecordResult("InventoryImportFormatId", "Inventory Import Format must be specified."))
        End If
        ' The setter trims, so a code of only spaces is stored empty and fails here.
        If String.IsNullOrEmpty(MappingCode) Then
            errors.Add(New ValidateRecordResult("MappingCode", "Mapping Code must be specified."))
        End If
        Return errors
    End Function

    ''' <summary>
    ''' Database checks: duplicate codes within the same import format, and a timestamp that is
    ''' out of date. It appends to the list it is given.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))
        'Purpose: Validate using data in database
        Dim mappings As String() = MappingCode.Split(";".ToCharArray)
        'No Mapping Code Can Exist which matches the existing mapping codes for that InventoryImportFormat.
        Dim parameterNames As New List(Of String)
        For i As Integer = 0 To mappings.Length - 1
            parameterNames.Add(String.Format("CHARINDEX(';' + @MappingCode{0} + ';', ';' + MappingCode + ';') > 0", i))
        Next
        Dim mappingCodeFilter As String = String.Join(" OR ", parameterNames)
        ' ImportProductMappingId <> @ID leaves out the row being saved. A new or cloned record
        ' has ID 0, so every row in the format is compared. There is no DeletedDate condition,
        ' so soft-deleted rows also count as duplicates, which is why the message points to
        ' reactivation.
        Dim cmdText As String = String.Format("SELECT COUNT(*) FROM ImportProductMapping WHERE ({0}) AND InventoryImportFormatId = @FormatId AND ImportProductMappingId <> @ID", mappingCodeFilter)
        Dim db As Microsoft.Practices.EnterpriseLibrary.Data.Database = CType(mSysArgs, SystemArguments).Db
        With db
            Dim cmd As DbCommand = .GetSqlStringCommand(cmdText)
            .AddInParameter(cmd, "FormatId", DbType.Int32, InventoryImportFormatId)
            .AddInParameter(cmd, "ID", DbType.Int32, ID)
            For i As Integer = 0 To mappings.Length - 1
                .AddInParameter(cmd, "MappingCode" & i, DbType.String, mappings(i))
            Next
            If ExecuteScalar(Of Integer)(db, cmd, 0) > 0 Then
                errors.Add(New ValidateRecordResult("MappingCode", "A record with this Mapping Code already exists.  Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End With
        ' The timestamp check runs after the duplicate check and adds to the same list, so one
        ' save can report both errors.
        If Not IsTimeStampCurrent() Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    Public Overrides Function IsTimeStampCurrent() As Boolean
        If "ConcurTimeStamp".Length = 0 Then
            Return True
        Else
            ' Compares the stored version of the row named by OldId with the value held in
            ' this object.
            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .ID() = CInt(OldId)
                .ConcurTimeStamp = ConcurTimeStamp
            End With
            Return IsTimeStampCurrent(filterArgs)
        End If
    End Function

    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult

        ' Only a boxed Integer 0 is rejected here. Nothing makes this Equals call throw, and
        ' it runs outside the Try.
        If value.Equals(0) Then
            result = New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed, "Unable to delete " & ClassNameAsWords & " & record where ImportProductMappingId has not been specified.")
        Else
            Select Case mSysArgs.ClientType
                Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WindowsService
                    'The data is held remotely so call the Database remotely
                    Dim dataProviderResult As IMethodResult = New MethodResult
                    If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, dataProviderResult.ErrorMessage) Then
                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        End If
                        dataProviderResult.Result = IMethodResult.MethodResultStatus.Complete
                    Else
                        dataProviderResult.Result = IMethodResult.MethodResultStatus.NotSaved
                    End If
                    result = dataProviderResult
                Case Else
                    Try
                        'Open the record so we can access its ParentId for auditing purposes later
                        result = OpenRecord(value)
                        'Exit now if the record has already been deleted
                        If result.Result = IMethodResult.MethodResultStatus.Complete AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then
                            Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                        End If
                        'Exit now if record not open
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            Return result
                        End If
                        'Check for a method that may affect if the record can be deleted.
                        result = DeleteRecordOK(value, True)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            Return result
                        End If
                        'Delete Child Tables
                        result = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
                        If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                            Return result
                        End If

                        Dim filterArgs As New ImportProductMapping.FilterArguments
                        'To delete a specific record, 
                        'set ClearFilterParameters to false
                        '--------------------------------------
                        'And set the properties you wish to exactly match.
                        '--------------------------------------
                        'In this case we are going to delete the record 
                        'identified by Value, which maps onto the 
                        'ImportProductMappingId property.
                        With filterArgs
                            .ClearFilterParameters()
                            .ID = value
                        End With
                        'Delete It
                        Using cmd As DbCommand = CreateDeleteDbCommand(filterArgs)
                            ExecuteNonQuery(mSysArgs, mDbTransaction, cmd)
                        End Using
                        RecordIsDeleted = True
                        'Update Audit Table
                        DeleteRecordAudit()

                        If broadCastEvents Then
                            Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                        End If
                        result = New MethodResult(IMethodResult.MethodResultStatus.Complete)
                    Catch ex As Exception
                        Dim e As SqlClient.SqlException = TryCast(ex, SqlClient.SqlException)
                        ' SqlExceptions with this Number get the foreign key constraint
                        ' message. All other exceptions get the general delete message.
                        If e IsNot Nothing AndAlso e.Number = 547 Then
                            Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                        End If
                        result = New MethodResult("Error Deleting 'Import Product Mapping' Record: " & ex.Message, ex)
                    End Try
            End Select
        End If
        Return result
    End Function

    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Starts as ValidationFailed, so a business rule that sets ErrorMessage or
        ' WarningMessage returns a failure unless it sets Complete itself.
        Dim result As New MethodResult(IMethodResult.MethodResultStatus.ValidationFailed)
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Web, ISystemArguments.ClientTypeIndex.WindowsService
                'The data is held remotely so call the Database remotely
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, result.ErrorMessage, result.WarningMessage, ignoreWarnings) Then
                    result.Result = IMethodResult.MethodResultStatus.Complete
                Else
                    result.Result = IMethodResult.MethodResultStatus.ValidationFailed
                End If
                Return result
            Case Else
                Const verb As String = "Delete"
                Dim errString As String = ClassNameAsWords

                'Excute this code if you want to enforce any business rule when deleting the record
                'Put your code in any relevant business rule
                'Return some type of message if the expected result does not happen
                'whether that is an error, a warning or info message.
                'If the result is OK, change the result.Result to Complete in your code, 
                'usually if there is no warning.
                If Len(result.ErrorMessage) > 0 Then Return result

                'Excute this code for a default rule that we will not delete the record unless we really really want to.
                'If ignoreWarnings True then Return Complete

                'If you leave the following default code here then you are indicating that
                'if ignoreWarnings is False
                'then if you are returning a warning message 
                'then the user interface will seek confirmation to proceede.
                If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Complete)
                ' Only reached when ignoreWarnings is False. A warning then stops the delete
                ' so the user interface can ask for confirmation.
                If Len(result.WarningMessage) > 0 Then Return result

                result.Result = IMethodResult.MethodResultStatus.Complete
        End Select
        Return result
    End Function

    ''' <summary>
    ''' Overrides the Base DeleteRecordsByIds Method to delete all
    ''' records from the database with ImportProductMappingId equal
    ''' to the corresponding element instance variables within the id
    ''' array.
    ''' </summary>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        Return DeleteRecordsByIds(New ImportProductMapping(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Overrides the Base DeleteAllRecords Method to delete
    ''' ALL records in the database without any criteria.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        ' Keeps the constructor's default DeletedDate parameter and broadcasts no events.
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Deletes any child records of the ImportProductMapping record. 
    ''' ImportProductMapping records have no child tables. So the method simply
    ''' returns the CoreMethodResult.Complete value from the IBaseClass.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim result As IMethodResult
        Try
            result = New MethodResult(IMethodResult.MethodResultStatus.Complete)
        Catch ex As Exception
            result = New MethodResult("Error deleting child records for Import Product Mapping", ex)
        End Try
        Return result
    End Function

    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        ' With EnforceDelete, ClearFilterParameters runs on the new arguments before the
        ' caller's filter is added. Otherwise the DeletedDate parameter added by the
        ' FilterArguments constructor stays in the filter.
        If EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    Public Function DeleteRecordsByProductId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        'Purpose: Delete the Records matching the ProductId
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .ProductId() = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Function DeleteRecordsByInventoryImportFormatId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        'Purpose: Delete the Records matching the InventoryImportFormatId
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        With filterArgs
            .InventoryImportFormatId() = value
        End With
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    Public Overrides Sub ReActivateRecord(ByVal value As Object)
        'Purpose: ReActivate a previously, Soft deleted, record.
        If Not "DeletedDate".Length = 0 Then
            'reset the DeletedDate
            Dim o As New ImportProductMapping(mSysArgs, mDbTransaction)
            ' A separate instance is opened and saved, so this object's own row and state are
            ' not changed by the reactivation.
            Dim result As IMethodResult = o.OpenRecord(value)
            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            'We take a minute off DeletedDate in case the DeletedDate is used by "active" validation,
            'in which case it would not pass without this additional fudge.
            Dim originalDeletedDate As Date = o.DeletedDate.AddMinutes(-1)
            ' Setting EmptyDateValue also clears RecordIsDeleted through the DeletedDate
            ' setter.
            o.DeletedDate = Constants.EmptyDateValue
            ' This is a full save, so all validation applies. Reactivation throws if another
            ' row in the same InventoryImportFormatId shares any of its codes, because the
            ' duplicate check also counts deleted rows.
            result = o.SaveRecord()
            If result.Result <> IMethodResult.MethodResultStatus.Complete Then
                Throw New ApplicationException(result.ErrorMessage)
            End If
            ReActivateChildRecords(value, originalDeletedDate)
        End If
    End Sub

    Public Overrides Sub ReActivateChildRecords(ByVal value As Object, ByVal originalDeletedDate As Date)
        'Purpose: To Reactivate child records deleted at the same time as the parent was deleted.
    End Sub

    ''' <summary>
    ''' Turns every matching row into an object. AsQueryable over the array means any further
    ''' LINQ operators run in memory, not as SQL.
    ''' </summary>
    Public Function ImportProductMappings() As System.Linq.IQueryable(Of ImportProductMapping)
        Return ImportProductMappings(New FilterArguments)
    End Function

    ''' <summary>
    ''' Private method which returns a collection of ImportProductMapping 
    ''' records which match the criteria specified by the filterArgs parameter.
    ''' </summary>
    Private Function ImportProductMappings(ByVal filterArgs As IFilterArguments) As System.Linq.IQueryable(Of ImportProductMapping)
        Dim importProductMappingList As New List(Of ImportProductMapping)
        'Fetch
        Const sql As String = FieldNames.OpenRecordSelect
        Dim whereClause As String = String.Empty

        Dim dataTable As DataTable
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim mapping As ImportProductMapping
        ' Each row gets its own instance, sharing this object's system arguments and
        ' transaction.
        For Each dataRow As DataRow In dataTable.Rows
            mapping = New ImportProductMapping(mSysArgs, mDbTransaction)
            mapping.OpenRecordByDataRow(dataRow)
            importProductMappingList.Add(mapping)
        Next
        Return importProductMappingList.ToArray.AsQueryable
    End Function

    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function

    Const LIST_SQL As String = "SELECT ImportProductMappingId, MappingCode As [Mapping Code] FROM [dbo].[ImportProductMapping]"
    Const LIST_SQL_ORDER_BY As String = " ORDER BY MappingCode"
    Public Overrides Function ListAsDataTable(ByVal filterArgs As Torvovia.Interfaces.IFilterArguments) As System.Data.DataTable
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WindowsService Then
            Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        Else
            'Replace the following with your own requirements
            'Alternatively, add a new element to the 
            'OptionalStringArgument Dropdown list box
            Dim sql, orderBySql, condition As String
            ' Only an empty OptionalStringArgument is supported; any other value throws
            ' SystemException.
            Select Case filterArgs.OptionalStringArgument
                Case String.Empty
                    'The basic list string, only include fields you 
                    'need for the combo control.
                    sql = LIST_SQL
                    'A list of the fields you want, usually, just the 
                    'primary key, and the display field
                    orderBySql = LIST_SQL_ORDER_BY
                    'If you leave this empty, you will get
                    'ColumnName ASC
                    'Use this area to specify Ascending or Descending
                    condition = String.Empty
                Case Else
                    Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
            End Select
            Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
            Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause, orderBySql, condition)
                Return ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
            End Using
        End If
    End Function

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New ImportProductMapping.FilterArguments)
    End Function

    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'Replace the following with your own requirements
        'Alternatively, add a new element to the 
        'OptionalStringArgument Dropdown list box
        Dim sqlBase, orderBySql, condition As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                'The basic list string, only include fields you 
                'need for the combo control.
                condition = String.Empty
                orderBySql = String.Empty
                ' LEFT OUTER JOIN keeps mappings whose Product row is missing, with a NULL
                ' Product column. The combo shows ProductDescription, not MappingCode.
                sqlBase = "SELECT  [dbo].[ImportProductMapping].ImportProductMappingId As [ID], [dbo].[Product].ProductDescription AS [Product] " & _
                        "FROM [dbo].[ImportProductMapping] " & _
                " LEFT OUTER JOIN [dbo].[Product] ON [dbo].[ImportProductMapping].ProductId = [dbo].[Product].ProductId"

                'A list of the fields you want, usually, just the 
                'primary key, and the display field
                orderBySql = " ORDER BY dbo.Product.ProductDescription ASC"
                'If you leave this empty, you will get
                'ColumnName ASC
                'Use this area to specify Ascending or Descending
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim whereClause As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sqlBase, whereClause, orderBySql, condition)
    End Function

    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        ' Here uniqueness is on MappingCode alone within the DataTable, not per
        ' InventoryImportFormatId as in ValidateRecordUsingDatabase.
        Dim fieldNames As String() = {"MappingCode"}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

    ''' <summary>
    ''' Overrides the FetchList Function in the 
    ''' Base Class to return a Dataset of ImportProductMapping
    ''' records.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' This is the main Fetch method used to display a list of ImportProductMapping objects.
    ''' </summary>
    ''' <param name="filterArgs">The CriteriaArgs instance identifies the data to be returned. It consists of a number of 
    ''' FilterArgument objects, each of which consists of an ArithmeticOperator and a FilterValue object. 
    ''' Each FilterValue object contains both a mapped ColumnName and the data that identifies which records are being searched for.</param>
    ''' <param name="orderBySql">A SQL string identifying the sort order of the data being returned.</param>
    ''' <returns>This method returns data as a Dataset without transforming into a list of business objects.</returns>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        If filterArgs Is Nothing Then filterArgs = New FilterArguments()
        'Replace the following with your own requirements 
        'Alternatively, add a new element to the 
        'OptionalStringArgument Dropdown list box
        Dim sql, condition, sqlBase, whereClause As String
        Select Case filterArgs.OptionalStringArgument
            Case String.Empty
                'The basic list string, only include fields you 
                'need for the combo control.
                sql = "SELECT " & _
                      "[dbo].[ImportProductMapping].ImportProductMappingId AS [ID], " & _
                      "[dbo].[Product].ProductId, " & _
                      "[dbo].[Product].ProductDescription AS [Product], " & _
                      "[dbo].[InventoryImportFormat].InventoryImportFormatId, " & _
                      "[dbo].[InventoryImportFormat].InventoryImportFormatDescription AS [Inventory Import Format], " & _
                      "[dbo].[ImportProductMapping].MappingCode AS [Mapping Code], " & _
                      "[dbo].[ImportProductMapping].DeletedDate AS [Deleted Date], " & _
                      "[dbo].[ImportProductMapping].ConcurTimeStamp AS [Concur Time Stamp] " & _
                    "FROM [dbo].[ImportProductMapping] " & _
                    " INNER JOIN dbo.[Product] ON [dbo].[ImportProductMapping].[ProductId] = dbo.[Product].[ProductId]" & _
                    " INNER JOIN dbo.[InventoryImportFormat] ON [dbo].[ImportProductMapping].[InventoryImportFormatId] = dbo.[InventoryImportFormat].[InventoryImportFormatId]"
                'Any condition to restrict rows, usually empty
                condition = String.Empty
                'A list of the fields you want, usually, just the 
                'primary key, and the display field
                'sqlBase is generally empty, so code is redundunt, but 
                'is included for completeness
                sqlBase = String.Empty
                'If you leave this empty, you will get
                'ColumnName ASC
                'Use this area to specify Ascending or Descending
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        whereClause = CreateWhereFromArrayList(filterArgs)

        Return FetchList(filterArgs, sql, whereClause, orderBySql, sqlBase)
    End Function

    ''' <summary>
    ''' This is the main Fetch method used to execute any Named Fetches.
    ''' </summary>
    ''' <param name="fetchName">String containing the name of the required Fetch.</param>
    ''' <param name="filterArgs">The CriteriaArgs instance identifies the data to be returned. It consists of a number of 
    ''' FilterArgument objects, each of which consists of an ArithmeticOperator and a FilterValue object. 
    ''' Each FilterValue object contains both a mapped ColumnName and the data that identifies which records are being searched for.</param>
    ''' <returns>This method returns data as a Dataset without transforming into a list of business objects.</returns>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As System.Data.DataSet
        'Replace the following section to handle the different 
        'fetches that are supported by your application. 
        'Alternatively, add new elements to the 
        'FetchName Dropdown list box
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WindowsService Then
            Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        Else
            ' No fetch names are defined for local clients, so every name throws
            ' SystemException.
            Select Case fetchName
                Case Else
                    Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
            End Select
        End If
    End Function

    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WindowsService Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        Else
            ' Unlike FetchDataSet, an unknown name is reported through errmsg and a False
            ' result instead of an exception.
            Select Case methodName
                Case Else
                    errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                    Return False
            End Select
        End If
    End Function
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        If mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.Web OrElse mSysArgs.ClientType = ISystemArguments.ClientTypeIndex.WindowsService Then
            Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        Else
            'Replace the following section to handle the different 
            'fetches that are supported by your application. 
            'Alternatively, add new elements to the 
            'FetchName Dropdown list box
            Select Case fetchName
                Case Else
                    errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                    Return False
            End Select
        End If
    End Function
    Public Function ListAsImportProductMappings() As List(Of ImportProductMapping)
        'Purpose: Return All rows (as a dataset) that match the filterArgs
        Return ListAsImportProductMappings(Nothing)
    End Function

    ''' <summary>
    ''' Private method which returns a collection of ImportProductMapping 
    ''' records which match the criteria specified by the filterArgs parameter.
    ''' </summary>
    Private Function ListAsImportProductMappings(ByVal filterArgs As IFilterArguments) As List(Of ImportProductMapping)
        Dim importProductMappingList As New List(Of ImportProductMapping)
        'Fetch
        Const sql As String = FieldNames.OpenRecordSelect
        Dim whereClause As String = String.Empty

        Dim dataTable As DataTable
        Using cmd As DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sql, whereClause)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, cmd)
        End Using
        Dim mapping As ImportProductMapping
        For Each dataRow As DataRow In dataTable.Rows
            mapping = New ImportProductMapping(mSysArgs, mDbTransaction)
            mapping.OpenRecordByDataRow(dataRow)
            importProductMappingList.Add(mapping)
        Next
        Return importProductMappingList
    End Function
    Public Function ImportProductMappingsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ImportProductMapping)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' Keeps rows whose DeletedDate is on or after deletedDate. Passing the current
            ' date returns the active rows, whose DeletedDate is EmptyDateValue (as long as
            ' that is not earlier), plus rows deleted from that date on. A row deleted two
            ' days after deletedDate is returned; one deleted a day before is not.
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return ImportProductMappings(filterArgs)
    End Function
    Public Function ListAsDataTableByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsImportProductMappingsByProductId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ImportProductMapping)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return ListAsImportProductMappings(filterArgs)
    End Function
    Public Function FetchListForComboControlByProductId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function ImportProductMappingsByInventoryImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As System.Linq.IQueryable(Of ImportProductMapping)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InventoryImportFormatId() = value
        End With
        Return ImportProductMappings(filterArgs)
    End Function
    Public Function ListAsDataTableByInventoryImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InventoryImportFormatId() = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsImportProductMappingsByInventoryImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of ImportProductMapping)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InventoryImportFormatId() = value
        End With
        Return ListAsImportProductMappings(filterArgs)
    End Function
    Public Function FetchListForComboControlByInventoryImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InventoryImportFormatId() = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Function ImportProductMappingsByDeletedDate(ByVal value As Date) As System.Linq.IQueryable(Of ImportProductMapping)
        Dim filterArgs As New FilterArguments
        With filterArgs
            ' The same on-or-after DeletedDate rule, with no other filter.
            .DeletedDate(">=") = value
        End With
        Return ImportProductMappings(filterArgs)
    End Function
    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsDataTable(filterArgs)
    End Function
    Public Function ListAsImportProductMappingsByDeletedDate(ByVal value As Date) As List(Of ImportProductMapping)
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return ListAsImportProductMappings(filterArgs)
    End Function
    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return FetchListForComboControl(filterArgs)
    End Function
    Public Overloads Function RecordCountByProductId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .ProductId() = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Overloads Function RecordCountByInventoryImportFormatId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = deletedDate
            .InventoryImportFormatId() = value
        End With
        Return RecordCount(filterArgs)
    End Function
    Public Overloads Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments
        With filterArgs
            .DeletedDate(">=") = value
        End With
        Return RecordCount(filterArgs)
    End Function

    Public Sub New()
        MyBase.New
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        ' User only wants to read data, so a transaction is not used.
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
    Protected Overrides Sub NewCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)

        ' ClassNameAsWords is used in the open and delete error messages.
        ClassNameAsWords = ClassNameToText
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' The column list and order must match FieldNames.OpenRecordSelect, FieldNames.ToArray and
    ''' the columns built in mDataTableInit. Change them together.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        'ImportProductMapping all fields, in this order
        Return "SELECT  " & _
               "ImportProductMappingId, " & _
               "ProductId, " & _
               "InventoryImportFormatId, " & _
               "MappingCode, " & _
               "DeletedDate, " & _
               "CreatedDateTime, " & _
               "ConcurTimeStamp " & _
            "FROM [dbo].[ImportProductMapping]"
    End Function

    Public Overrides Property RecordData() As System.Collections.Generic.Dictionary(Of Object, Object)
        Get
            'Purpose: This function is used to copy an array of data, 
            'usually used by AutoMapper to copy to/from the web client
            'NB: Used by AutoMapper.
            Return DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As System.Collections.Generic.Dictionary(Of Object, Object))
            ' The incoming values are copied first and state is then worked out from them. A
            ' nonzero ImportProductMappingId becomes OldId, so the next save updates that row;
            ' 0 makes the record new.
            If mDataRow Is Nothing Then NewData()
            RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow.Item("ImportProductMappingId")) = 0)
            ' The deleted state is worked out again from the copied DeletedDate, not taken
            ' from the caller.
            RecordIsDeleted = Not (DeletedDate = Constants.EmptyDateValue)
        End Set
    End Property

    Protected Overrides Sub mDataTableInit()
        ' Purpose Create dataTable format (ImportProductMapping Table)
        'ImportProductMapping table is in DataTable Order
        mDataTable = New DataTable
        With mDataTable
            'with default data
            Dim dataColumn As DataColumn
            'ImportProductMappingId
            dataColumn = New DataColumn("ImportProductMappingId", GetType(System.Int32))
            ' 0 marks a record that has not been saved, throughout the class.
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            'ProductId
            dataColumn = New DataColumn("ProductId", GetType(System.Int32))
            ' The Product property treats -1 as "no product" and returns a blank Product for
            ' it.
            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)
            'InventoryImportFormatId
            dataColumn = New DataColumn("InventoryImportFormatId", GetType(System.Int32))
            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            'MappingCode
            dataColumn = New DataColumn("MappingCode", GetType(System.String))
            dataColumn.DefaultValue = ""
            .Columns.Add(dataColumn)
            'DeletedDate
            dataColumn = New DataColumn("DeletedDate", GetType(System.DateTime))
            dataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dataColumn)
            'CreatedDateTime
            dataColumn = New DataColumn("CreatedDateTime", GetType(System.DateTime))
            .Columns.Add(dataColumn)
            'ConcurTimeStamp
            dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))
            ' A Nothing default is stored as DBNull, so ConcurTimeStamp reads as Nothing until
            ' an open or a save fills it.
            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)
        End With
    End Sub

    ''' <summary>
    ''' Filter arguments for this table. The constructor always adds the default DeletedDate
    ''' parameter, so every new instance starts with it.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        ''' <summary>The ImportProductMappingId filter property maps onto the ImportProductMappingId fields in the ImportProductMapping table.</summary>
        Public Overloads Property Id(Optional ByVal arithOperator As String = "="c) As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ImportProductMappingId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ImportProductMappingId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>The ProductId filter property maps onto the ProductId fields in the ImportProductMapping table.</summary>
        Public Property ProductId(Optional ByVal arithOperator As String = "="c) As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "ProductId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "ProductId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>The InventoryImportFormatId filter property maps onto the InventoryImportFormatId fields in the ImportProductMapping table.</summary>
        Public Property InventoryImportFormatId(Optional ByVal arithOperator As String = "="c) As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "InventoryImportFormatId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "InventoryImportFormatId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>The MappingCode filter property maps onto the MappingCode fields in the ImportProductMapping table.</summary>
        Public Property MappingCode(Optional ByVal arithOperator As String = "="c) As String
            Get
                ' Uses DISPLAY_FIELDNAME as the column, so changing that constant also changes
                ' the column this filter uses.
                Return GetFilterValue(Of String)(TABLE_NAME, DISPLAY_FIELDNAME, "")
            End Get
            Set(ByVal value As String)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.String, value, arithOperator)
            End Set
        End Property

        ''' <summary>The DeletedDate filter property maps onto the DeletedDate fields in the ImportProductMapping table.</summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "="c) As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Set the DeletedDate property to a date range between
        ''' fromDate and toDate.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        ''' <summary>The CreatedDateTime filter property maps onto the CreatedDateTime fields in the ImportProductMapping table.</summary>
        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "="c) As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property
        ''' <summary>
        ''' Set the CreatedDateTime property to a date range between
        ''' fromDate and toDate.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As Date, ByVal toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>The ConcurTimeStamp filter property maps onto the ConcurTimeStamp fields in the ImportProductMapping table.</summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "="c) As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        Public Sub New()
            MyBase.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    Public Class FieldNames
        Public Const Id As String = "ImportProductMappingId"
        Public Const ImportProductMappingId As String = "ImportProductMappingId"
        Public Const ProductId As String = "ProductId"
        Public Const InventoryImportFormatId As String = "InventoryImportFormatId"
        Public Const MappingCode As String = "MappingCode"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        'OpenRecordSelect
        Public Const OpenRecordSelect As String = "SELECT  ImportProductMappingId, ProductId, InventoryImportFormatId, MappingCode, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[ImportProductMapping]"
        ''' <summary>
        ''' Same order as OpenRecordSelect and the DataTable columns.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return {ImportProductMappingId, ProductId, InventoryImportFormatId, MappingCode, DeletedDate, CreatedDateTime, ConcurTimeStamp}
        End Function
    End Class
End Class
