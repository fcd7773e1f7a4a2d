Imports System.Text
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

''' <summary>
''' One link between a packaging material and a supplier, held in mDataRow. NewCommon sets
''' UsesDeletedDate, so DeletedDate is the deletion marker, and RecordData carries the values
''' for mobile and web clients.
''' </summary>
<DataContract>
Public Class PackagingMaterialToPackagingMaterialSupplier
    Inherits BaseBusinessClass

    Public Const DISPLAY_FIELDNAME As String = "PackagingMaterialId"
    Public Const ClassNameToText As String = "Packaging Material To Packaging Material Supplier"

    ''' <summary>
    ''' Also the table key under which FilterArguments stores every filter, and the key in each
    ''' RadPropertyKey attribute. Filters and property mappings only line up while these agree.
    ''' </summary>
    Public Const TABLE_NAME = "[dbo].[PackagingMaterialToPackagingMaterialSupplier]"

    Private _packagingMaterial As PackagingMaterial
    Private _packagingMaterialSupplier As PackagingMaterialSupplier

    ' SPECIAL VARIABLE ADDED TO CODE - INDICATES WHETHER TO BYPASS DATABASE UNIQUENESS CHECK
    Public SkipDbUniquesness As Boolean

    Private Const ConcurrencyErrorMessage As String = "This record has been modified by another user."

    ''' <summary>
    ''' Lists only the key and the raw material id, captioned Packaging Material, with no
    ''' descriptions. ListAsDataTable uses it for its one supported variant.
    ''' </summary>
    Private Const LIST_SQL = "SELECT PackagingMaterialToPackagingMaterialSupplierId, " &
                             "PackagingMaterialId As [Packaging Material] " &
                             "FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier]"
    Private Const LIST_SQL_ORDER_BY = " ORDER BY PackagingMaterialId"

    ' Repeated code which creates an instance of BaseFilterArguments that is specific to the local class.
    Public Overrides Function CreateInstanceOfFilterArguments() As IFilterArguments
        Return New FilterArguments()
    End Function

    ''' <summary>
    ''' Maps property names used in filter expressions to column names. Only the six listed
    ''' members are accepted; any other name throws NotSupportedException. Shadows hides the
    ''' base version, so this one applies only when called through this type.
    ''' </summary>
    Public Shared Shadows Function GetPropertysFieldName(ByVal m As System.Reflection.MemberInfo) As String
        Select Case m.Name
            Case "ID"
                Return "PackagingMaterialToPackagingMaterialSupplierId"
            Case DISPLAY_FIELDNAME
                Return DISPLAY_FIELDNAME
            Case "PackagingMaterialSupplierId"
                Return "PackagingMaterialSupplierId"
            Case "DeletedDate"
                Return "DeletedDate"
            Case "CreatedDateTime"
                Return "CreatedDateTime"
            Case "ConcurTimeStamp"
                Return "ConcurTimeStamp"
            Case Else
                Throw New NotSupportedException("Using the property '" & m.Name & "' in filter expressions is not supported.")
        End Select
    End Function

    Public Overrides ReadOnly Property GenericUIEnabled As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return UniqueDescription
    End Function

    ''' <summary>
    ''' Returns a string that is unique for the object in a user meaningful way.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Used for logging to make logging more user meaningful and also to identify duplicate attempted data entries.</remarks>
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Only PackagingMaterialId goes in, not PackagingMaterialSupplierId, so the links
            ' from material 12 to suppliers 3 and 5 both read "12".
            Dim b As New StringBuilder
            If b.Length > 0 Then b.Append(", ")
            b.Append(PackagingMaterialId.ToString)
            Return b.ToString
        End Get
    End Property

    Public Overrides ReadOnly Property FindMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return "PackagingMaterialToPackagingMaterialSupplierId"
        End Get
    End Property

    Public Overrides ReadOnly Property ValueMember As String
        Get
            Return "PackagingMaterialToPackagingMaterialSupplierId"
        End Get
    End Property

    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return DISPLAY_FIELDNAME
        End Get
    End Property

    Public Overrides ReadOnly Property TableName() As String
        Get
            Return TABLE_NAME
        End Get
    End Property

    Public Overrides ReadOnly Property ObjectHasBeenUpdated As Boolean
        Get
            Return MyBase.ObjectHasBeenUpdated()
        End Get
    End Property

    ''' <summary>
    ''' Both DBNull and the column default 0 read back as 0, which OpenRecord and DeleteRecord
    ''' treat as "no id". Setting Nothing or DBNull stores DBNull.
    ''' </summary>
    Public Overloads Overrides Property ID As Object
        Get
            If IsDBNull(mDataRow("PackagingMaterialToPackagingMaterialSupplierId")) Then
                Return 0
            Else
                Return mDataRow("PackagingMaterialToPackagingMaterialSupplierId")
            End If
        End Get
        Set(value As Object)
            If value Is Nothing OrElse IsDBNull(value) Then
                mDataRow("PackagingMaterialToPackagingMaterialSupplierId") = DBNull.Value
            Else
                mDataRow("PackagingMaterialToPackagingMaterialSupplierId") = value
            End If
        End Set
    End Property

    <DisplayName("Packaging Material")>
    <RadPropertyKey(TABLE_NAME, "PackagingMaterialId")>
    <Required(ErrorMessage:="Packaging Material is required")>
    <UIHint("DDLPackagingMaterials")>
    <RadListFilter(True, 0)>
    Public Property PackagingMaterialId() As Integer
        Get
            ' Cast straight from the row, so a DBNull in this column throws on conversion.
            ' Rows made by mDataTableInit start at -1, not DBNull.
            Return mDataRow(DISPLAY_FIELDNAME)
        End Get
        Set(value As Integer)
            mDataRow(DISPLAY_FIELDNAME) = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the related material on first use and keeps it for later reads. -1, the column
    ''' default, means no material is chosen and gives a blank AddNew object instead of a
    ''' lookup. The material is reopened only when the key no longer matches the cached object's
    ''' ID. The helper shares this object's mDbTransaction.
    ''' </summary>
    Public ReadOnly Property PackagingMaterial() As PackagingMaterial
        Get
            If _packagingMaterial Is Nothing Then
                _packagingMaterial = New PackagingMaterial(mSysArgs, mDbTransaction)
                _packagingMaterial.AddNew()
            End If
            With _packagingMaterial
                If CInt(.ID) <> PackagingMaterialId Then
                    If PackagingMaterialId = -1 Then
                        .AddNew()
                    Else
                        Dim b As IMethodResult = .OpenRecord(PackagingMaterialId)
                        If b.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read tries the
                            ' open again rather than reusing the object whose open failed.
                            _packagingMaterial = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & b.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterial
        End Get
    End Property

    <DisplayName("Packaging Material Supplier")>
    <RadPropertyKey(TABLE_NAME, "PackagingMaterialSupplierId")>
    <Required(ErrorMessage:="Packaging Material Supplier is required")>
    <UIHint("DDLPackagingMaterialSuppliers")>
    <RadListFilter(True, 0)>
    Public Property PackagingMaterialSupplierId() As Integer
        Get
            Return mDataRow("PackagingMaterialSupplierId")
        End Get
        Set(value As Integer)
            mDataRow("PackagingMaterialSupplierId") = value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as PackagingMaterial: -1 gives a blank object, a changed key reopens, and a
    ''' failed open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property PackagingMaterialSupplier() As PackagingMaterialSupplier
        Get
            If _packagingMaterialSupplier Is Nothing Then
                _packagingMaterialSupplier = New PackagingMaterialSupplier(mSysArgs, mDbTransaction)
                _packagingMaterialSupplier.AddNew()
            End If
            With _packagingMaterialSupplier
                If CInt(.ID) <> PackagingMaterialSupplierId Then
                    If PackagingMaterialSupplierId = -1 Then
                        .AddNew()
                    Else
                        Dim b As IMethodResult = .OpenRecord(PackagingMaterialSupplierId)
                        If b.Result <> IMethodResult.MethodResultStatus.Success Then
                            _packagingMaterialSupplier = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & b.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return _packagingMaterialSupplier
        End Get
    End Property

    <DisplayName("Deleted Date")>
    <RadPropertyKey(TABLE_NAME, "DeletedDate")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads Property DeletedDate() As Date
        Get
            ' Cast straight from the row, so DBNull here throws. AddNew and the column default
            ' both store Constants.EmptyDateValue instead.
            Return mDataRow("DeletedDate")
        End Get
        Set(value As Date)
            ' Date's default value, which Nothing gives a Date, is stored as
            ' Constants.EmptyDateValue, so "no deleted date" has one form. RecordIsDeleted is
            ' derived here, so setting this property is how a record is marked deleted or
            ' live.
            If value = #12:00:00 AM# Then value = Constants.EmptyDateValue
            RecordIsDeleted = (value <> Constants.EmptyDateValue)
            mDataRow("DeletedDate") = value
        End Set
    End Property

    <DisplayName("Created Date Time")>
    <RadPropertyKey(TABLE_NAME, "CreatedDateTime")>
    <DisplayFormat(DataFormatString:="{0:dd/MM/yy}")>
    Public Overloads ReadOnly Property CreatedDateTime As Date
        Get
            ' The column has no default, so a row not built by AddNew may hold DBNull; it
            ' reads back as Date's default value.
            If IsDBNull(mDataRow("CreatedDateTime")) Then
                Return #12:00:00 AM#
            Else
                Return mDataRow("CreatedDateTime")
            End If
        End Get
    End Property

    <DisplayName("Concur Time Stamp")>
    <RadPropertyKey(TABLE_NAME, "ConcurTimeStamp")>
    <UIHint("HiddenInput")>
    Public Overrides Property ConcurTimeStamp() As Byte()
        Get
            ' Nothing means there is no timestamp yet, as on a row that has never been saved.
            If IsDBNull(mDataRow("ConcurTimeStamp")) Then
                Return Nothing
            Else
                Return DirectCast(mDataRow("ConcurTimeStamp"), Byte())
            End If
        End Get
        Set(ByVal Value As Byte())
            mDataRow("ConcurTimeStamp") = Value
        End Set
    End Property

    ''' <summary>
    ''' Set object into state whereupon object can have data loaded and be saved as a new record.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub AddNew()
        ' Replaces the whole row, dropping the previous record's values. OldId 0 means there
        ' is no stored row to match on update. CreatedDateTime takes the local clock here, but
        ' CreateInsertDbCommand does not write that column.
        mbIsNew = True
        OldId = 0
        RecordIsDeleted = False
        mDataRow = CreateDataRow()
        mDataRow("CreatedDateTime") = Now
        mDataRow("DeletedDate") = Constants.EmptyDateValue
    End Sub

    ''' <summary>
    ''' Intialise object ready for cloning of new record from this.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub Clone()
        ' Keeps every field of the current row as the new record's values. Only the key and
        ' OldId are reset, so the next save inserts. The copied ConcurTimeStamp is not sent on
        ' insert, where that parameter is output only.
        mbIsNew = True
        OldId = 0
        mDataRow("PackagingMaterialToPackagingMaterialSupplierId") = 0
    End Sub

    ''' <summary>
    ''' Indicates whether the given record already exists in the database.
    ''' </summary>
    ''' <param name="filterArgs">A FilterArguments object which holds filter parameters that dictate how the RecordExists method behaves.</param>
    ''' <returns>True indicates that the given record already exists in the database.</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(filterArgs As IFilterArguments) As Boolean
        Return MyBase.RecordExists(filterArgs)
    End Function

    ''' <summary>
    ''' Indicates whether the given record already exists in the database.
    ''' </summary>
    ''' <param name="value">The value of the primary key for the record to be tested.</param>
    ''' <returns>True indicates that the given record already exists in the database.</returns>
    ''' <remarks></remarks>
    Public Overrides Function RecordExists(value As Object) As Boolean
        ' DBNull means there is no key to look for, so no query is run. Any other value must
        ' convert with CInt.
        If IsDBNull(value) Then
            Return False
        Else
            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)
            End With
            Return RecordExists(filterArgs)
        End If
    End Function

    ''' <summary>
    ''' Set specified DataRow to be empty with default values set ready for adding a new record.
    ''' </summary>
    ''' <param name="dataRow">A reference to the DataRow of a DataTable.</param>
    ''' <remarks></remarks>
    Public Overrides Sub InitDataRow(ByRef dataRow As System.Data.DataRow)
        ' A throwaway instance is built only to get a blank row with this table's columns and
        ' defaults, which goes with the field names to the base overload.
        Dim dataTable As New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
        InitDataRow(dataRow, dataTable.mDataTable.NewRow, FieldNames.ToArray)
    End Sub

    ''' <summary>
    ''' Fetch the primary key (as Integer) for a given PackagingMaterialToPackagingMaterialSupplier.
    ''' If it does not exist then a new PackagingMaterialToPackagingMaterialSupplier is created and its primary key returned.
    ''' </summary>
    ''' <param name="value">A PackagingMaterialToPackagingMaterialSupplier ID value to try and find.</param>
    ''' <returns>The primary key for the “PackagingMaterialToPackagingMaterialSupplier” record that matches the given “PackagingMaterialToPackagingMaterialSupplier” ID.</returns>
    ''' <remarks></remarks>
    Public Function GetIdByCode(value As String) As Integer
        Return MyBase.GetIdByCode(Of Integer)(value)
    End Function

    ''' <summary>
    ''' Return an array which holds the table's column/field names.
    ''' </summary>
    ''' <returns>Array of strings where each string is a column/field name.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetFieldNames() As String()
        Return PackagingMaterialToPackagingMaterialSupplier.FieldNames.ToArray()
    End Function

    ''' <summary>
    ''' Open record based on supplied ID.
    ''' </summary>
    ''' <param name="value">The record ID to be opened.</param>
    ''' <returns>IMethodResult object whose Result property indicates success or failure.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecord(ByVal value As Object) As IMethodResult
        ' 0 is the id of an unsaved row, so it fails without a query. CInt(Nothing) is also 0
        ' and fails the same way; a non-numeric string throws.
        If CInt(value) = 0 Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to open record where Id has not been specified.")
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            .Id = CInt(value)
        End With
        Return OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Open first record based on supplied filter parameters.
    ''' </summary>
    ''' <param name="filterArgs">The FilterArguments object which holds criteria to be used to find the required record.</param>
    ''' <returns>IMethodResult object whose Result property indicates success or failure.</returns>
    ''' <remarks></remarks>
    Public Overrides Function OpenRecordByFilterArguments(ByVal filterArgs As IFilterArguments) As IMethodResult
        Return MyBase.OpenRecordByFilterArguments(filterArgs)
    End Function

    ''' <summary>
    ''' Save updated record data in database.
    ''' </summary>
    ''' <returns>IMethodResult object whose Result property indicates success or failure.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As IMethodResult
        Return MyBase.SaveRecord()
    End Function

    ''' <summary>
    ''' Save updated record data to database.
    ''' </summary>
    ''' <param name="broadCastEvents">Indicates whether object save event will be broadcast after save.</param>
    ''' <returns>IMethodResult object whose Result property indicates success or failure.</returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord(broadCastEvents As Boolean) As IMethodResult

        Dim nResult As IMethodResult = New MethodResult()

        ' Cache current state of whether record is an insert operation - used by broadcaster.
        Dim softAction As IObjectEvents.zalbeRexAction

        ' Captured before the save because mbIsNew is cleared on success. Reading it
        ' afterwards would report an insert as Updated to the audit and the broadcast.
        If mbIsNew Then
            softAction = IObjectEvents.zalbeRexAction.Created
        Else
            softAction = IObjectEvents.zalbeRexAction.Updated
        End If

        ' Mobile and web clients hand the save to DalvaVanProvider. On this path none of the
        ' local validation, the HasChanges test, the audit or the OldId and mbIsNew updates
        ' run. The event is broadcast only when the provider reports success.
        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebBrowser
                Dim jsonSaveRecordResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveRecordData(Me, jsonSaveRecordResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(softAction, ID)
                    jsonSaveRecordResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    jsonSaveRecordResult.Result = IMethodResult.MethodResultStatus.FailedWithError
                End If
                Return jsonSaveRecordResult
        End Select

        ' Cleared up front so a flag left by an earlier failed save does not carry over.
        ReOpenRequired = False

        ' Initialise a warnings list.
        Dim warningsList As List(Of IValidateRecordResult)

        ' Validate the record.
        warningsList = ValidateRecord()

        ' Validate the record using the database.
        ValidateRecordUsingDatabase(warningsList)

        ' Return validation errors back to user.

        If warningsList.Count > 0 Then
            ' Validation runs before the HasChanges test, so a record with errors is rejected
            ' even when nothing has changed. The database check adds the concurrency error
            ' when the held timestamp is stale.
            Return New MethodResult(warningsList)
        ElseIf Not HasChanges Then
            ' As this record has no changes, just return as if save was successful.
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

        ' After the command runs, these steps stay in this order. The new id is stamped from
        ' ReturnId before anything reads ID. The timestamp is refreshed next. The audit runs
        ' before AcceptChanges, which overwrites the row's original values with its current
        ' ones. OldId is then set to ID, because the update WHERE clause and
        ' IsTimeStampCurrent both key on it; after an insert, this is how the next save finds
        ' the new row. Any exception becomes a failed result and leaves mbIsNew as it was.
        Try
            ' Setup db command to save record data.
            Dim cmd As System.Data.Common.DbCommand = SaveRecordDbCommandCreate(mDb, mbIsNew)
            ' Run SQL command.
            If ExecuteNonQuery(mSysArgs, mDbTransaction, cmd) = 0 Then
                ' Callers must reopen the record before using this instance again, since its
                ' timestamp no longer matches a stored row.
                ReOpenRequired = True ' Set flag in case object is to be used again.
                Return New MethodResult(IMethodResult.MethodResultStatus.RecordOpenFailed) ' No record to update.
            End If

            ' Get newly added items ID value and stamp onto Id.
            If mbIsNew Then mDataRow("PackagingMaterialToPackagingMaterialSupplierId") = CInt(mDb.GetParameterValue(cmd, "ReturnId"))

            ' The literal is never empty, so this branch always runs. The row takes the
            ' timestamp SQL Server returned, which the next update has to match.
            If "ConcurTimeStamp".Length > 0 Then
                ' Update row to latest values calculated by SQL Server.
                mDataRow("ConcurTimeStamp") = mDb.GetParameterValue(cmd, "ConcurTimeStamp")
            End If

            ' Record object data changes.
            SaveRecordAudit(softAction)

            ' Commit any changes back to DataTable.
            mDataRow.AcceptChanges()

            ' Broadcast event to everyone if required.
            If broadCastEvents Then Broadcast(softAction, ID)

            ' Save this so that find works.
            OldId = ID

            ' Mark record as no longer new.
            mbIsNew = False

            ' Indicate save successful.
            nResult.Result = IMethodResult.MethodResultStatus.Success

        Catch ex As Exception

            ' The exception is kept in the result instead of being thrown.
            nResult = New MethodResult("Error Saving Packaging Material To Packaging Material Supplier", ex)

        End Try

        ' Return result of save.
        Return nResult

    End Function

    ''' <summary>
    ''' parentId is the material; checkedValues and unCheckedValues hold supplier ids. Mobile
    ''' and web clients hand the whole call to DalvaVanProvider.
    ''' </summary>
    Public Overrides Function SaveCheckedListData(datObject As IDataObject, parentObjectTypeName As String, parentId As Object, checkedValues() As Object, unCheckedValues() As Object, optionalArgument As Object) As IMethodResult

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebBrowser
                Dim jsonResult As New MethodResult
                If mSysArgs.DalvaVanProvider.SaveCheckedListData(Me, parentObjectTypeName, parentId, checkedValues, unCheckedValues, optionalArgument, jsonResult.ErrorMessage) Then
                    jsonResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    jsonResult.Result = IMethodResult.MethodResultStatus.FailedWithError
                End If
                Return jsonResult

        End Select

        ' Converted implicitly, so a parentId that is not numeric throws here.
        Dim nPackagingMaterialId As Integer = parentId

        ' Save recordData to relationship table.
        Dim filterArgs As New FilterArguments()
        ' Checked ids are all added before unchecked ids are removed, so an id present in both
        ' arrays ends up deleted.
        Dim nMethodResult As IMethodResult

        With filterArgs
            Dim nPackagingMaterialSupplierId As Integer
            Dim nIndex As Integer
            ' A Nothing array throws here on Length. An empty one gives -1, so its loop does
            ' not run, and with both empty the call returns Success.
            Dim nRecordCount As Integer = checkedValues.Length - 1
            ' Loop through item records that have been checked and add each as a new relationship item.
            For nIndex = 0 To nRecordCount
                ' Get foreign key id.
                nPackagingMaterialSupplierId = checkedValues(nIndex)
                ' Set up test to see if record already exists.
                .ClearFilterParameters()
                ' Matches on the material and supplier pair, so an existing link for that pair
                ' stops a second insert.
                .PackagingMaterialId = nPackagingMaterialId
                .PackagingMaterialSupplierId = nPackagingMaterialSupplierId
                ' Test to see if relationship has already been recorded.
                If Not RecordExists(filterArgs) Then
                    ' Create new object to store record data in.
                    AddNew()
                    ' AddNew replaced the row, so this instance now holds the new link and is
                    ' left holding the last one saved. A failed save returns at once, with no
                    ' undo of links already saved in this call.
                    PackagingMaterialId = nPackagingMaterialId
                    PackagingMaterialSupplierId = nPackagingMaterialSupplierId
                    ' Save new relationship record.
                    nMethodResult = SaveRecord(False)
                    ' Test for save error.
                    If nMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return nMethodResult
                End If
            Next nIndex

            ' Loop through unchecked items and remove any binding for those not already removed.
            nRecordCount = unCheckedValues.Length - 1
            For nIndex = 0 To nRecordCount
                ' Get foreign key id.
                nPackagingMaterialSupplierId = unCheckedValues(nIndex)
                ' Set up test to see if record already exists.
                .ClearFilterParameters()
                .PackagingMaterialId = nPackagingMaterialId
                .PackagingMaterialSupplierId = nPackagingMaterialSupplierId
                ' See if record exists.
                If RecordExists(filterArgs) Then
                    ' Unchecked links are removed without a broadcast and with warnings
                    ' ignored.
                    EnforceDelete = True ' We need to permanently delete these records, not just set their deletion date.
                    ' Delete relationship record.
                    nMethodResult = DeleteRecordsByFilterArguments(filterArgs, False, True)
                    ' Test for save error.
                    If nMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then Return nMethodResult
                End If
            Next nIndex
        End With

        ' Everything was OK.
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

    ''' <summary>
    ''' Indicates whether there is unsaved changes which would result in performance of a save operation.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Boolean True if there are changes and permit save operation.</returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property HasChanges As Boolean
        Get
            Return MyBase.HasChanges
        End Get
    End Property

    ''' <summary>
    ''' Depending upon whether record is an insert or update Insert/Update database command is setup to run.
    ''' </summary>
    ''' <param name="myDb">Ref to a database instance.</param>
    ''' <param name="bIsInsert">Boolean which indicates whether the save is an insert or an update. If true it's an insert.</param>
    ''' <returns>DbCommand instance configure to insert/update the record being saved.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function SaveRecordDbCommandCreate(ByRef myDb As Database, ByVal bIsInsert As Boolean) As System.Data.Common.DbCommand
        ' The statement is chosen from mbIsNew but the parameters from bIsInsert. SaveRecord
        ' passes mbIsNew, and the two have to agree, or the timestamp parameter direction will
        ' not fit the statement.
        Dim myDbCommand As System.Data.Common.DbCommand
        If mbIsNew Then
            myDbCommand = CreateInsertDbCommand(myDb)
        Else
            myDbCommand = CreateUpdateDbCommand(myDb)
        End If
        SaveRecordDbCommandCreateAddParameters(myDb, myDbCommand, bIsInsert)
        SaveRecordDbCommandCreate = myDbCommand
    End Function

    ''' <summary>
    ''' Create insert command based on fields that can have values written to them.
    ''' </summary>
    ''' <param name="myDb">The database instance.</param>
    ''' <returns>DbCommand object which can be run against the database.</returns>
    ''' <remarks>ConcurTimestamp field is conspicuously missing from this instance as the DBMS handles setting its value.</remarks>
    Protected Overrides Function CreateInsertDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand

        Dim sSql As New System.Text.StringBuilder
        ' SCOPE_IDENTITY returns the identity made in this scope, so an insert made by a
        ' trigger cannot come back as the new id. ConcurTimeStamp and CreatedDateTime are not
        ' in the column list; the timestamp is read back from the new row in the same batch.
        sSql.Append("INSERT INTO [dbo].[PackagingMaterialToPackagingMaterialSupplier](")
        sSql.Append(DISPLAY_FIELDNAME)
        sSql.Append(", PackagingMaterialSupplierId")
        sSql.Append(", DeletedDate")
        sSql.Append(") VALUES(")
        sSql.Append(" @PackagingMaterialId")
        sSql.Append(", @PackagingMaterialSupplierId")
        sSql.Append(", @DeletedDate")
        sSql.Append("); SELECT @ReturnId = SCOPE_IDENTITY(), @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier] WHERE PackagingMaterialToPackagingMaterialSupplierId= SCOPE_IDENTITY()")

        ' Return parameterised insert statement.
        Return myDb.GetSqlStringCommand(sSql.ToString)

    End Function

    ''' <summary>
    ''' The row changes only if it still has the id it was loaded with (OldId) and the timestamp
    ''' this instance holds. The trailing SELECT runs even when nothing matched, but it is not
    ''' counted as a changed row, so SaveRecord still sees 0.
    ''' </summary>
    Protected Overrides Function CreateUpdateDbCommand(ByVal myDb As Database) As System.Data.Common.DbCommand
        Dim sql As New StringBuilder()
        sql.Append("UPDATE [dbo].[PackagingMaterialToPackagingMaterialSupplier]")
        sql.Append(" SET ")
        sql.Append(SaveRecordUpdateSQLGet)
        sql.Append(" WHERE PackagingMaterialToPackagingMaterialSupplierId = @WhereId")
        sql.Append(" AND ConcurTimeStamp = @ConcurTimeStamp")

        sql.Append("; SELECT @ReturnId=@WhereId, @ConcurTimeStamp = ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier] WHERE PackagingMaterialToPackagingMaterialSupplierId=@WhereId")
        Dim myDbCommand As System.Data.Common.DbCommand = myDb.GetSqlStringCommand(sql.ToString())
        ' OldId rather than ID, so changing ID in memory cannot move the update onto another
        ' row.
        myDb.AddInParameter(myDbCommand, "WhereId", DbType.Int32, OldId)
        Return myDbCommand
    End Function


    Protected Overrides Sub SaveRecordDbCommandCreateAddParameters(ByRef myDb As Database, ByVal myDbCommand As System.Data.Common.DbCommand, ByVal bIsInsert As Boolean)

        ' Names are given without @ and must match the placeholders in the insert and update
        ' text.
        myDb.AddInParameter(myDbCommand, DISPLAY_FIELDNAME, DbType.Int32, PackagingMaterialId)
        myDb.AddInParameter(myDbCommand, "PackagingMaterialSupplierId", DbType.Int32, PackagingMaterialSupplierId)
        myDb.AddInParameter(myDbCommand, "DeletedDate", DbType.DateTime, DeletedDate)

        ' DirectCast needs a SqlCommand, so any other command type throws
        ' InvalidCastException. On insert the parameter is output only, so a copied or stale
        ' value is never sent. On update it carries the held timestamp into the WHERE clause
        ' and brings back the new one.
        Dim pConcurTimeStamp As SqlParameter = DirectCast(myDbCommand, SqlCommand).Parameters.Add("@ConcurTimeStamp", SqlDbType.Binary, 14)
        If bIsInsert Then
            pConcurTimeStamp.Direction = ParameterDirection.Output
        Else
            pConcurTimeStamp.Direction = ParameterDirection.InputOutput
            pConcurTimeStamp.Value = ConcurTimeStamp
        End If

        ' Receives SCOPE_IDENTITY on insert and @WhereId on update.
        myDb.AddOutParameter(myDbCommand, "ReturnId", DbType.Int32, 4)

    End Sub

    ''' <summary>
    ''' Check the data held by current object to assert that it can be saved to the database.
    ''' </summary>
    ''' <returns>List of ValidateRecordResult objects each of which indicates validation failures found in the current object.</returns>
    ''' <remarks></remarks>
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        ValidateRecord = New List(Of IValidateRecordResult)
        ' Perform checks that don't need database access before save is attempted.

        If PackagingMaterialId = 0 Then
            ValidateRecord.Add(New ValidateRecordResult(DISPLAY_FIELDNAME, "Packaging Material must be specified."))
        End If
        If PackagingMaterialSupplierId = 0 Then
            ValidateRecord.Add(New ValidateRecordResult("PackagingMaterialSupplierId", "Packaging Material Supplier must be specified."))
        End If
    End Function

    ''' <summary>
    ''' Uses database metadata to perform a validation of supplied data held by current object.
    ''' </summary>
    ''' <param name="errors">List of ValidateRecordResult objects which validations of data will add failures to.</param>
    ''' <remarks></remarks>
    Protected Overridable Sub ValidateRecordUsingDatabase(errors As List(Of IValidateRecordResult))
        ' Perform checks that require the existing record data to be read from the database.


        If Not IsTimeStampCurrent() Then
            ' Check to see if record has been modified by another user.
            errors.Add(New ValidateRecordResult("ConcurTimeStamp", ConcurrencyErrorMessage))
        End If
    End Sub

    ''' <summary>
    ''' Whether record data held by current class instance is the same as what's currently saved in the database.
    ''' </summary>
    ''' <returns>True if record data is unchanged.</returns>
    ''' <remarks></remarks>
    Public Overrides Function IsTimeStampCurrent() As Boolean
        ' The literal is never empty, so the early return never happens and the check always
        ' goes to the database.
        If "ConcurTimeStamp".Length = 0 Then Return True
        Dim filterArgs As New FilterArguments()
        With filterArgs
            .ClearFilterParameters()
            ' Checked against the row as loaded (OldId), not against a changed ID.
            .Id = CInt(OldId)
            .ConcurTimeStamp = ConcurTimeStamp
            Return MyBase.IsTimeStampCurrent(filterArgs)
        End With
    End Function

    ''' <summary>
    ''' Delete a given instance of a PackagingMaterialToPackagingMaterialSupplier (by ID).
    ''' </summary>
    ''' <param name="value">The value of the PackagingMaterialToPackagingMaterialSupplier ID for the corresponding record to be deleted.</param>
    ''' <param name="broadCastEvents">True if delete event will be broadcast to all other user’s of the system.</param>
    ''' <param name="ignoreWarnings"></param>
    ''' <returns>IMethodResult object whose ‘Result’ property indicates Success, Warning or Failure of the delete operation ’.</returns>
    ''' <remarks>The action is dependent upon ‘Enforce Delete’ being set to True.</remarks>
    Public Overrides Function DeleteRecord(ByVal value As Object, broadCastEvents As Boolean, ignoreWarnings As Boolean) As IMethodResult

        ' Equals on a boxed Integer 0 matches only Integer 0. A boxed Long 0 or the string "0"
        ' passes this test and reaches OpenRecord, where CInt turns both into 0 and the open
        ' fails. A value of Nothing throws here.
        If value.Equals(0) Then Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Unable to delete " & ClassNameAsWords & " & record where PackagingMaterialToPackagingMaterialSupplierId has not been specified.")

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebBrowser
                Dim jsonDeleteResult As New MethodResult
                ' The provider receives EnforceDelete and ignoreWarnings as set on this
                ' instance and call.
                If mSysArgs.DalvaVanProvider.DeleteRecord(Me, value, ignoreWarnings, EnforceDelete, jsonDeleteResult.ErrorMessage) Then
                    If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)
                    jsonDeleteResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    jsonDeleteResult.Result = IMethodResult.MethodResultStatus.FailedWithError
                End If
                Return jsonDeleteResult
        End Select

        ' Open record to be deleted.
        Dim nResult As IMethodResult

        Try

            ' Opening loads the row into this instance, replacing what it held. The
            ' DeletedDate test, the audit and the broadcast below all refer to the record
            ' being deleted.
            nResult = OpenRecord(value)

            ' A DeletedDate already before the server date counts as deleted, so without
            ' EnforceDelete the call returns Success and changes nothing. And evaluates both
            ' sides, so the server date is fetched whenever the open succeeded.
            If nResult.Result = IMethodResult.MethodResultStatus.Success AndAlso DeletedDate < mSysArgs.GetServerDate(mDbTransaction) And Not EnforceDelete Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

            ' Quit method if record failed to open.
            If nResult.Result <> IMethodResult.MethodResultStatus.Success Then Return nResult

            ' Check to see if record is OK to be deleted.
            nResult = DeleteRecordOK(value, True)

            ' Quit method if record was found to be not OK to delete.
            If nResult.Result <> IMethodResult.MethodResultStatus.Success Then Return nResult

            ' OK So no child records are still alive and kicking, so we can go ahead and delete this records children.
            nResult = DeleteChildren(CInt(value), broadCastEvents, ignoreWarnings)

            ' Quit method if children failed to delete.
            If nResult.Result <> IMethodResult.MethodResultStatus.Success Then Return nResult

            Dim filterArgs As New FilterArguments()
            With filterArgs
                .ClearFilterParameters()
                .Id = CInt(value)

                Using myDbCommand As System.Data.Common.DbCommand = CreateDeleteDbCommand(filterArgs)
                    ExecuteNonQuery(mSysArgs, mDbTransaction, myDbCommand)
                End Using
            End With

            RecordIsDeleted = True

            ' Write to audit log.
            DeleteRecordAudit()

            ' Broadcast event to any interested parties.
            If broadCastEvents Then Broadcast(IObjectEvents.zalbeRexAction.Deleted, value)

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            ' Non-SQL errors and SQL errors with any other code both end as a plain failed
            ' result carrying the message.
            Dim sqlExc As SqlException = TryCast(ex, SqlException)
            If sqlExc Is Nothing Then
                Return New MethodResult("Error Deleting 'Packaging Material To Packaging Material Supplier' Record: " & ex.Message, ex)
            Else

                ' This error code indicates that the error is caused by a foreign key constraint error.
                If sqlExc.Number = 547 Then
                    Return New MethodResult(CoreApplication.CreateForeignKeyConstraintErrorMessage(ex.Message), ex)
                End If
            End If
            Return New MethodResult("Error Deleting 'Packaging Material To Packaging Material Supplier' Record: " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Indicates whether a record is permitted to be deleted.
    ''' </summary>
    ''' <param name="value">ID of record to be deleted.</param>
    ''' <param name="ignoreWarnings">Indicates whether warnings are to be ignored. True indicates that any warning message values are to be ignored.</param>
    ''' <returns>IMethodResult object whose Result property indicates success or failure.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteRecordOK(value As Object, ignoreWarnings As Boolean) As IMethodResult

        ' Starts as Failed, so the remote path reports Success only when the provider agrees.
        Dim nResult As New MethodResult(IMethodResult.MethodResultStatus.Failed)

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebBrowser
                If mSysArgs.DalvaVanProvider.DeleteRecordOK(Me, value, nResult.ErrorMessage, nResult.WarningMessage, ignoreWarnings) Then
                    nResult.Result = IMethodResult.MethodResultStatus.Success
                Else
                    nResult.Result = IMethodResult.MethodResultStatus.Failed
                End If
                Return nResult
        End Select

        ' The error test comes before the ignoreWarnings test, so ignoring warnings never
        ' passes over an error. A warning blocks only when warnings are not ignored.
        Dim sClassName As String = ClassNameAsWords

        ' If an error has been recorded then this cannot be bettered by a warning so quit method.
        If Len(nResult.ErrorMessage) > 0 Then Return nResult

        ' If warnings are ignored then quit.
        If ignoreWarnings Then Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        If Len(nResult.WarningMessage) > 0 Then Return nResult

        ' Indicate success.
        nResult.Result = IMethodResult.MethodResultStatus.Success

        ' Tell user result of delete.
        Return nResult

    End Function

    ''' <summary>
    '''  Deletes records from given ID array. ‘EnforceDelete’ can be overridden by setting ‘allowEnforcedDelete’ property as False.
    ''' </summary>
    ''' <param name="ids">An array of PackagingMaterialToPackagingMaterialSupplier ID values.</param>
    ''' <param name="broadCastEvents">True if delete event will be broadcast to all other user’s of the system.</param>
    ''' <param name="ignoreWarnings">True to ignore warning messages.</param>
    ''' <param name="allowEnforcedDelete">True indicates that regardless of “EnforceDelete” being set or not, records will be fully deleted.</param>
    ''' <returns>IMethodResult object whose ‘Result’ property indicates Success, Warning or Failure of the delete operation.</returns>
    ''' <remarks>
    ''' ‘allowEnforcedDelete’ can be used to force the ‘EnforceDelete’ action to be overridden and thus enforcing all specified records to be deleted.
    ''' </remarks>
    Public Overrides Function DeleteRecordsByIds(ByVal ids() As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean, ByVal allowEnforcedDelete As Boolean) As IMethodResult
        ' The helper instance is created without mDbTransaction. allowEnforcedDelete is passed
        ' on unchanged.
        Return DeleteRecordsByIds(New PackagingMaterialToPackagingMaterialSupplier(mSysArgs), ids, broadCastEvents, ignoreWarnings, allowEnforcedDelete)
    End Function

    ''' <summary>
    ''' Deletes all records in the database.
    ''' </summary>
    ''' <returns>IMethodResult object whose Result property indicates success or failure.</returns>
    ''' <remarks></remarks>
    Public Overrides Function DeleteAllRecords() As IMethodResult
        Dim filterArgs As New FilterArguments()
        ' A fresh FilterArguments carries only the default DeletedDate parameter from its
        ' constructor, so no key narrows the delete. Events are not broadcast and warnings are
        ' not ignored.
        Return DeleteRecordsByFilterArguments(filterArgs, False, False)
    End Function

    ''' <summary>
    ''' Delete the children of the given record object first. 
    ''' Code uses restriction notification problems - if entries exist in the child table the parent will be restricted from being deleted.
    ''' </summary>
    ''' <param name="value">The Id value of the record to be deleted.</param>
    ''' <param name="broadCastEvents">True if children delete event is to be broadcast. Normally set accordingly by code that calls this method.</param>
    ''' <param name="ignoreWarnings">True to ignore warning messages.</param>
    ''' <returns>IMethodResult object whose Result property indicates success or failure.</returns>
    ''' <remarks></remarks>
    Protected Overrides Function DeleteChildren(ByVal value As Object, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult

        ' No child tables are handled, so this always succeeds and DeleteRecord goes on to
        ' delete the row.
        Try
            ' Child records are not deleted.

            Return New MethodResult(IMethodResult.MethodResultStatus.Success)

        Catch ex As Exception
            Return New MethodResult("Error deleting child records for Packaging Material To Packaging Material Supplier", ex)
        End Try

    End Function

    ''' <summary>
    ''' Used as the basis of select statements executed to delete records from database. 
    ''' When querying for record deletion it sets enforced delete so it always deletes when required.
    ''' </summary>
    ''' <returns>FilterArguments object tuned to delete sql statements.</returns>
    ''' <remarks></remarks>
    Private Function GetDeleteFilterArguments() As FilterArguments
        ' A new FilterArguments starts with the default DeletedDate parameter. With
        ' EnforceDelete set it is cleared, so only the caller's key selects rows; otherwise it
        ' stays and narrows the delete.
        Dim nFilterArguments As New FilterArguments()
        If EnforceDelete Then nFilterArguments.ClearFilterParameters()
        Return nFilterArguments
    End Function

    ''' <summary>
    ''' Deletes every link for one material, filtered as GetDeleteFilterArguments decides.
    ''' </summary>
    Public Overloads Function DeleteRecordsByPackagingMaterialId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Deletes every link for one supplier, filtered as GetDeleteFilterArguments decides.
    ''' </summary>
    Public Overloads Function DeleteRecordsByPackagingMaterialSupplierId(ByVal value As Integer, ByVal bBroadCastEvents As Boolean, ByVal bIgnoreWarnings As Boolean) As IMethodResult
        Dim filterArgs As FilterArguments = GetDeleteFilterArguments()
        filterArgs.PackagingMaterialSupplierId = value
        Return DeleteRecordsByFilterArguments(filterArgs, bBroadCastEvents, bIgnoreWarnings)
    End Function

    ''' <summary>
    ''' Reset deleted records DeletedDate property to remove the value and thus reactivating the record.
    ''' </summary>
    ''' <param name="value">Packaging Material To Packaging Material Supplier ID value for Packaging Material To Packaging Material Supplier to be un-deleted.</param>
    ''' <remarks></remarks>
    Public Overrides Sub ReActivateRecord(value As Object)

        ' The literal is never empty, so this exit never happens.
        If "DeletedDate".Length = 0 Then Exit Sub
        ' Reactivation goes through a separate instance, so this instance's row is left as it
        ' was. Open and save failures are thrown as ApplicationException, not returned.
        Dim tmpObj As New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
        Dim mr As IMethodResult = tmpObj.OpenRecord(value)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
        ' Record original deleted date so it can be OK'ed in ReactivateChildRecord (where appropriate).
        Dim originalDeletedDate As Date = tmpObj.DeletedDate.AddMinutes(-1)
        ' Undelete record.
        tmpObj.DeletedDate = Constants.EmptyDateValue
        ' originalDeletedDate is the stored DeletedDate less one minute, so 10:30 becomes
        ' 10:29. Rows deleted up to a minute before the parent still fall at or after it.
        ' Setting DeletedDate to the empty marker also cleared RecordIsDeleted on tmpObj.
        mr = tmpObj.SaveRecord()
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then Throw New ApplicationException(mr.ErrorMessage)
        ' Call method use to reactivate children of this parent.
        ReActivateChildRecords(value, originalDeletedDate)

    End Sub

    ''' <summary>
    ''' Reactivate records which were deleted as a result of deleting the current record.
    ''' </summary>
    ''' <param name="value">The ID of the parent record which has been reactivated.</param>
    ''' <remarks>Override in classes which have children.</remarks>
    Public Overrides Sub ReActivateChildRecords(value As Object, originalDeletedDate As Date)
        ' Do nothing as this class does not cascade delete to children.
    End Sub

#Region " 'IQueryable' List Selected Records Methods "

    ''' <summary>
    ''' Return a IQueryable list of PackagingMaterialToPackagingMaterialSuppliers.
    ''' </summary>
    ''' <returns>list of PackagingMaterialToPackagingMaterialSuppliers matching the criteria in PackagingMaterialToPackagingMaterialSupplier.FilterArguments instance.</returns>
    ''' <remarks></remarks>
    Public Function PackagingMaterialToPackagingMaterialSuppliers() As IQueryable(Of PackagingMaterialToPackagingMaterialSupplier)
        ' A new FilterArguments brings the default DeletedDate parameter, so this list is
        ' filtered by it. ListAsPackagingMaterialToPackagingMaterialSuppliers() passes Nothing
        ' instead.
        Return PackagingMaterialToPackagingMaterialSuppliers(New FilterArguments())
    End Function

    ''' <summary>
    ''' Return a IQueryable list of PackagingMaterialToPackagingMaterialSuppliers.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments object which holds criteria for PackagingMaterialToPackagingMaterialSupplier records that are to be listed.</param>
    ''' <returns>list of PackagingMaterialToPackagingMaterialSuppliers matching the criteria in PackagingMaterialToPackagingMaterialSupplier.FilterArguments instance.</returns>
    ''' <remarks>Being a private method it's sole purpose is to support the public version of this method.</remarks>
    Private Function PackagingMaterialToPackagingMaterialSuppliers(ByVal filterArgs As IFilterArguments) As IQueryable(Of PackagingMaterialToPackagingMaterialSupplier)

        Dim oList As New List(Of PackagingMaterialToPackagingMaterialSupplier)

        Dim sSql As String = <sql>SELECT  PackagingMaterialToPackagingMaterialSupplierId, PackagingMaterialId, PackagingMaterialSupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier]</sql>.Value
        Dim sOrderBy As String = String.Empty
        Dim dataTable As DataTable

        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Fetch Single PackagingMaterialToPackagingMaterialSupplier object from given record data.
        Dim dataRow As DataRow
        Dim newPackagingMaterialToPackagingMaterialSupplier As PackagingMaterialToPackagingMaterialSupplier
        For Each dataRow In dataTable.Rows
            ' Each row becomes its own instance sharing this object's transaction.
            newPackagingMaterialToPackagingMaterialSupplier = New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
            newPackagingMaterialToPackagingMaterialSupplier.OpenRecordByDataRow(dataRow)
            ' Add to return list.
            oList.Add(newPackagingMaterialToPackagingMaterialSupplier)
        Next

        ' AsQueryable over an array, so further LINQ runs in memory on the rows already
        ' fetched, not as SQL.
        Return oList.ToArray.AsQueryable

    End Function

#End Region

#Region " 'DataTable' List Selected Records Methods "

    ''' <summary>
    ''' Fetch list of PackagingMaterialToPackagingMaterialSuppliers as a DataTable.
    ''' </summary>
    ''' <returns>DataTable instance holding requested data.</returns>
    ''' <remarks>Uses the "Find Member" package property as basis of determining which field from the base data is used as the data for the 'List' column. This is to be revisited in the future as it's not always ideal.</remarks>
    Public Overrides Function ListAsDataTable() As DataTable
        Return ListAsDataTable(New FilterArguments())
    End Function

    ''' <summary>
    ''' Fetch list of PackagingMaterialToPackagingMaterialSuppliers as a DataTable.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments instance holding filtering criteria.</param>
    ''' <returns>DataTable instance holding requested data.</returns>
    ''' <remarks>Uses the "Find Member" package property as basis of determining which field from the base data is used as the data for the 'List' column. This is to be revisited in the future as it's not always ideal.</remarks>
    Public Overrides Function ListAsDataTable(filterArgs As IFilterArguments) As DataTable

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.Mobile
                ' Web and mobile clients get the provider's table, and the
                ' OptionalStringArgument check below does not apply to them.
                Return mSysArgs.DalvaVanProvider.ListAsDataTable(Me, filterArgs)
        End Select

        Dim sSelectSql As String
        Dim sOrderSql As String
        Dim sGroupBy As String
        ' VB string comparison treats Nothing as "", so Nothing also selects the default list.
        ' Any other value throws SystemException.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sSelectSql = LIST_SQL
                sOrderSql = LIST_SQL_ORDER_BY
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Using mycommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSelectSql, sWhere, sOrderSql, sGroupBy)
            Return ExecuteDataTable(mSysArgs, mDbTransaction, mycommand)
        End Using
    End Function

    ''' <summary>
    ''' Fetch list of PackagingMaterialToPackagingMaterialSuppliers as a DataTable and suitable for representing as a ComboBox.
    ''' </summary>
    ''' <returns>DataTable instance which each row holds record ID and value suitable for a combobox data.</returns>
    ''' <remarks>Calls overloaded version.</remarks>
    Public Overrides Function FetchListForComboControl() As DataTable
        Return FetchListForComboControl(New FilterArguments)
    End Function

    ''' <summary>
    ''' Fetch list of PackagingMaterialToPackagingMaterialSuppliers as a DataTable and suitable for representing as a ComboBox.
    ''' </summary>
    ''' <returns>DataTable instance which each row holds record ID and value suitable for a combobox data.</returns>
    ''' <remarks> </remarks>
    Public Overrides Function FetchListForComboControl(filterArgs As IFilterArguments) As DataTable
        Dim sSelect As String
        Dim sOrderBy As String
        Dim sGroupByMaxLength As String
        ' Only "" or Nothing is supported, as in ListAsDataTable.
        Select Case filterArgs.OptionalStringArgument
            Case ""
                sGroupByMaxLength = ""
                sOrderBy = ""
                ' LEFT OUTER JOIN keeps links whose material row is missing, listing them with
                ' a NULL description. Rows are ordered by that description.
                sSelect = <sql>SELECT  [dbo].[PackagingMaterialToPackagingMaterialSupplier].PackagingMaterialToPackagingMaterialSupplierId As [ID], [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material] FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier]  LEFT OUTER JOIN [dbo].[PackagingMaterial] ON [dbo].[PackagingMaterialToPackagingMaterialSupplier].PackagingMaterialId = [dbo].[PackagingMaterial].PackagingMaterialId</sql>.Value()
                sOrderBy = <sql> ORDER BY dbo.PackagingMaterial.PackagingMaterialDescription ASC</sql>.Value
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchListForComboControl(filterArgs, sSelect, sWhere, sOrderBy, sGroupByMaxLength)
    End Function

    ''' <summary>
    ''' Provides hook to test whether the given record is a duplicate within the returned children list 
    ''' to avoid duplicate hits to the database.
    ''' Override in your local class with code that checks to see if the record is a duplicate in the DataTable.
    ''' </summary>
    ''' <param name="datTable"></param>
    ''' <param name="row"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function FetchListTestUnique(datTable As DataTable, row As DataRow) As Boolean
        ' GetMappedFieldNames decides which columns make a row a duplicate; the empty array is
        ' its starting input.
        Dim fieldNames As String() = {}
        fieldNames = GetMappedFieldNames(fieldNames)
        Return IsRecordUniqueInDataTable(datTable, row, fieldNames)
    End Function

#End Region

    ''' <summary>
    ''' Fetch Packaging Material To Packaging Material Supplier data.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments object that determines criteria for records that are reported.</param>
    ''' <returns>An Object that is a list of PackagingMaterialToPackagingMaterialSuppliers.</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments) As Object
        Dim orderBySql As String = String.Empty
        Return FetchList(filterArgs, orderBySql)
    End Function

    ''' <summary>
    ''' Fetch Packaging Material To Packaging Material Supplier data.
    ''' </summary>
    ''' <param name="filterArgs">FilterArguments object that determines criteria for records that are reported.</param>
    ''' <returns>An Object that is a list of PackagingMaterialToPackagingMaterialSuppliers.</returns>
    ''' <remarks></remarks>
    Public Overrides Function FetchList(filterArgs As IFilterArguments, orderBySql As String) As Object

        ' Nothing is replaced by a default filter, which brings the default DeletedDate
        ' parameter.
        If filterArgs Is Nothing Then filterArgs = New FilterArguments

        Dim sSelectSql As String
        Dim sOrderSql As String
        Dim sGroupBy As String
        Select Case filterArgs.OptionalStringArgument
            Case ""
                ' The INNER JOINs drop links whose material or supplier row is missing, unlike
                ' the LEFT JOIN in FetchListForComboControl. Ordering comes from the caller's
                ' orderBySql.
                sSelectSql = <sql>SELECT [dbo].[PackagingMaterialToPackagingMaterialSupplier].PackagingMaterialToPackagingMaterialSupplierId AS [ID], [dbo].[PackagingMaterial].PackagingMaterialId, [dbo].[PackagingMaterial].PackagingMaterialDescription AS [Packaging Material], [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierId, [dbo].[PackagingMaterialSupplier].PackagingMaterialSupplierDescription AS [Packaging Material Supplier], [dbo].[PackagingMaterialToPackagingMaterialSupplier].DeletedDate AS [Deleted Date], [dbo].[PackagingMaterialToPackagingMaterialSupplier].ConcurTimeStamp AS [Concur Time Stamp] FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier] </sql>.Value()
                sSelectSql &= " INNER JOIN dbo.[PackagingMaterial] ON [dbo].[PackagingMaterialToPackagingMaterialSupplier].[PackagingMaterialId] = dbo.[PackagingMaterial].[PackagingMaterialId]"
                sSelectSql &= " INNER JOIN dbo.[PackagingMaterialSupplier] ON [dbo].[PackagingMaterialToPackagingMaterialSupplier].[PackagingMaterialSupplierId] = dbo.[PackagingMaterialSupplier].[PackagingMaterialSupplierId]"
                sOrderSql = ""
                sGroupBy = ""
            Case Else
                Throw New SystemException("filterArgs.OptionalStringArgument not supported.")
        End Select
        Dim sWhere As String = CreateWhereFromArrayList(filterArgs)
        Return FetchList(filterArgs, sSelectSql, sWhere, orderBySql, sGroupBy)

    End Function

    ''' <summary>
    ''' Perform special data fetch operations.
    ''' </summary>
    ''' <param name="fetchName">Fetch identifier.</param>
    ''' <param name="filterArgs">Filter that identifies data that is to be returned by the query.</param>
    ''' <returns>DataSet instance containing queried data.</returns>
    ''' <remarks>Override the method in your local class and write code that performs a lookup through the database to return a Dataset.</remarks>
    Public Overrides Function FetchDataSet(fetchName As String, filterArgs As IFilterArguments) As DataSet

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.WebBrowser, ISystemArguments.ClientTypeIndex.Mobile
                Return mSysArgs.DalvaVanProvider.FetchDataSet(Me, fetchName, filterArgs)
        End Select

        ' No fetch names are defined locally, so every local call reaches Case Else and
        ' throws.
        Select Case fetchName
            Case Else
                Throw New SystemException("FetchName = " & fetchName & " is not supported for " & Me.GetType.Name)
        End Select

    End Function

    ''' <summary>
    ''' Performs a generic operation on the record.
    ''' </summary>
    ''' <param name="methodName">The name of the method to be performed.</param>
    ''' <param name="szData">Data in string format used to support the method operation.</param>
    ''' <param name="errmsg">Output parameter used if there is an error in the request or its performance.</param>
    ''' <returns>True if request action successful.</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(methodName As String, szData As String, ByRef errmsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebBrowser
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, methodName, szData, errmsg)
        End Select

        ' No method names are defined locally, so a local call always returns False with
        ' errmsg set.
        Select Case methodName
            Case Else
                errmsg = "MethodName = " & methodName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Performs a generic operation on the record.
    ''' </summary>
    ''' <param name="fetchName">The name of the 'Fetch' to be performed.</param>
    ''' <param name="dsData">A Dataset instance used to pass to this class data or to receive from this class data.</param>
    ''' <param name="errMsg">Output parameter used if there is an error in the request or its performance.</param>
    ''' <returns>True if request action successful.</returns>
    ''' <remarks></remarks>
    Public Overrides Function PerformGenericOperation(ByVal fetchName As String, ByVal dsData As System.Data.DataSet, ByRef errMsg As String) As Boolean

        Select Case mSysArgs.ClientType
            Case ISystemArguments.ClientTypeIndex.Mobile, ISystemArguments.ClientTypeIndex.WebBrowser
                Return mSysArgs.DalvaVanProvider.PerformGenericOperation(Me, fetchName, dsData, errMsg)
        End Select

        ' No fetch names are defined locally, so a local call always returns False with errMsg
        ' set.
        Select Case fetchName
            Case Else
                errMsg = "FetchName = " & fetchName & " is not supported for " & Me.GetType.Name
                Return False
        End Select

    End Function

#Region " List Selected Records Methods "

    ''' <summary>
    ''' Return a typed list of PackagingMaterialToPackagingMaterialSuppliers.
    ''' </summary>
    ''' <returns>A List of PackagingMaterialToPackagingMaterialSuppliers matching the criteria in the Package’s filter arguments instance.</returns>
    ''' <remarks></remarks>
    Public Function ListAsPackagingMaterialToPackagingMaterialSuppliers() As List(Of PackagingMaterialToPackagingMaterialSupplier)
        ' Passes Nothing rather than a new FilterArguments, so the default DeletedDate
        ' parameter is not added. How CreateCommand handles Nothing decides which rows come
        ' back.
        Return ListAsPackagingMaterialToPackagingMaterialSuppliers(Nothing)
    End Function

    ''' <summary>
    ''' Return a typed list of PackagingMaterialToPackagingMaterialSuppliers.
    ''' </summary>
    ''' <returns>A List of PackagingMaterialToPackagingMaterialSuppliers matching the criteria in the Package’s filter arguments instance.</returns>
    ''' <remarks>Private because for return details use public version of this method.</remarks>
    Private Function ListAsPackagingMaterialToPackagingMaterialSuppliers(ByVal filterArgs As IFilterArguments) As List(Of PackagingMaterialToPackagingMaterialSupplier)

        Dim oList As New List(Of PackagingMaterialToPackagingMaterialSupplier)

        ' The same column list appears in GetOpenRecordSelect, FieldNames.OpenRecordSelect and
        ' the IQueryable list; change them together.
        Dim sSql As String = <sql>SELECT  PackagingMaterialToPackagingMaterialSupplierId, PackagingMaterialId, PackagingMaterialSupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier]</sql>.Value
        Dim sOrderBy As String = String.Empty

        Dim dataTable As DataTable
        Using myDbCommand As System.Data.Common.DbCommand = CreateCommand(mDb, mDbTransaction, filterArgs, sSql, sOrderBy)
            dataTable = ExecuteDataTable(mSysArgs, mDbTransaction, myDbCommand)
        End Using

        ' Fetch Single PackagingMaterialToPackagingMaterialSupplier object from given record data.
        Dim dataRow As DataRow
        Dim newPackagingMaterialToPackagingMaterialSupplier As PackagingMaterialToPackagingMaterialSupplier
        For Each dataRow In dataTable.Rows
            newPackagingMaterialToPackagingMaterialSupplier = New PackagingMaterialToPackagingMaterialSupplier(mSysArgs, mDbTransaction)
            newPackagingMaterialToPackagingMaterialSupplier.OpenRecordByDataRow(dataRow)
            ' Add to return list.
            oList.Add(newPackagingMaterialToPackagingMaterialSupplier)
        Next

        Return oList

    End Function

#End Region

#Region " List Selected Records Methods Based On PackagingMaterialId "

    Public Function PackagingMaterialToPackagingMaterialSuppliersByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterialToPackagingMaterialSupplier)
        Dim filterArgs As New FilterArguments()
        ' ">=" keeps links whose DeletedDate is at or after the given date. Whether live rows
        ' are included depends on how Constants.EmptyDateValue compares with it. Every ByXxx
        ' list and count method below uses the same pattern.
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return PackagingMaterialToPackagingMaterialSuppliers(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingMaterialToPackagingMaterialSuppliersByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterialToPackagingMaterialSupplier)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return ListAsPackagingMaterialToPackagingMaterialSuppliers(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " List Selected Records Methods Based On PackagingMaterialSupplierId "

    Public Function PackagingMaterialToPackagingMaterialSuppliersByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As IQueryable(Of PackagingMaterialToPackagingMaterialSupplier)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return PackagingMaterialToPackagingMaterialSuppliers(filterArgs)
    End Function

    Public Function ListAsDataTableByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingMaterialToPackagingMaterialSuppliersByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As List(Of PackagingMaterialToPackagingMaterialSupplier)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return ListAsPackagingMaterialToPackagingMaterialSuppliers(filterArgs)
    End Function

    Public Function FetchListForComboControlByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " List Selected Records Methods Based On DeletedDate "

    Public Function PackagingMaterialToPackagingMaterialSuppliersByDeletedDate(ByVal value As Date) As IQueryable(Of PackagingMaterialToPackagingMaterialSupplier)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return PackagingMaterialToPackagingMaterialSuppliers(filterArgs)
    End Function

    Public Function ListAsDataTableByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsDataTable(filterArgs)
    End Function

    Public Function ListAsPackagingMaterialToPackagingMaterialSuppliersByDeletedDate(ByVal value As Date) As List(Of PackagingMaterialToPackagingMaterialSupplier)
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return ListAsPackagingMaterialToPackagingMaterialSuppliers(filterArgs)
    End Function

    Public Function FetchListForComboControlByDeletedDate(ByVal value As Date) As DataTable
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return FetchListForComboControl(filterArgs)
    End Function

#End Region

#Region " Record Count Methods Based On PackagingMaterialId "

    Public Function RecordCountByPackagingMaterialId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialId = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Record Count Methods Based On PackagingMaterialSupplierId "

    Public Function RecordCountByPackagingMaterialSupplierId(ByVal value As Integer, ByVal deletedDate As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = deletedDate
        filterArgs.PackagingMaterialSupplierId = value
        Return RecordCount(filterArgs)
    End Function

#End Region

#Region " Record Count Methods Based On DeletedDate "

    Public Function RecordCountByDeletedDate(ByVal value As Date) As Integer
        Dim filterArgs As New FilterArguments()
        filterArgs.DeletedDate(">=") = value
        Return RecordCount(filterArgs)
    End Function

#End Region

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

    ''' <summary>
    ''' Code common to differing constructors.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub NewCommon(sysArgs As ISystemArguments, transaction As System.Data.Common.DbTransaction)
        ' The base setup runs first. UsesDeletedDate marks deletion by DeletedDate rather than
        ' by an EnumDeleted field.
        MyBase.NewCommon(sysArgs, transaction)
        ' Configure the business object.
        ClassNameAsWords = ClassNameToText
        ' Specify whether this class uses the ‘DeletedDate’ property as a deleted record marker or if it uses an EnumDeleted field.
        UsesDeletedDate = True
    End Sub

    ''' <summary>
    ''' Returns the aliased table name for when a record is opened.
    ''' </summary>
    ''' <returns>String holding the aliased SQL table name.</returns>
    ''' <remarks>Could have multiple tables.</remarks>
    Public Overrides Function GetOpenRecordSelect() As String
        ' Same text as FieldNames.OpenRecordSelect; change both together.
        Return "SELECT  PackagingMaterialToPackagingMaterialSupplierId, PackagingMaterialId, PackagingMaterialSupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier]"
    End Function


    ''' <summary>
    ''' For web services.
    ''' Returns data held in current object instance mDataRow object as key/value pairs.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Dictionary(Of Object, Object) instance holding data that can be JSON serialised and returned to the web service client.</returns>
    ''' <remarks>The 'Key' value represents the database column name and the 'Value' represents data held by the table field.
    ''' Setter reverses the process populating the table record as defined by RecordData.</remarks>
    Public Overrides Property RecordData As Dictionary(Of Object, Object)
        Get
            Return Data.DataRowToRecordData(mDataRow)
        End Get
        Set(ByVal value As Dictionary(Of Object, Object))
            ' A row is created if none exists, so the dictionary has somewhere to go. OldId is
            ' taken from the loaded id, so a later update targets that row. An id of 0 makes
            ' the record new, and RecordIsDeleted follows DeletedDate as in its setter.
            If mDataRow Is Nothing Then NewData()
            Data.RecordDataToDataRow(value, mDataRow)
            OldId = ID
            mbIsNew = (CInt(mDataRow("PackagingMaterialToPackagingMaterialSupplierId")) = 0)
            ' Derive whether record is deleted from DeletedDate property.
            RecordIsDeleted = (DeletedDate <> Constants.EmptyDateValue)
        End Set
    End Property

    ''' <summary>
    ''' Create DataTable as a clone of table supported by this object class.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub mDataTableInit()

        ' Defaults: id 0 marks an unsaved row. The two foreign keys use -1 for "not chosen",
        ' which the related-object properties turn into blank objects. DeletedDate starts as
        ' the empty marker. CreatedDateTime has no default, so it stays DBNull until set.
        mDataTable = New DataTable()
        With mDataTable
            Dim dataColumn As DataColumn
            ' Unique ID representing record.
            dataColumn = New DataColumn("PackagingMaterialToPackagingMaterialSupplierId", GetType(Integer))

            dataColumn.DefaultValue = 0
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn(DISPLAY_FIELDNAME, GetType(Integer))

            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("PackagingMaterialSupplierId", GetType(Integer))

            dataColumn.DefaultValue = -1
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("DeletedDate", GetType(Date))

            dataColumn.DefaultValue = Constants.EmptyDateValue
            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("CreatedDateTime", GetType(Date))

            .Columns.Add(dataColumn)
            dataColumn = New DataColumn("ConcurTimeStamp", GetType(Byte()))

            dataColumn.DefaultValue = Nothing
            .Columns.Add(dataColumn)
        End With

    End Sub

    ''' <summary>
    ''' Providing automated features when searching (filtering) for records.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FilterArguments
        Inherits BaseFilterArguments

        ''' <summary>
        ''' Each setter records a filter on TABLE_NAME and the column with the given operator,
        ''' "=" by default. Getters return 0 or Nothing when no filter is set.
        ''' </summary>
        Public Overloads Property Id(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialToPackagingMaterialSupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialToPackagingMaterialSupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackagingMaterialId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, DISPLAY_FIELDNAME, 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, DISPLAY_FIELDNAME, DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property PackagingMaterialSupplierId(Optional arithOperator As String = "=") As Integer
            Get
                Return GetFilterValue(Of Integer)(TABLE_NAME, "PackagingMaterialSupplierId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "PackagingMaterialSupplierId", DbType.Int32, value, arithOperator)
            End Set
        End Property

        Public Overloads Property DeletedDate(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub DeletedDateRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "DeletedDate", fromDate, toDate)
        End Sub

        Public Overloads Property CreatedDateTime(Optional arithOperator As String = "=") As Date
            Get
                Return GetFilterValue(Of Date)(TABLE_NAME, "CreatedDateTime", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "CreatedDateTime", DbType.DateTime, value, arithOperator)
            End Set
        End Property

        Public Sub CreatedDateTimeRangeSet(fromDate As Date, toDate As Date)
            SetDateRange(TABLE_NAME, "CreatedDateTime", fromDate, toDate)
        End Sub

        Public Overloads Property ConcurTimeStamp(Optional arithOperator As String = "=") As Byte()
            Get
                Return GetFilterValue(Of Byte())(TABLE_NAME, "ConcurTimeStamp", Nothing)
            End Get
            Set(ByVal value As Byte())
                SetFilter(TABLE_NAME, "ConcurTimeStamp", DbType.Binary, value, arithOperator)
            End Set
        End Property

        ''' <summary>
        ''' Filters used by listing and record count queries.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            MyBase.New()
            ' Every new FilterArguments starts with the default DeletedDate parameter. Lookups
            ' by key call ClearFilterParameters before setting the key.
            AddDefaultDeletedDateParameter(TABLE_NAME, "DeletedDate")
        End Sub

    End Class

    ''' <summary>
    ''' Useful to have a list of 'Field Names' to use in validation checks and where you have to specify a Field name in code.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class FieldNames

        ' Table "PackagingMaterialToPackagingMaterialSupplier" field names.
        Public Const Id As String = "PackagingMaterialToPackagingMaterialSupplierId"
        ''' <summary>
        ''' Id and this constant hold the same column name, and ToArray lists it once.
        ''' </summary>
        Public Const PackagingMaterialToPackagingMaterialSupplierId As String = "PackagingMaterialToPackagingMaterialSupplierId"
        Public Const PackagingMaterialId As String = "PackagingMaterialId"
        Public Const PackagingMaterialSupplierId As String = "PackagingMaterialSupplierId"
        Public Const DeletedDate As String = "DeletedDate"
        Public Const CreatedDateTime As String = "CreatedDateTime"
        Public Const ConcurTimeStamp As String = "ConcurTimeStamp"

        Public Const OpenRecordSelect As String = "SELECT  PackagingMaterialToPackagingMaterialSupplierId, PackagingMaterialId, PackagingMaterialSupplierId, DeletedDate, CreatedDateTime, ConcurTimeStamp FROM [dbo].[PackagingMaterialToPackagingMaterialSupplier]"


        ''' <summary>
        ''' Return a list of 'Field Names' in this table.
        ''' </summary>
        ''' <returns>String Array of field names in this table.</returns>
        ''' <remarks></remarks>
        Public Shared Function ToArray() As String()

            ' Same order as the columns built in mDataTableInit.
            Return New String() {
                  PackagingMaterialToPackagingMaterialSupplierId,
                  PackagingMaterialId,
                  PackagingMaterialSupplierId,
                  DeletedDate,
                  CreatedDateTime,
                  ConcurTimeStamp
                  }

        End Function

    End Class

End Class
