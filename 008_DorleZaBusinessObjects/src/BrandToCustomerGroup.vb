' Maps one row of the [dbo].[BrandToCustomerGroup] link table, which pairs a customer group id
' with a brand id, onto a business object whose state lives in the single DataRow mDataRow built
' from the columns in mDataTableInit. Typed properties read and write that row, and the
' CustomerGroup and Brand properties open the related objects on demand from the stored ids.
' SaveRecord validates the row locally and against the database, then runs a generated INSERT or
' an UPDATE guarded by ConcurTimeStamp, and writes the returned id and timestamp back into the
' row. OldId carries the key of the loaded row between loading, the timestamp check and the
' UPDATE's WHERE clause. For Silverlight2 and Wcf client types, saving, deleting, listing,
' data-set fetches and generic operations are handed to mSysArgs.DalvaVanProvider instead of the
' database. The nested FilterArguments class builds the column conditions that most open,
' existence, list, count and delete methods pass to the Torvovia.Core.Data helpers.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Common
Imports System.Runtime.Serialization
Imports DorleZa.DapperObjects.BusinessObjects
Imports DorleZa.Interfaces
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Text
Imports System.Reflection

''' <summary>
''' Business object for one brand-to-customer-group link; the DataContract attribute lets it take
''' part in DataContract serialization.
''' </summary>
<DataContract()>
Public Class BrandToCustomerGroup
    Inherits BaseBusinessClass

#Region "Public Constants"

    ''' <summary>
    ''' Column that FindMember and DisplayMember report and that several SQL strings and filters
    ''' address by this constant, so renaming it changes all of them together.
    ''' </summary>
    Public Const DISPLAY_FIELDNAME As String = "CustomerGroupId"
    ''' <summary>
    ''' Assigned to ClassNameAsWords in NewCommon and therefore appears in delete and open error
    ''' messages.
    ''' </summary>
    Public Const ClassNameToText As String = "Brand To Customer Group"
    ''' <summary>
    ''' Schema-qualified table name used as the table key for every FilterArguments condition and
    ''' every RadPropertyKey attribute.
    ''' </summary>
    Public Const TABLE_NAME As String = "[dbo].[BrandToCustomerGroup]"

#End Region

#Region "Private Members"

    ''' <summary>
    ''' Cache for the CustomerGroup property; it is reopened whenever CustomerGroupId no longer
    ''' matches its ID, and cleared if that open fails.
    ''' </summary>
    Private _customerGroup As CustomerGroup
    ''' <summary>
    ''' Cache for the Brand property, kept in step with BrandId the same way through Model.Id.
    ''' </summary>
    Private _brand As DorleZa.DapperObjects.BusinessObjects.Brand
    ''' <summary>
    ''' When True and the object is new, ValidateRecordUsingDatabase skips the duplicate pair count;
    ''' the timestamp check still runs.
    ''' </summary>
    Public SkipDbUniquesness As Boolean
    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."
    ''' <summary>
    ''' Default query for ListAsDataTable; it returns only the key and the raw CustomerGroupId under
    ''' the alias [Customer Group], without joining any description.
    ''' </summary>
    Private Const LIST_SQL As String = "SELECT BrandToCustomerGroupId, CustomerGroupId As [Customer Group] FROM [dbo].[BrandToCustomerGroup]"
    ''' <summary>
    ''' Appended by ListAsDataTable so the default list comes back ordered by the numeric customer
    ''' group id.
    ''' </summary>
    Private Const LIST_SQL_ORDER_BY As String = " ORDER BY CustomerGroupId"

#End Region


    ''' <summary>
    ''' Gives base-class code a filter of this class's own type, so the default deleted-date
    ''' parameter from the FilterArguments constructor is present.
    ''' </summary>
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

#Region "Public Shared Fuctions"

    ''' <summary>
    ''' Translates a property name from a filter expression into its table column; for example a
    ''' member named "ID" maps to "BrandToCustomerGroupId", while "CustomerGroup" or "Brand" fall
    ''' through to the exception because only the six column-backed names are accepted.
    ''' </summary>
    Public Shared Function GetPropertysFieldName(m As MemberInfo) As String
        Dim fieldName As String
        Select Case m.Name
            Case "ID"
                fieldName = "BrandToCustomerGroupId"

            Case DISPLAY_FIELDNAME 'Set Based On Actual Code Field Name in the Table
                fieldName = DISPLAY_FIELDNAME

            Case "BrandId"
                fieldName = "BrandId"

            Case "DeletedDate"
                fieldName = "DeletedDate"

            Case "CreatedDateTime"
                fieldName = "CreatedDateTime"

            Case "ConcurTimeStamp"
                fieldName = "ConcurTimeStamp"

            ' Any property not listed, including the navigation properties, is rejected rather
            ' than passed through as a column name.
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")

        End Select
        Return fieldName
    End Function

#End Region

#Region "Non Database Columns"

    ''' <summary>
    ''' Returns False, switching this type off for the base class's generic UI.
    ''' </summary>
    Public Overrides ReadOnly Property GenericUIEnabled() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Joins the key, the customer group's description and the brand's description with ", "; for
    ''' example an ID of 5 gives "5, " followed by the two related descriptions. Reading this opens
    ''' both related objects, so it can hit the database and throw ApplicationException when either
    ''' id cannot be opened.
    ''' </summary>
    Public Overrides ReadOnly Property UniqueDescription() As String
        Get
            Dim strDescription As New StringBuilder
            ' The builder is still empty here, so no leading separator is written; the two later
            ' checks always find text and add ", ".
            If strDescription.Length > 0 Then
                strDescription.Append(", ")
            End If
            strDescription.Append(ID.ToString)
            If strDescription.Length > 0 Then
                strDescription.Append(", ")
            End If
            strDescription.Append(CustomerGroup.UniqueDescription)
            If strDescription.Length > 0 Then
                strDescription.Append(", ")
            End If
            strDescription.Append(Brand.UniqueDescription)
            Return strDescription.ToString
        End Get
    End Property

    ''' <summary>
    ''' Both lookup names point at CustomerGroupId, so searches and display bind to the raw id
    ''' column rather than a description.
    ''' </summary>
    Public Overrides ReadOnly Property FindMember() As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    ''' <summary>
    ''' PrimaryKeyFieldName and ValueMember both name the identity column that CreateInsertDbCommand
    ''' fills from SCOPE_IDENTITY.
    ''' </summary>
    Public Overrides ReadOnly Property PrimaryKeyFieldName() As String
        Get
            Return "BrandToCustomerGroupId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember() As String
        Get
            Return "BrandToCustomerGroupId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember() As String
        Get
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

#End Region


#Region "Fields"

    ''' <summary>
    ''' Primary key stored in the row; it stays 0 on a new object until SaveRecord copies the
    ''' ReturnId output parameter into it.
    ''' </summary>
    Public Overrides Property ID() As Object
        Get
            ' A DBNull key reads as 0, which OpenRecord and DeleteRecord treat as "not specified".
            If IsDBNull(mDataRow("BrandToCustomerGroupId")) Then Return 0
            Return mDataRow("BrandToCustomerGroupId")
        End Get
        Set(ByVal Value As Object)
            ' Both Nothing and DBNull store DBNull, so the getter then reports 0.
            If Value Is Nothing OrElse IsDBNull(Value) Then
                mDataRow("BrandToCustomerGroupId") = System.DBNull.Value
            Else
                mDataRow("BrandToCustomerGroupId") = Value
            End If
        End Set
    End Property

''' <summary>
''' Foreign key to the customer group; the attributes drive display name, the required-field
''' message, the DDLCustomerGroups editor hint and list filtering.
''' </summary>
<DisplayName("Customer Group"), RadPropertyKey(TABLE_NAME, DISPLAY_FIELDNAME), Required(ErrorMessage:="Customer Group is required"), UIHint("DDLCustomerGroups"), RadListFilter(True)>
    Public Property CustomerGroupId() As Integer
        Get
            ' The column default is -1, so an unset value reads as -1, which ValidateRecord
            ' rejects and the CustomerGroup property treats as a blank record.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(ByVal Value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a CustomerGroup that matches CustomerGroupId, sharing this object's system arguments
    ''' and transaction; the first call creates a blank one with AddNew before the id comparison.
    ''' </summary>
    Public ReadOnly Property CustomerGroup() As CustomerGroup
        Get
            If _customerGroup Is Nothing Then
                _customerGroup = New CustomerGroup(mSysArgs, mDbTransaction)
                _customerGroup.AddNew()
            End If
            With _customerGroup
                ' Only reloads when the cached object's ID differs, so repeated reads with an
                ' unchanged id do no database work; for example CustomerGroupId 12 against a
                ' cached ID of 9 triggers OpenRecord(12).
                If CInt(.ID) <> CustomerGroupId Then
                    ' -1 is the column default for an unset id, so it yields a blank new record
                    ' instead of a lookup that would fail.
                    If CustomerGroupId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(CustomerGroupId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Dropping the cache before throwing makes the next read start again
                            ' from a fresh object rather than reuse a half-loaded one.
                            _customerGroup = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _customerGroup
        End Get
    End Property

<DisplayName("Brand"), RadPropertyKey(TABLE_NAME, "BrandId"), Required(ErrorMessage:="Brand is required"), UIHint("DDLBrands"), RadListFilter(True)>
    Public Property BrandId() As Integer
        Get
            Return mDataRow("BrandId")
        End Get
        Set(ByVal Value As Integer)
            mDataRow("BrandId") = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy lookup as CustomerGroup, but the cached Brand's key is read from Model.Id and its
    ''' error text uses ClassNameToText.
    ''' </summary>
    Public ReadOnly Property Brand() As DorleZa.DapperObjects.BusinessObjects.Brand
        Get
            If _brand Is Nothing Then
                _brand = New DorleZa.DapperObjects.BusinessObjects.Brand(mSysArgs, mDbTransaction)
                _brand.AddNew()
            End If
            With _brand
                ' A mismatch between Model.Id and BrandId reopens the brand; -1 gives a blank new
                ' brand instead.
                If CInt(.Model.Id) <> BrandId Then
                    If BrandId = -1 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(BrandId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            _brand = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameToText + " record. " + res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _brand
        End Get
    End Property

''' <summary>
''' Soft-delete marker; rows that are not deleted hold Constants.EmptyDateValue, which AddNew and
''' the column default both store.
''' </summary>
<DisplayName("Deleted Date"), RadPropertyKey(TABLE_NAME, "DeletedDate"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Property DeletedDate() As DateTime
        Get
            Return mDataRow("DeletedDate")
        End Get
        Set(ByVal Value As DateTime)
            ' Date.MinValue, the default for an unassigned DateTime, is normalised to the
            ' empty-date value so it never counts as a deletion.
            If Value = Date.MinValue Then
                Value = Constants.EmptyDateValue
            End If
            ' Keeps RecordIsDeleted in step with the stored date; any value other than the empty
            ' date marks the record as deleted.
            RecordIsDeleted = Value <> Constants.EmptyDateValue
            mDataRow("DeletedDate") = Value
        End Set
    End Property

''' <summary>
''' Set locally by AddNew to the client's DateTime.Now; the INSERT statement does not list this
''' column, so that local value is not sent to the table. DBNull reads as Date.MinValue.
''' </summary>
<DisplayName("Created Date Time"), RadPropertyKey(TABLE_NAME, "CreatedDateTime"), DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public ReadOnly Property CreatedDateTime() As DateTime
        Get
            If IsDBNull(mDataRow("CreatedDateTime")) Then Return Date.MinValue
            Return mDataRow("CreatedDateTime")
        End Get

    End Property

''' <summary>
''' Row version used for optimistic concurrency: sent as InputOutput on UPDATE, returned as Output
''' on INSERT, and compared by IsTimeStampCurrent. DBNull reads as Nothing.
''' </summary>
<DisplayName("Concur Time Stamp"), RadPropertyKey(TABLE_NAME, "ConcurTimeStamp"), UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then Return Nothing
            Return mDataRow("ConcurTimeStamp")
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

#End Region


#Region "Database Operations"

    ''' <summary>
    ''' Starts a new record: marks the object new, resets OldId to 0 and replaces mDataRow, so any
    ''' earlier row data on this object is discarded.
    ''' </summary>
    Public Overrides Sub AddNew()
        MyBase.mbIsNew = True
        OldId = 0
        RecordIsDeleted = False

        ' The new row carries the column defaults from mDataTableInit: key 0, both foreign ids -1,
        ' the empty deleted date and no timestamp.
        mDataRow = Me.CreateDataRow()

        mDataRow("CreatedDateTime") = DateTime.Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Turns the loaded record into an unsaved copy: the field values stay, but key 0, OldId 0 and
    ''' the new flag make the next SaveRecord insert a new row rather than update the original.
    ''' </summary>
    Public Overrides Sub Clone()
        MyBase.mbIsNew = True
        OldId = 0
        mDataRow("BrandToCustomerGroupId") = 0
    End Sub

    Public Overrides Function RecordExists(ByVal filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Existence check by primary key; DBNull means no record, while any other value must convert
    ''' with CInt or an exception is thrown.
    ''' </summary>
    Public Overrides Function RecordExists(ByVal value As Object) As Boolean
        If IsDBNull(value) Then Return False
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Builds an empty row from a throwaway instance's table so the base InitDataRow can set up the
    ''' caller's row against the six columns listed in FieldNames.
    ''' </summary>
    Public Overrides Sub InitDataRow(ByRef dataRow As DataRow)
        Dim tempDataRow As DataRow
        Dim tempDataObject As New BrandToCustomerGroup(mSysArgs, mDbTransaction)
        tempDataRow = tempDataObject.mDataTable.NewRow()
        Me.InitDataRow(dataRow, tempDataRow, FieldNames.ToArray())
    End Sub

    ''' <summary>
    ''' Delegates to the base code lookup with an Integer key type.
    ''' </summary>
    Public Overloads Function GetIdByCode(ByVal value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    Public Overrides Function GetFieldNames() As String()
        Return FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Opens one record by primary key through the filter path, so the same FilterArguments rules
    ''' apply as for any filtered open.
    ''' </summary>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' CInt(Nothing) is 0 as well, so both an empty and a zero key return UserAbort without
        ' touching the database; a non-numeric string makes CInt throw.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.UserAbort, "Unable to open record where Id has not been specified.")

        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Opens a record only when all three values match; a key whose stored pair differs from the
    ''' given customer group and brand finds nothing.
    ''' </summary>
    Public Function OpenRecordByIdCustomerGroupIdBrandId(ByVal id As Integer, customerGroupId As Integer, brandId As Integer) As IMethodResult
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = id
            .CustomerGroupId("=") = customerGroupId
            .BrandId("=") = brandId
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' True only when a row has this key and exactly this customer group and brand pair.
    ''' </summary>
    Public Function RecordExistsForIdCustomerGroupIdBrandId(ByVal id As Integer, customerGroupId As Integer, brandId As Integer) As Boolean
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = id
            .CustomerGroupId("=") = customerGroupId
            .BrandId("=") = brandId
        End With
        Return Me.RecordExists(filterArgs)
    End Function

    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function
    ''' <summary>
    ''' For Silverlight and WCF clients the save goes through DalvaVanProvider. Validation, the
    ''' concurrency check and audit are not run locally for those clients.
    ''' </summary>
    Public Overrides Function SaveRecord(ByVal broadCastEvents As Boolean) As IMethodResult
        ' The action is chosen before saving, from the new flag, so broadcasts report Add for
        ' inserts and Update for updates even though the flag is cleared afterwards.
        Dim resMeth As IMethodResult = New MethodResult
        Dim eAction As IObjectEvents.zalbeRexAction
        If MyBase.mbIsNew Then eAction = IObjectEvents.zalbeRexAction.Add Else eAction = IObjectEvents.zalbeRexAction.Update

        ' Remote client types save through the provider and return at once; none of the local
        ' steps below run for them.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                Dim resultWCF As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, resultWCF.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If
                    resultWCF.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultWCF.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return resultWCF
        End Select

        ' Cleared at the start so only a concurrency failure in this save leaves it set.
        MyBase.ReOpenRequired = False
        ' Local field checks run first and the database checks add to the same list, so the caller
        ' gets all errors together and nothing is written while any error exists.
        Dim lstErrors As List(Of IValidateRecordResult) = Me.ValidateRecord()
        Me.ValidateRecordUsingDatabase(lstErrors)
        If lstErrors.Count > 0 Then
            Return New MethodResult(lstErrors)
        Else
            ' With no pending changes the save reports Success without building or running any
            ' command.
            If Not HasChanges Then
                'No changes made to the database. Inform the user. 
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            Else
                Try
                    ' mbIsNew selects INSERT or UPDATE and also sets the timestamp parameter's
                    ' direction, so both agree for this call.
                    Dim dbCommand As DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
                    ' Zero affected rows means the UPDATE's key plus timestamp condition matched
                    ' nothing, typically because another save changed the row first;
                    ' ReOpenRequired tells the caller to reload.
                    If Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand) = 0 Then
                        MyBase.ReOpenRequired = True
                        Return New MethodResult(IMethodResult.MethodResultStatus.ConcurrencyError)
                    End If
                    'Fetch the inserted row's id if we're inserting
                    If MyBase.mbIsNew Then mDataRow("BrandToCustomerGroupId") = CInt(mDb.GetParameterValue(dbCommand, "ReturnId"))
                    'Fetch the updated/inserted row's Concur Time Stamp from our Non-Query & update into our datatable
                    If "ConcurTimeStamp".Length > 0 Then
                        ' The literal string is never empty, so this always copies the new row
                        ' version from the output parameter, keeping the next UPDATE's timestamp
                        ' condition valid.
                        mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(dbCommand, "ConcurTimeStamp")
                    End If

                    ' Auditing runs before AcceptChanges, while the row still holds its pending
                    ' changes.
                    SaveRecordAudit(eAction)
                    mDataRow.AcceptChanges()
                    'broadcast event informing other systems of the change
                    If broadCastEvents Then
                        Broadcast(eAction, ID)
                    End If

                    ' From here on OldId points at the saved row, so the next UPDATE's WHERE
                    ' clause and IsTimeStampCurrent target it; after an insert this is the new
                    ' identity value.
                    OldId = ID 'Watch here. OldId is required for save process

                    ' Cleared only on success; if an exception is caught the object stays marked
                    ' new and OldId keeps its earlier value.
                    mbIsNew = False
                    resMeth.Result = IMethodResult.MethodResultStatus.Success
                Catch ex As Exception
                    ' Any failure while building, running or auditing the command becomes an error
                    ' result rather than an exception for the caller.
                    resMeth = New MethodResult("Error Saving Brand To Customer Group", ex)
                End Try
                Return resMeth
            End If
        End If

    End Function

    ''' <summary>
    ''' Synchronises the link rows for one parent against a checked list: each checked id gets a
    ''' link row if missing, and each unchecked id has its link rows deleted. The parent is a brand
    ''' or a customer group depending on parentObjectTypeName.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(
        ByVal datObject As IDataObject, ByVal parentObjectTypeName As String,
        ByVal parentId As Object, ByVal checkedValues() As Object,
        ByVal unCheckedValues() As Object, ByVal optionalArgument As Object) As IMethodResult

        ' Remote client types hand the whole synchronisation to the provider and return its
        ' outcome.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                Dim resultWCF As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, resultWCF.ErrorMessage) Then
                    resultWCF.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultWCF.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return resultWCF
        End Select

        ' The parent id is converted to Integer implicitly; for example a parent type name ending
        ' in the Brand class name with parentId 7 and checkedValues {3, 4} produces the pairs
        ' (brand 7, group 3) and (brand 7, group 4).
        Dim iParentId As Integer = parentId
        ' Any other type name, including Nothing, treats the parent as a customer group and the
        ' list values as brand ids.
        Dim parentIsBrand As Boolean = parentObjectTypeName IsNot Nothing AndAlso parentObjectTypeName.EndsWith(GetType(DorleZa.DapperObjects.BusinessObjects.Brand).Name)
        Dim filterArgs As New FilterArguments()
        With filterArgs
            Dim i As Integer
            ' Each pass clears the filter and sets the pair again, so one filter object is reused
            ' for every value.
            For i = 0 To checkedValues.Length - 1
                Dim currValue As Integer = checkedValues(i)
                .ClearFilterParameters()
                If parentIsBrand Then
                    .BrandId("=") = iParentId : .CustomerGroupId("=") = currValue
                Else
                    .CustomerGroupId("=") = iParentId : .BrandId("=") = currValue
                End If
                ' Existing pairs are left as they are, so checking a value that is already linked
                ' adds nothing.
                If RecordExists(filterArgs) = False Then
                    ' AddNew replaces this object's own row, so any record loaded in this object
                    ' before the call is lost once a new pair is saved.
                    AddNew()
                    ' The pair is read back from the filter just set, so the saved row matches
                    ' exactly what RecordExists looked for.
                    BrandId = .BrandId : CustomerGroupId = .CustomerGroupId
                    ' Saves without broadcasting; the first failed save stops the loop and is
                    ' returned, and pairs saved before it are not undone by this method.
                    Dim res As IMethodResult = SaveRecord(False)
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return res
                    End If
                End If
            Next
            ' Unchecked values are processed only after every checked value has been saved.
            For i = 0 To unCheckedValues.Length - 1
                Dim currValue As Integer = unCheckedValues(i)
                .ClearFilterParameters()
                If parentIsBrand Then
                    .BrandId("=") = iParentId : .CustomerGroupId("=") = currValue
                Else
                    .CustomerGroupId("=") = iParentId : .BrandId("=") = currValue
                End If
                If RecordExists(filterArgs) = True Then
                    ' EnforceDelete is set on this object and is not reset afterwards, so it also
                    ' affects later DeleteRecord and delete-filter calls made through this
                    ' instance.
                    Me.EnforceDelete = True
                    ' Deletes every row matching the pair, without broadcasting and with warnings
                    ' ignored; the first failure is returned.
                    Dim res As IMethodResult = Me.DeleteRecordsByFilterArguments(filterArgs, False, True)
                    If res.Result <> IMethodResult.MethodResultStatus.Success Then
                        Return res
                    End If
                End If
            Next
        End With
        ' Reached only when every add and delete succeeded, including when both arrays are empty.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Public Overrides ReadOnly Property HasChanges() As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' The INSERT or UPDATE choice follows mbIsNew, while bIsInsert only controls the timestamp
    ''' parameter's direction in SaveRecordDbCommandCreateAddParameters.
    ''' </summary>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        Dim myDbCommand As DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        Return myDbCommand
    End Function

    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("INSERT INTO [dbo].[BrandToCustomerGroup](")
        sql.Append(DISPLAY_FIELDNAME)
        sql.Append(", BrandId")
        sql.Append(", DeletedDate")
        sql.Append(") VALUES(")
        sql.Append(" @CustomerGroupId")
        sql.Append(", @BrandId")
        sql.Append(", @DeletedDate")
        ' SCOPE_IDENTITY limits the follow-up SELECT to the identity created in this scope, so the
        ' returned id and timestamp belong to the row just inserted.
        sql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BrandToCustomerGroup] WHERE BrandToCustomerGroupId= SCOPE_IDENTITY()")
        Return myDb.GetSqlStringCommand(sql.ToString)
    End Function

    ''' <summary>
    ''' Builds an UPDATE of the columns returned by SaveRecordUpdateSQLGet that only matches when
    ''' both the key and the row version are unchanged; the trailing SELECT returns the key and the
    ''' current row version.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder
        sql.Append("UPDATE [dbo].[BrandToCustomerGroup] SET ")
        sql.Append(Me.SaveRecordUpdateSQLGet)
        sql.Append(" WHERE BrandToCustomerGroupId = @WhereId AND ConcurTimeStamp = @ConcurTimeStamp")
        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[BrandToCustomerGroup] WHERE BrandToCustomerGroupId=@WhereId")
        Dim myDbCommand As DbCommand = myDb.GetSqlStringCommand(sql.ToString)
        ' @WhereId is taken from OldId, the key the object was loaded with, rather than from the
        ' current ID value.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function

    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Microsoft.Practices.EnterpriseLibrary.Data.Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, CustomerGroupId)
        myDb.AddInParameter(myDbCommand, "BrandId", DbType.Int32, BrandId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)
        ' The cast to SqlCommand means this only works with a SQL Server command; the 14-byte
        ' binary size is fixed for the timestamp value.
        Dim concurParam As SqlClient.SqlParameter = CType(myDbCommand, SqlClient.SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        ' On insert there is no previous version, so the parameter is output only; on update it
        ' carries the loaded version in and the new version out.
        If bIsInsert Then
            concurParam.Direction = System.Data.ParameterDirection.Output
        Else
            concurParam.Direction = System.Data.ParameterDirection.InputOutput
            concurParam.Value = ConcurTimeStamp
        End If
        ' Output parameter read after insert as the new key and, after update, echoes @WhereId.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)
    End Sub

    ''' <summary>
    ''' Asks TemplatePackJob for rows tied to this customer group and brand pair; any returned row
    ''' yields one error naming every TemplateGraderSetupCode, joined by line breaks. For example
    ''' two rows with codes A and B give one message listing A and B on separate lines.
    ''' </summary>
    Public Function ValidateGraderTemplates() As List(Of IValidateRecordResult)
        Dim _ValidateResult As New List(Of IValidateRecordResult)
        Dim graderJobs As New TemplatePackJob(Me.mSysArgs)
        Dim dtInvalid = graderJobs.GetCustomerGroupBrandData(Me.CustomerGroupId, Me.BrandId)
        If dtInvalid.Rows.Count > 0 Then
            _ValidateResult.Add(New ValidateRecordResult("BrandToCustomerGroupId", String.Format("Grader Setup Template(s) {0} has Template Pack jobs with invalid combinations of Customer Group and Brand", String.Join(vbCrLf, dtInvalid.AsEnumerable().[Select](Function(dr) dr.NzStr("TemplateGraderSetupCode"))))))
        End If
        Return _ValidateResult
    End Function

    ''' <summary>
    ''' Checks only for unset ids (0 or below). Duplicates and concurrency are checked in
    ''' ValidateRecordUsingDatabase.
    ''' </summary>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim _ValidateResult As New List(Of IValidateRecordResult)

        ' The -1 column default and any zero or negative id fail here.
        If CustomerGroupId <= 0 Then
            'Add Error to the Collection. 
            _ValidateResult.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Customer Group must be specified."))
        End If

        If Me.BrandId <= 0 Then
            'Add Error to the Collection. 
            _ValidateResult.Add(New ValidateRecordResult("BrandId", "Brand must be specified."))
        End If

        Return _ValidateResult
    End Function

    ''' <summary>
    ''' Adds database-based errors to the caller's list: a duplicate customer group and brand pair
    ''' on another key, and a stale row version.
    ''' </summary>
    Protected Overridable Sub ValidateRecordUsingDatabase(ByVal errors As List(Of IValidateRecordResult))


        ' The duplicate count is skipped only when SkipDbUniquesness is set and the record is new;
        ' updates are always checked.
        If Not (SkipDbUniquesness = True And Me.IsNew) Then
            Dim filterArgs As New FilterArguments
            filterArgs.CustomerGroupId("=") = CustomerGroupId
            filterArgs.BrandId("=") = BrandId
            ' Excluding the current key lets a record be saved again with its own pair without
            ' counting itself as a duplicate.
            filterArgs.Id("<>") = ID
            Dim tally As Integer
            ' The filter here is not cleared, so the default deleted-date parameter added by the
            ' FilterArguments constructor stays in the count.
            Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, "SELECT COUNT(BrandToCustomerGroupId) AS Tally FROM [dbo].[BrandToCustomerGroup] ")
                tally = Torvovia.Core.Data.ExecuteScalar(Of Integer)(mSysArgs, mDbTransaction, dbCommand, 0)
            End Using
            If tally > 0 Then
                errors.Add(New ValidateRecordResult("BrandToCustomerGroupId", "Record already exists. Note: Check for any deleted record(s) which may conflict and reactivate if necessary."))
            End If
        End If

        ' Runs for new and existing records alike; the outcome comes from IsTimeStampCurrent in
        ' the base class.
        If Not Me.IsTimeStampCurrent Then
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If

    End Sub

    ''' <summary>
    ''' Checks, through the base class, for a row whose key is OldId and whose row version equals
    ''' the one held in memory.
    ''' </summary>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so this early return is never taken.
        If "ConcurTimeStamp".Length = 0 Then Return True

        Dim filterArgs As New FilterArguments
        With filterArgs
            .ClearFilterParameters()
            .Id("=") = OldId
            .ConcurTimeStamp("=") = ConcurTimeStamp
        End With
        Return MyBase.IsTimeStampCurrent(filterArgs)
    End Function

    ''' <summary>
    ''' Deletes one record by key after opening it, checking it can be deleted and deleting its
    ''' children, then audits and optionally broadcasts.
    ''' </summary>
    Public Overrides Function DeleteRecord(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        ' Equals(0) matches only a boxed Integer zero; a Long 0 or the string "0" passes this
        ' check.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.UserAbort, "Unable to delete " & Me.ClassNameAsWords & " & record where BrandToCustomerGroupId has not been specified.")

        Dim resMeth As IMethodResult
        ' Remote client types delete through the provider, passing the current EnforceDelete flag,
        ' and return its outcome.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                Dim resultWCF As New MethodResult
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, resultWCF.ErrorMessage) Then
                    If broadCastEvents Then
                        Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
                    End If
                    resultWCF.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resultWCF.Result = IMethodResult.MethodResultStatus.ServerError
                End If
                Return resultWCF
        End Select

        Try
            ' The record is loaded into this object first, so the deleted-date test and the audit
            ' below work on its stored values.
            resMeth = Me.OpenRecord(value)
            ' When the stored DeletedDate is earlier than the server date and EnforceDelete is
            ' False, Success is returned without running the delete command.
            If resMeth.Result = IMethodResult.MethodResultStatus.Success AndAlso Me.DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And EnforceDelete = False Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            If resMeth.Result <> IMethodResult.MethodResultStatus.Success Then Return resMeth

            ' Called with ignoreWarnings True, so only errors, never warnings, can stop the delete
            ' at this step.
            resMeth = DeleteRecordOK(value, True)
            If resMeth.Result <> IMethodResult.MethodResultStatus.Success Then Return resMeth
            ' DeleteChildren has no child tables to handle here and returns Success.
            resMeth = Me.DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)
            If resMeth.Result <> IMethodResult.MethodResultStatus.Success Then Return resMeth

            Dim filterArgs As New FilterArguments
            With filterArgs
                .ClearFilterParameters()
                .Id("=") = value
                ' The delete statement itself comes from the base CreateDeleteDbCommand, filtered
                ' on this key only.
                Using dbCommand As Common.DbCommand = Me.CreateDeleteDbCommand(filterArgs)
                    Call Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, mDbTransaction, dbCommand)
                End Using
            End With
            ' RecordIsDeleted is set after the command runs, and the audit and broadcast follow,
            ' so neither happens if the command throws.
            RecordIsDeleted = True
            Me.DeleteRecordAudit()

            If broadCastEvents Then
                Broadcast(IObjectEvents.zalbeRexAction.Delete, value)
            End If
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch Ex As Exception
            ' Only a SqlException with this exact Number is turned into a foreign-key
            ' message. Every other exception gets the generic text below.
            If TypeOf Ex Is System.Data.SqlClient.SqlException AndAlso DirectCast(Ex, System.Data.SqlClient.SqlException).Number = 547 Then
                Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(Ex.Message), Ex)
            End If
            Return New MethodResult("Error Deleting 'Brand To Customer Group' Record: " & Ex.Message, Ex)
        End Try

    End Function

    ''' <summary>
    ''' For local clients no table-specific checks run; the result depends only on messages already
    ''' present on resMeth and on ignoreWarnings.
    ''' </summary>
    Public Overrides Function DeleteRecordOK(ByVal value As Object, ByVal ignoreWarnings As Boolean) As IMethodResult
        Dim resMeth As New MethodResult(IMethodResult.MethodResultStatus.UserAbort)

        ' Remote clients return Success or UserAbort together with any error and warning text the
        ' provider fills in.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, resMeth.ErrorMessage, resMeth.WarningMessage, ignoreWarnings) Then
                    resMeth.Result = IMethodResult.MethodResultStatus.Success
                Else
                    resMeth.Result = IMethodResult.MethodResultStatus.UserAbort
                End If
                Return resMeth
        End Select

        Dim strName As String = Me.ClassNameAsWords

        'Check that this record can be deleted
        If Len(resMeth.ErrorMessage) > 0 Then 'An error message has already been set.
            Return resMeth  'Return error message as result.
        End If
        ' With ignoreWarnings set, the pending warning is skipped and Success is returned.
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        If Len(resMeth.WarningMessage) > 0 Then 'A warning message has already been set.
            Return resMeth  'Return warning message as result.
        End If

        ' Reached when there is no error and no warning.
        resMeth.Result = IMethodResult.MethodResultStatus.Success
        Return resMeth

    End Function

    Public Overrides Function DeleteRecordsByIds(ids() As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean, allowEnforcedDelete As Boolean) As IMethodResult
        ' The worker instance is built with mSysArgs only, so this object's transaction is not
        ' passed to it.
        Return Me.DeleteRecordsByIds(New BrandToCustomerGroup(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Uses a new filter with only its constructor defaults, with no broadcast and warnings not
    ''' ignored.
    ''' </summary>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function
    ''' <summary>
    ''' This table has no child records, so it returns Success; the Try only matches the shape of
    ''' the base method.
    ''' </summary>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Try
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Brand To Customer Group", ex)
        End Try
    End Function

    ''' <summary>
    ''' Starting point for the bulk deletes below; when EnforceDelete is set the fresh filter is
    ''' cleared, removing the default deleted-date parameter set up by the constructor.
    ''' </summary>
    Private Function GetDeleteFilterArguments() As FilterArguments
        Dim filterArgs As New FilterArguments
        If Me.EnforceDelete Then filterArgs.ClearFilterParameters()
        Return filterArgs
    End Function

    ''' <summary>
    ''' Deletes every link row for one customer group through the shared delete-filter logic.
    ''' </summary>
    Public Function DeleteRecordsByCustomerGroupId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.CustomerGroupId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every link row for one brand through the same delete-filter logic.
    ''' </summary>
    Public Function DeleteRecordsByBrandId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.BrandId("=") = value
        Return Me.DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Undeletes a record by loading it into a separate instance, resetting its DeletedDate to the
    ''' empty value and saving; open or save failures throw InvalidOperationException with the
    ''' result's message.
    ''' </summary>
    Public Overrides Sub ReActivateRecord(value As Object)
        'ReActivates the Record Identified by the Value Property & Value for the Object (If Supported)
        If "DeletedDate".Length = 0 Then Exit Sub 'Not supported, exit.

        Dim originalObj As New BrandToCustomerGroup(mSysArgs, mDbTransaction)
        Dim resMeth As IMethodResult = originalObj.OpenRecord(value)
        If resMeth.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(resMeth.ErrorMessage)


        ' For example a record deleted at 10:30 passes 10:29 to ReActivateChildRecords.
        Dim originalDeletedDate As DateTime = originalObj.DeletedDate.AddMinutes(-1)    'Take 1 minute of from deleted date to save child records with same time stamp

        ' Setting the empty date through the property also clears RecordIsDeleted on that instance
        ' before it is saved.
        originalObj.DeletedDate = Constants.EmptyDateValue
        resMeth = originalObj.SaveRecord()
        If resMeth.Result <> IMethodResult.MethodResultStatus.Success Then Throw New InvalidOperationException(resMeth.ErrorMessage)

        ' ReActivateChildRecords returns at once here, so only this row is reactivated.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' No child tables to reactivate, so this exits immediately.
    ''' </summary>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)

        Exit Sub

    End Sub

#End Region

#Region "List Functions"

#Region "ListByFilterArguments"

    ''' <summary>
    ''' Runs the full-column select with the caller's filter and no ORDER BY, then builds one object
    ''' per returned row, each sharing this object's system arguments and transaction.
    ''' </summary>
    Public Function ListByFilterArguments(ByVal filterArgs As IFilterArguments) As List(Of BrandToCustomerGroup)
        Dim lst As New List(Of BrandToCustomerGroup)
        Dim table As DataTable
        Dim newObj As BrandToCustomerGroup
        Dim sqlSelect As String = "SELECT " &
            " BrandToCustomerGroupId, CustomerGroupId, BrandId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
            " FROM [dbo].[BrandToCustomerGroup]"
        Dim sqlOrderBy As String = System.String.Empty    'Can Be Empty String or SQL Order by Clause with Order By Included in String
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        ' Each row gets its own object, so editing one item in the list does not affect the others
        ' or this object.
        For Each dr As DataRow In table.Rows
            newObj = New BrandToCustomerGroup(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(dr)
            lst.Add(newObj)
        Next
        Return lst
    End Function

#End Region

#Region "BrandToCustomerGroups"

    ''' <summary>
    ''' Passes a new FilterArguments, so the constructor's default deleted-date parameter is the
    ''' only condition.
    ''' </summary>
    Public Function BrandToCustomerGroups() As IQueryable(Of BrandToCustomerGroup)
        Return BrandToCustomerGroups(New FilterArguments)
    End Function

    ''' <summary>
    ''' Same query as ListByFilterArguments, but the objects are returned as IQueryable over an
    ''' in-memory array, so any further LINQ runs in memory rather than as SQL.
    ''' </summary>
    Private Function BrandToCustomerGroups(ByVal filterArgs As IFilterArguments) As IQueryable(Of BrandToCustomerGroup)
        Dim lst As New List(Of BrandToCustomerGroup)
        Dim table As DataTable
        Dim newObj As BrandToCustomerGroup
        Dim sqlSelect As String = "SELECT " &
            " BrandToCustomerGroupId, CustomerGroupId, BrandId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
            " FROM [dbo].[BrandToCustomerGroup]"
        Dim sqlOrderBy As String = System.String.Empty    'Can Be Empty String or SQL Order by Clause with Order By Included in String
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In table.Rows
            newObj = New BrandToCustomerGroup(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(dr)
            lst.Add(newObj)
        Next
        Return lst.ToArray().AsQueryable()
    End Function

#End Region

#Region "ListAsDataTable"

    Public Overrides Function ListAsDataTable() As System.Data.DataTable
        Return ListAsDataTable(New FilterArguments)
    End Function
    ''' <summary>
    ''' Remote clients get the provider's table; locally only an empty OptionalStringArgument is
    ''' accepted and any other value throws NotImplementedException.
    ''' </summary>
    Public Overrides Function ListAsDataTable(ByVal filterArgs As IFilterArguments) As DataTable
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select
        Dim sqlSelect As String
        Dim sqlOrderBy As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sqlSelect = LIST_SQL
                sqlOrderBy = LIST_SQL_ORDER_BY
                sqlGroupBy = ""
            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        ' The WHERE text is built from the filter's conditions and passed together with the filter
        ' itself to CreateCommand.
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)

        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlWhere, sqlOrderBy, sqlGroupBy)
            Return Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
    End Function

#End Region

#Region "FetchListForComboControl"

    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function
    ''' <summary>
    ''' Only an empty OptionalStringArgument is supported; any other value throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchListForComboControl(ByVal filterArgs As IFilterArguments) As DataTable
        'Return the Unique Code/ID and Description of the Selected Business Items
        'Only return a Unique List
        Dim strSelect As String
        Dim strOrderBy As String
        Dim strGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                strGroupBy = ""
                strOrderBy = ""
                ' The LEFT OUTER JOIN keeps link rows whose customer group id has no match, with a
                ' null [Customer Group] value.
                strSelect = "SELECT " _
                      & " [dbo].[BrandToCustomerGroup].BrandToCustomerGroupId As [ID], [dbo].[CustomerGroup].CustomerGroupDescription AS [Customer Group]" _
                      & " FROM [dbo].[BrandToCustomerGroup] " _
                      & " LEFT OUTER JOIN [dbo].[CustomerGroup] ON [dbo].[BrandToCustomerGroup].CustomerGroupId = [dbo].[CustomerGroup].CustomerGroupID"
                ' Replaces the empty order set two lines above, so the combo list is sorted by
                ' customer group description.
                strOrderBy = " ORDER BY dbo.CustomerGroup.CustomerGroupDescription ASC"

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, strSelect, sqlWhere, strOrderBy, strGroupBy)
    End Function

#End Region

#Region "FetchListTestUnique"

    ''' <summary>
    ''' Tests whether a row's key, customer group and brand combination is unique within the given
    ''' table after mapping the field names with GetMappedFieldNames.
    ''' </summary>
    Public Overridable Function FetchListTestUnique(ByVal datTable As DataTable, ByVal row As DataRow) As Boolean
        Dim strFieldNames() As String =
            {"BrandToCustomerGroupId",
             DISPLAY_FIELDNAME,
             "BrandId"}

        strFieldNames = GetMappedFieldNames(strFieldNames)
        Return Torvovia.Core.Data.IsRecordUniqueInDataTable(datTable, row, strFieldNames)
    End Function

#End Region

#Region "FetchList"


    ''' <summary>
    ''' Calls the overload with an empty ORDER BY string.
    ''' </summary>
    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    Public Overrides Function FetchList(ByVal filterArgs As IFilterArguments, ByVal orderBySql As String) As Object
        ' A Nothing filter is replaced by a new one carrying only the constructor defaults.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments
        Dim sqlSelect As String
        Dim sqlGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop any link row whose customer group or brand has no matching
                ' row, unlike the combo list's LEFT OUTER JOIN.
                sqlSelect = "SELECT [dbo].[BrandToCustomerGroup].BrandToCustomerGroupId AS [ID], dbo.CustomerGroup.CustomerGroupID" &
            ", dbo.CustomerGroup.CustomerGroupDescription AS [Customer Group]" &
            ", dbo.Brand.BrandID, dbo.Brand.BrandDescription AS [Brand]" &
            ", [dbo].[BrandToCustomerGroup].DeletedDate AS [Deleted Date]" &
            ", [dbo].[BrandToCustomerGroup].ConcurTimeStamp AS [Concur Time Stamp]" &
            " FROM [dbo].[BrandToCustomerGroup] " &
            " INNER JOIN dbo.CustomerGroup ON [dbo].[BrandToCustomerGroup].[CustomerGroupId] = dbo.CustomerGroup.[CustomerGroupID]" &
            " INNER JOIN dbo.Brand ON [dbo].[BrandToCustomerGroup].[BrandId] = dbo.Brand.[BrandID]"
                sqlGroupBy = ""

            Case Else
                Throw New System.NotImplementedException("filterArgs.OptionalStringArgument not supported.")

        End Select

        Dim sqlWhere As String = Torvovia.Core.Data.CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sqlSelect, sqlWhere, orderBySql, sqlGroupBy)
    End Function

#End Region

#Region "FetchDataSet"

    ''' <summary>
    ''' Remote clients use the provider; locally every fetchName reaches Case Else and throws
    ''' NotImplementedException.
    ''' </summary>
    Public Overrides Function FetchDataSet(ByVal fetchName As String, ByVal filterArgs As IFilterArguments) As DataSet
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        Select Case fetchName

            Case Else
                Throw New NotImplementedException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select
    End Function

#End Region

#Region "Generic Functions: Public Class BaseBusinessClass (Override in Page Object as necessary)"

    ''' <summary>
    ''' Remote clients use the provider; locally every methodName is unsupported, so errmsg is set
    ''' and False is returned.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal methodName As String, ByVal szData As String, ByRef errmsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)

            Case Else
                Select Case methodName

                    Case Else
                        errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select
    End Function

    ''' <summary>
    ''' Same handling for the DataSet form: locally errMsg is set and False is returned for every
    ''' fetchName.
    ''' </summary>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As DataSet, ByRef errMsg As String) As Boolean
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Silverlight2, ISystemArguments.ClientTypeIndex.Wcf
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)

            Case Else
                Select Case fetchName

                    Case Else
                        errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                        Return False

                End Select
        End Select
    End Function

#End Region

#End Region

#Region "Unique Item Based List Functions"

#Region "ListAsBusinessObjects"


    ''' <summary>
    ''' Passes Nothing as the filter, unlike BrandToCustomerGroups(), which passes a new
    ''' FilterArguments with its default deleted-date parameter.
    ''' </summary>
    Public Function ListAsBrandToCustomerGroups() As List(Of BrandToCustomerGroup)
        Return ListAsBrandToCustomerGroups(Nothing)
    End Function

    ''' <summary>
    ''' Same query and per-row object build as ListByFilterArguments, returning a List.
    ''' </summary>
    Private Function ListAsBrandToCustomerGroups(ByVal filterArgs As IFilterArguments) As List(Of BrandToCustomerGroup)
        Dim lst As New List(Of BrandToCustomerGroup)
        Dim table As DataTable
        Dim newObj As BrandToCustomerGroup
        Dim sqlSelect As String = "SELECT " &
            " BrandToCustomerGroupId, CustomerGroupId, BrandId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
            " FROM [dbo].[BrandToCustomerGroup]"
        Dim sqlOrderBy As String = System.String.Empty    'Can Be Empty String or SQL Order by Clause with Order By Included in String
        Using dbCommand As DbCommand = Torvovia.Core.Data.CreateCommand(mDb, mDbTransaction, filterArgs, sqlSelect, sqlOrderBy)
            table = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, mDbTransaction, dbCommand)
        End Using
        For Each dr As DataRow In table.Rows
            newObj = New BrandToCustomerGroup(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(dr)
            lst.Add(newObj)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Fetches only the requested properties through the base FetchListWithProperties and loads
    ''' each returned row into its own object.
    ''' </summary>
    Public Function ListAsBrandToCustomerGroupsWithProperties(ByVal filterArgs As IFilterArguments, ByVal propertyList As IEnumerable(Of String)) As List(Of BrandToCustomerGroup)
        Dim lst As New List(Of BrandToCustomerGroup)
        Dim table As DataTable = MyBase.FetchListWithProperties(filterArgs, propertyList)
        Dim newObj As BrandToCustomerGroup
        For Each dr As DataRow In table.Rows
            newObj = New BrandToCustomerGroup(mSysArgs, mDbTransaction)
            newObj.OpenRecordByDataRow(dr)
            lst.Add(newObj)
        Next
        Return lst
    End Function

#End Region

#End Region

#Region "List By Field Functions"
#Region "BrandToCustomerGroupsByCustomerGroupId"

    ''' <summary>
    ''' Filters on the given customer group and on DeletedDate on or after deletedDate; for example
    ''' passing a date D returns links for that group whose deleted date is D or later.
    ''' </summary>
    Public Function BrandToCustomerGroupsByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of BrandToCustomerGroup)
        Dim filterArgs As New FilterArguments()
        ' The filter is not cleared, so the constructor's default deleted-date parameter stays
        ' alongside this condition.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return Me.BrandToCustomerGroups(filterArgs)
    End Function

#Region "ListAsDataTableByCustomerGroupId"    'Return One Column from the Table Only

    ''' <summary>
    ''' Same customer group and deleted-date conditions, returned through ListAsDataTable, so the
    ''' result has only the key and [Customer Group] columns.
    ''' </summary>
    Public Function ListAsDataTableByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

#End Region

#End Region
#Region "ListAsBrandToCustomerGroupsByCustomerGroupId"

    ''' <summary>
    ''' Same conditions as BrandToCustomerGroupsByCustomerGroupId, returned as a List instead of an
    ''' IQueryable.
    ''' </summary>
    Public Function ListAsBrandToCustomerGroupsByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As List(Of BrandToCustomerGroup)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return Me.ListAsBrandToCustomerGroups(filterArgs)
    End Function

#End Region
#Region "FetchListForComboControlByCustomerGroupId"    'Return One Column from the Table Only

    ''' <summary>
    ''' Same conditions, returned in the combo-control shape with the customer group description.
    ''' </summary>
    Public Function FetchListForComboControlByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "BrandToCustomerGroupsByBrandId"

    ''' <summary>
    ''' Brand counterpart of BrandToCustomerGroupsByCustomerGroupId: BrandId equal to value and
    ''' DeletedDate on or after deletedDate.
    ''' </summary>
    Public Function BrandToCustomerGroupsByBrandId(ByVal value As Integer, deletedDate As Date) As IQueryable(Of BrandToCustomerGroup)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId("=") = value
        Return Me.BrandToCustomerGroups(filterArgs)
    End Function

#Region "ListAsDataTableByBrandId"    'Return One Column from the Table Only

    ''' <summary>
    ''' Brand and deleted-date conditions through ListAsDataTable, so only the key and raw customer
    ''' group id come back.
    ''' </summary>
    Public Function ListAsDataTableByBrandId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId("=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

#End Region

#End Region
#Region "ListAsBrandToCustomerGroupsByBrandId"

    ''' <summary>
    ''' Brand and deleted-date conditions, returned as a List of objects.
    ''' </summary>
    Public Function ListAsBrandToCustomerGroupsByBrandId(ByVal value As Integer, deletedDate As Date) As List(Of BrandToCustomerGroup)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId("=") = value
        Return Me.ListAsBrandToCustomerGroups(filterArgs)
    End Function

#End Region
#Region "FetchListForComboControlByBrandId"    'Return One Column from the Table Only

    ''' <summary>
    ''' Brand and deleted-date conditions, returned in the combo-control shape.
    ''' </summary>
    Public Function FetchListForComboControlByBrandId(ByVal value As Integer, deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId("=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region
#Region "BrandToCustomerGroupsByDeletedDate"

    ''' <summary>
    ''' Only condition set here is DeletedDate on or after value, in addition to the constructor
    ''' default.
    ''' </summary>
    Public Function BrandToCustomerGroupsByDeletedDate(ByVal value As DateTime) As IQueryable(Of BrandToCustomerGroup)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.BrandToCustomerGroups(filterArgs)
    End Function

#Region "ListAsDataTableByDeletedDate"    'Return One Column from the Table Only

    ''' <summary>
    ''' Deleted-date condition through ListAsDataTable.
    ''' </summary>
    Public Function ListAsDataTableByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsDataTable(filterArgs)
    End Function

#End Region

#End Region
#Region "ListAsBrandToCustomerGroupsByDeletedDate"

    ''' <summary>
    ''' Deleted-date condition, returned as a List of objects.
    ''' </summary>
    Public Function ListAsBrandToCustomerGroupsByDeletedDate(ByVal value As DateTime) As List(Of BrandToCustomerGroup)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.ListAsBrandToCustomerGroups(filterArgs)
    End Function

#End Region
#Region "FetchListForComboControlByDeletedDate"    'Return One Column from the Table Only

    ''' <summary>
    ''' Deleted-date condition, returned in the combo-control shape.
    ''' </summary>
    Public Function FetchListForComboControlByDeletedDate(ByVal value As DateTime) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return Me.FetchListForComboControl(filterArgs)
    End Function

#End Region
#End Region

#Region "Record Count By ... Functions"

    ''' <summary>
    ''' Counts through the base RecordCount with the customer group and deleted-date conditions.
    ''' </summary>
    Public Function RecordCountByCustomerGroupId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.CustomerGroupId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts with the brand and deleted-date conditions.
    ''' </summary>
    Public Function RecordCountByBrandId(ByVal value As Integer, deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.BrandId("=") = value
        Return RecordCount(filterArgs)
    End Function

    ''' <summary>
    ''' Counts with only the deleted-date condition.
    ''' </summary>
    Public Function RecordCountByDeletedDate(ByVal value As DateTime) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region "Public Class BaseBusinessClass (Override as Required)"

#Region "Create New Objects"

    ''' <summary>
    ''' The four constructors forward to the matching base constructor; the system arguments and
    ''' transaction passed here are what related objects and list items later share.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New(sysArgs)
    End Sub
    Public Sub New(ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(transaction)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "Define the class fields for DataAccess"

    ''' <summary>
    ''' Sets the readable class name used in messages and turns on UsesDeletedDate for this table.
    ''' </summary>
    Protected Overrides Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal transaction As System.Data.Common.DbTransaction)
        MyBase.NewCommon(sysArgs, transaction)
        Me.ClassNameAsWords = ClassNameToText
        Me.UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Column list used to open records; it matches FieldNames.OpenRecordSelect apart from spacing
    ''' and follows the column order of mDataTableInit.
    ''' </summary>
    Public Overrides Function GetOpenRecordSelect() As String
        Return "SELECT " &
            " BrandToCustomerGroupId, CustomerGroupId, BrandId, DeletedDate, CreatedDateTime, ConcurTimeStamp" &
            " FROM [dbo].[BrandToCustomerGroup]"
    End Function

    ''' <summary>
    ''' Exposes the row as a dictionary and loads it back; loading also rebuilds OldId, the new flag
    ''' and RecordIsDeleted from the incoming values.
    ''' </summary>
    Public Overrides Property RecordData() As Dictionary(Of Object, Object)
        Get
            Return Torvovia.Core.Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' Creates a row first when the object has none, so the dictionary can be copied into
            ' it.
            If mDataRow Is Nothing Then Me.NewData()
            Torvovia.Core.Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            ' A key of 0 marks the record as new; for example a dictionary carrying key 42 makes
            ' the next save an UPDATE on 42, with OldId also set to 42.
            mbIsNew = (CInt(mDataRow("BrandToCustomerGroupId")) = 0)
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Defines the in-memory schema whose defaults every new row gets.
    ''' </summary>
    Protected Overrides Sub mDataTableInit()
        Dim col As DataColumn
        mDataTable = New DataTable
        With mDataTable
            ' A key default of 0 is the "not yet saved" value recognised by RecordData, OpenRecord
            ' and DeleteRecord.
            col = New DataColumn("BrandToCustomerGroupId", GetType(Integer)) : col.DefaultValue = 0 : .Columns.Add(col)
            ' ValidateRecord rejects 0 and below, so the -1 default fails that check.
            col = New DataColumn("CustomerGroupId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            col = New DataColumn("BrandId", GetType(Integer)) : col.DefaultValue = -1 : .Columns.Add(col)
            ' Defaulting to the empty date means a new row does not count as deleted.
            col = New DataColumn("DeletedDate", GetType(DateTime)) : col.DefaultValue = Constants.EmptyDateValue : .Columns.Add(col)
            col = New DataColumn("CreatedDateTime", GetType(DateTime)) : .Columns.Add(col)
            ' A new row has no row version until an INSERT returns one.
            col = New DataColumn("ConcurTimeStamp", GetType(Byte())) : col.DefaultValue = Nothing : .Columns.Add(col)
        End With
    End Sub

#End Region

#End Region

#Region "Overriable IFilterArguments Class Used to Filter Database Requests"

    ''' <summary>
    ''' Filter used by every query method here; each property records a condition on one column of
    ''' TABLE_NAME with the given operator, defaulting to "=".
    ''' </summary>
    Public Class FilterArguments
        Inherits Torvovia.Core.BaseFilterArguments


        ''' <summary>
        ''' Each new filter starts with the base default deleted-date parameter on the DeletedDate
        ''' column; methods that call ClearFilterParameters first drop it.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

        ''' <summary>
        ''' The getter ignores arithOperator and returns the stored value for the column, or 0 when
        ''' none is set.
        ''' </summary>
        Public Property Id(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BrandToCustomerGroupId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BrandToCustomerGroupId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property CustomerGroupId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Property BrandId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                Return Me.GetFilterValue(Of Integer)(TABLE_NAME, "BrandId", 0)
            End Get
            Set(ByVal value As Integer)
                SetFilter(TABLE_NAME, "BrandId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Unset reads as Date.MinValue; the many "&gt;=" callers use this to keep rows deleted on
        ''' or after a given date.
        ''' </summary>
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "DeletedDate", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Adds a from-to range on DeletedDate through the base SetDateRange.
        ''' </summary>
        Public Sub DeletedDateRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Property CreatedDateTime(Optional ByVal arithOperator As String = "=") As DateTime
            Get
                Return Me.GetFilterValue(Of DateTime)(TABLE_NAME, "CreatedDateTime", Date.MinValue)
            End Get
            Set(ByVal value As DateTime)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Adds a from-to range on CreatedDateTime through the base SetDateRange.
        ''' </summary>
        Public Sub CreatedDateTimeRangeSet(ByVal fromDate As DateTime, ByVal toDate As DateTime)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        ''' <summary>
        ''' Used by IsTimeStampCurrent to match the row version exactly; binary values are passed as
        ''' DbType.Binary.
        ''' </summary>
        Public Property ConcurTimeStamp(Optional ByVal arithOperator As String = "=") As Byte()
            Get
                Return Me.GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

    End Class

#End Region

#Region "Public Class FieldNames(Override as Required)"
    ''' <summary>
    ''' Column-name constants for this table, used by InitDataRow, GetFieldNames and
    ''' FetchListTestUnique callers.
    ''' </summary>
    Public Class FieldNames
        ''' <summary>
        ''' Id and BrandToCustomerGroupId hold the same column name, so either can be used for the
        ''' key.
        ''' </summary>
        Public Const Id As String = "BrandToCustomerGroupId"
        Public Const BrandToCustomerGroupId As String = "BrandToCustomerGroupId"
        Public Const CustomerGroupId As String = "CustomerGroupId"
        Public Const BrandId As String = "BrandId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"
        Public Const OpenRecordSelect As String = "SELECT  BrandToCustomerGroupId, CustomerGroupId, BrandId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[BrandToCustomerGroup]"

        ''' <summary>
        ''' Returns the six column names in table order; Id is left out because it repeats
        ''' BrandToCustomerGroupId.
        ''' </summary>
        Public Shared Function ToArray() As String()
            Return New String() {
                FieldNames.BrandToCustomerGroupId,
                FieldNames.CustomerGroupId,
                FieldNames.BrandId,
                FieldNames.DeletedDate,
                FieldNames.CreatedDateTime,
                FieldNames.ConcurTimeStamp
            }
        End Function

    End Class

#End Region

End Class
